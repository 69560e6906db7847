' Declares the collection contract for feature data records. It inherits generic item collection
' and XML read/write, and adds creation from a section UID or from ad hoc test-type fields,
' section-to-record UID lookup, and copying from another project through a UID map. It also
' reports differences from assigned sections as a DataSet and saves a nested dictionary of changes
' back to members.
Imports System.Collections.Generic
Imports pc07
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore

    Public Interface ICollectFeatureDataRecords
        Inherits ICollectItems(Of IFeatureDataRecord)
        Inherits IReadWriteXML

        Function AddNewAdHocFeatureDataRecord(WhichType As Evaluation_Test_Types,
                PIDEquivalentLocationName As String,
                SYS_FDRUseCategoryUID As String, SYS_FDRUseUID As String, SYS_FDRSurfaceCategoryUID As String,
                SYS_FDRSurfaceTypeUID As String, SurfaceTypeName As String, BranchUseName As String) As IFeatureDataRecord

        ''' <summary>
        ''' New function to create a common FDR and its FWD/DCP FDR children as appropriate for children attached to the FDR.
        ''' </summary>
        Function AddNewFeatureDataRecord(ByVal SectionUID As String) As IFeatureDataRecord

        ''' <summary>
        ''' CreateIfMissing defaults to True, so a caller that passes only the section UID gets the
        ''' creating variant.
        ''' </summary>
        Function FeatureDataRecordUIDfromSectionUID(ByVal SectionUniqueID As String, Optional CreateIfMissing As Boolean = True, Optional locationName As String = "") As String

        Sub CopyFromOtherProject(otherProjectFDRs As ICollectFeatureDataRecords, FDRUIDMapping As IDictionary(Of String, String))

        Function DifferencesFromAssignedSections(Optional ByVal FDR As IFeatureDataRecord = Nothing) As DataSet

        Function SaveDifferencesToMembers(changes As Dictionary(Of String, Dictionary(Of String, String))) As Dictionary(Of String, String)

    End Interface
End Namespace
