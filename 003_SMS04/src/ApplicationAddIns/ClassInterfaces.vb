' Declares add-in contracts for reaching dataset collections, along with string constants that
' callers and implementers share. IHaveInventoryAndSeriesAddInData looks up a collection by class,
' site, name type and up to four owner keys. Its nested schema class fixes the row-key and owner
' column names. IProvideInventoryData carries a base class whose identity joins an application UID
' and a component UID. IProvideBuiltInSystemTableCollectionData exposes installation collections,
' site collections keyed by an installation-properties UID and facility collections keyed by a
' site-properties UID, and lets callers add or update condition measures.
Namespace ApplicationAddIns
    Public Interface IHaveInventoryAndSeriesAddInData
        Inherits IHaveEMSAddInData(Of AddInPersistenceIndices)
        Inherits IProvideBultinAddInDatasetCollections

        ''' <summary>
        ''' Default property, so an implementing object can be indexed directly. The four owner
        ''' arguments default to empty strings, so callers may pass only the leading owner keys they
        ''' have.
        ''' </summary>
        Default ReadOnly Property DatasetCollection(ByVal ClassUID As String, _
                                            ByVal UID_Site As String, _
                                            ByVal NameType As DataManagement.IManageDatasetCollections.CollectionNameTypes, _
                                            Optional ByVal Owner_1 As String = "", _
                                            Optional ByVal Owner_2 As String = "", _
                                            Optional ByVal Owner_3 As String = "", _
                                            Optional ByVal Owner_4 As String = "" _
                                            ) As DataManagement.IManageDatasetCollections

        ''' <summary>
        ''' Returns the site IDs as a list of strings.
        ''' </summary>
        Function GetAddInSiteIDs() As Generic.IList(Of String)

        ''' <summary>
        ''' Takes the UID of a row and the new add-in site UID to store for it.
        ''' </summary>
        Sub UpdateSiteUID(ByVal RowUID As String, ByVal UID_AddInSiteNewValue As String)

        ''' <summary>
        ''' Column names kept as constants so every user spells them the same way. These owner
        ''' columns use the UID_Owner_ prefix, while the system-table interface uses UID_STOwner_,
        ''' so the two sets must not be mixed.
        ''' </summary>
        Class schema
            Public Const RowUniqueIDFieldName As String = "UID_EMSAddInData"
            Public Const UID_Owner_1_FieldName As String = "UID_Owner_1"
            Public Const UID_Owner_2_FieldName As String = "UID_Owner_2"
            Public Const UID_Owner_3_FieldName As String = "UID_Owner_3"
            Public Const UID_Owner_4_FieldName As String = "UID_Owner_4"
        End Class
    End Interface

    Public Interface IProvideInventoryData
        Inherits IManageShapeFiles

        Class ComponentTypes
            ''' <summary>
            ''' MustInherit base for component types; its identity is fixed in the constructor and
            ''' nothing shown changes it afterward.
            ''' </summary>
            MustInherit Class ComponentType
                Public Sub New(ByVal ApplicationUID As String, _
                               ByVal ComponentUID As String)
                    ' Joins the two UIDs with a dot, e.g. "App" and "Pipe" give "App.Pipe", which
                    ' EnumIdentity then returns.
                    mUniqueID = ApplicationUID & "." & ComponentUID
                End Sub
                Public ReadOnly Property EnumIdentity() As String
                    Get
                        Return mUniqueID
                    End Get
                End Property
                Private mUniqueID As String
            End Class

        End Class

    End Interface


    Public Interface IProvideBuiltInSystemTableCollectionData
        ReadOnly Property Installations() As DataManagement.IManageDatasetCollections
        ''' <summary>
        ''' The PAVER site UID is optional and defaults to an empty string, as does the PAVER
        ''' facility UID below.
        ''' </summary>
        ReadOnly Property SiteProperties(ByVal InstallationPropertiesUID As String, _
                                         Optional ByVal PAVER_Site_UID As String = "") As DataManagement.IManageDatasetCollections
        ReadOnly Property FacilityProperties(ByVal SitePropertiesUID As String, _
                                            Optional ByVal PAVER_Facility_UID As String = "") As DataManagement.IManageDatasetCollections

        ''' <summary>
        ''' Identifiers whose text matches the names of the three collection properties above.
        ''' </summary>
        Class BuiltinItemIDs
            Public Const Installations As String = "Installations"
            Public Const SiteProperties As String = "SiteProperties"
            Public Const FacilityProperties As String = "FacilityProperties"
        End Class

        ''' <summary>
        ''' Minimum, maximum, perfect, failed and default values are passed as strings even when
        ''' IsNumeric is True. When the optional arguments are left out, the measure is a selected
        ''' condition measure, not a distress, with no additional values (Nothing).
        ''' </summary>
        Sub AddConditionMeasure(ByVal MeasureUniqueID As String, _
                                        ByVal Name As String, _
                                        ByVal Description As String, _
                                        ByVal MinimumValue As String, _
                                        ByVal MaximumValue As String, _
                                        ByVal PerfectValue As String, _
                                        ByVal FailedValue As String, _
                                        ByVal decreasesWithAge As Boolean, _
                                        ByVal IsNumeric As Boolean, _
                                        Optional ByVal DefaultValue As String = "", _
                                        Optional ByVal IsDistress As Boolean = False, _
                                        Optional ByVal IsConditionMeasure As Boolean = True, _
                                        Optional ByVal Sys_CoClass As String = "", _
                                        Optional ByVal SYS_Selected As Boolean = True, _
                                        Optional ByVal additionalValues As Generic.IDictionary(Of String, String) = Nothing)
        ''' <summary>
        ''' Changes an existing measure, found by its unique ID, using string key/value pairs.
        ''' </summary>
        Sub UpdateConditionMeasure(ByVal MeasureUniqueID As String, ByVal Values As Generic.IDictionary(Of String, String))
    End Interface
End Namespace
