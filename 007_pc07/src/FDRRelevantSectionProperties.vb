' Loads section inventory data for feature data records and exposes it read-only: network, branch
' and section IDs, surface and use categories, true area, and the latest PCI condition with its
' percent load. An instance is filled from one DataRow, either one fetched by the section's unique
' ID or one already fetched. The shared factory gathers the distinct location IDs of a list of
' records, runs a single query for all of them, and builds one instance per section. It then maps
' each record's unique ID to that shared instance, or to Nothing. The nested class holds
' column-name constants, paired under FDR_ and Section_ prefixes.
Imports SMS04.ApplicationAddIns
Imports pcToolsCore

Friend Class FDRRelevantSectionProperties
    ' Properties
    Private mNetworkID As String = ""
    Private mBranchID As String = ""
    Private mSectionID As String = ""
    Private mUID_SUniqueID As String = ""

    Private mSYS_FDRSurfaceCategoryUID As String = ""
    Private mSYS_FDRUseCategoryUID As String = ""
    ''' <summary>
    ''' Derived in initializeFromRow as length times width plus the area adjustment, not read from a
    ''' column.
    ''' </summary>
    Private mSYS_FDRTrueArea As Double
    Private mSurfaceTypeName As String = ""
    Private mSYS_FDRSurfaceTypeUID As String = ""

    Private mSYS_FDRBranchUseUID As String = ""

    Private mPCI As Integer = 0
    Private mPercentLoad As Integer = 0

    Private mBranchUseName As String = ""

    ' Constructors
    Friend Sub New(ByVal dataAdapter As SMS04AddIn.ORMapping.IUpdateData,
                   ByVal sUniqueID As String)

        ' The single ID is wrapped in a list so the same query builder serves both this
        ' constructor and the factory.
        Dim SUniqueIDs As New List(Of String)
        SUniqueIDs.Add(sUniqueID)

        Dim sectionData As DataSet = FetchSectionData(dataAdapter, SUniqueIDs)

        ' Only the first returned row is used; with no rows the instance keeps its empty-string
        ' and zero defaults.
        If sectionData.Tables(0).Rows.Count > 0 Then initializeFromRow(sectionData.Tables(0).Rows(0))

    End Sub

    ''' <summary>
    ''' The row must carry every column that initializeFromRow reads, or the DataRow.Item lookup
    ''' throws.
    ''' </summary>
    Friend Sub New(ByVal inventoryRow As DataRow)

        initializeFromRow(inventoryRow)

    End Sub

    ' Factory
    Friend Shared Function SectionPropertiesForFDRList(
        ByVal dataAdapter As SMS04AddIn.ORMapping.IUpdateData,
        ByVal FDRs As IList(Of IFeatureDataRecord)) _
        As IDictionary(Of String, FDRRelevantSectionProperties)

        Dim result As New Dictionary(Of String, FDRRelevantSectionProperties) ' FDR_UniqueID, Section

        Dim SUniqueIDs As New List(Of String)

        ' Empty location IDs are skipped and duplicates collapsed, so each section appears once in
        ' the IN list.
        For Each FDR As IFeatureDataRecord In FDRs
            Dim sectionUID As String = FDR.UID_LocationUniqueID
            If sectionUID <> "" And Not SUniqueIDs.Contains(sectionUID) Then
                SUniqueIDs.Add(sectionUID)
            End If
        Next

        Dim sectionData As DataSet = FetchSectionData(dataAdapter, SUniqueIDs)

        Dim data_SU_Section As New Dictionary(Of String, FDRRelevantSectionProperties) ' Su Uniqueid, section
        ' If the query returns several rows for one section, only the first becomes an instance
        ' and the rest are ignored.
        For Each row As DataRow In sectionData.Tables(0).Rows
            Dim SU As String = AllowNull.StringValue(row("UID_SUniqueID"))
            If Not String.IsNullOrEmpty(SU) AndAlso Not data_SU_Section.ContainsKey(SU) Then
                data_SU_Section.Add(SU, New FDRRelevantSectionProperties(row))
            End If
        Next

        ' Every record gets an entry, and records on the same section share one instance. Record
        ' unique IDs must be distinct, since Dictionary.Add throws on a repeated key.
        For Each FDR As IFeatureDataRecord In FDRs

            Dim SU As String = FDR.UID_LocationUniqueID
            If SU <> "" And data_SU_Section.ContainsKey(SU) Then
                Dim section As FDRRelevantSectionProperties = data_SU_Section(SU)
                result.Add(FDR.UniqueID, section)

            Else
                ' A record with no location ID, or whose section the query did not return, maps to
                ' Nothing, so callers must check for it.
                result.Add(FDR.UniqueID, Nothing)

            End If

        Next

        Return result

    End Function

    ' Sub Functions
    Private Sub initializeFromRow(ByVal inventoryRow As DataRow)

        ' Column names here must match the aliases of the SELECT and the empty-table columns in
        ' FetchSectionData.
        With inventoryRow
            mNetworkID = AllowNull.StringValue(.Item("NetworkID"))
            mBranchID = AllowNull.StringValue(.Item("BranchID"))
            mSectionID = AllowNull.StringValue(.Item("SectionID"))
            mUID_SUniqueID = AllowNull.StringValue(.Item("UID_SUniqueID"))

            mSYS_FDRBranchUseUID = AllowNull.StringValue(.Item("UID_BUse"))
            mSYS_FDRSurfaceTypeUID = AllowNull.StringValue(.Item("UID_SSurface"))

            Dim sectionLength As Double = AllowNull.DoubleValue(.Item("SYS_Length"))
            Dim sectionWidth As Double = AllowNull.DoubleValue(.Item("SYS_Width"))
            Dim sectionAreaAdjustment As Double = AllowNull.DoubleValue(.Item("SYS_Area Adjustment"))

            ' For example, length 100, width 20 and adjustment -50 give 100 * 20 + (-50) = 1950.
            mSYS_FDRTrueArea = _
                sectionLength * sectionWidth + sectionAreaAdjustment

            mSYS_FDRUseCategoryUID = AllowNull.StringValue(.Item("UID_UseUCUniqueID"))
            mBranchUseName = AllowNull.StringValue(.Item("Use"))

            ' The Surface Type table's Surface Category column supplies the value exposed as the
            ' surface category UID.
            mSYS_FDRSurfaceCategoryUID = AllowNull.StringValue(.Item("Surface Category"))
            mSurfaceTypeName = AllowNull.StringValue(.Item("Surface"))

            mPCI = AllowNull.IntegerValue(.Item("Condition"))
            mPercentLoad = AllowNull.IntegerValue(.Item("Pct Load"))

        End With

    End Sub

    ' Function
    Private Shared Function FetchSectionData(ByVal dataAdapter As SMS04AddIn.ORMapping.IUpdateData,
                                             ByVal sectionUIDs As IList(Of String)) As DataSet

        ' Builds the comma-separated quoted list for the IN clause, doubling single quotes so each
        ' ID stays one literal; IDs A and B'C give 'A', 'B''C'. A Nothing entry becomes ''.
        Dim SUniqueIDs As String = ""
        For Each SU As String In sectionUIDs
            Dim quotedSU As String = If(SU, "").Replace("'", "''")
            If SUniqueIDs = "" Then
                SUniqueIDs = String.Format("'{0}'", quotedSU)
            Else
                SUniqueIDs = SUniqueIDs & String.Format(", '{0}'", quotedSU)
            End If
        Next

        ' Count here counts the characters of the string, so zero means no IDs were given. The
        ' query is then skipped and an empty table with the same column names is returned, so
        ' callers can read Tables(0) and loop over zero rows.
        If SUniqueIDs.Count = 0 Then
            Dim result As New DataSet
            Dim dtResult As New DataTable
            Dim dao_CN As DataColumnCollection = dtResult.Columns

            dao_CN.Add("NetworkID")
            dao_CN.Add("BranchID")
            dao_CN.Add("SectionID")
            dao_CN.Add("UID_SUniqueID")
            dao_CN.Add("UID_SSurface")
            dao_CN.Add("SYS_Length")
            dao_CN.Add("SYS_Width")
            dao_CN.Add("SYS_Area Adjustment")
            dao_CN.Add("Const_Date")
            dao_CN.Add("UID_BUse")
            dao_CN.Add("Use")
            dao_CN.Add("UID_UseUCUniqueID")
            dao_CN.Add("Surface Category")
            dao_CN.Add("Surface")
            dao_CN.Add("Condition")
            dao_CN.Add("Pct Load")
            result.Tables.Add(dtResult)
            Return result
        End If

        Dim selectString As String = "SELECT [Network].NetworkID, [Branch].BranchID, [Section].SectionID, [Section].[UID_SUniqueID], [Section].[UID_SSurface], [Section].[SYS_Length], [Section].[SYS_Width], [Section].[SYS_Area Adjustment], [Section].[Const_Date], [Branch].[UID_BUse], [Branch Use].[Use], [Branch Use].[UID_UseUCUniqueID], [Surface Type].[Surface Category], [Surface Type].[Surface], [Conditions].[Condition], Conditions.[Pct Load] "
        ' The inner joins keep only sections whose branch and network exist; use, surface type and
        ' conditions are left joined.
        selectString = selectString & " FROM((([Network] INNER JOIN ([Branch] INNER JOIN [Section] ON [Branch].[UID_BUniqueID] = [Section].[UID_SBUniqueID]) On [Network].[UID_NUniqueID] = [Branch].[UID_BNUniqueID]) LEFT JOIN [Branch Use] On [Branch].[UID_BUse] = [Branch Use].[UID_USEUniqueID]) LEFT JOIN [Surface Type] On [Section].[UID_SSurface] = [Surface Type].[UID_SurfaceUniqueID]) LEFT JOIN [Conditions] On [Section].[UID_SUniqueID] = [Conditions].[UID_CSUniqueID] "
        ' Because the WHERE tests Conditions columns, a section with no latest PCI condition row
        ' is left out, even with the left join.
        selectString = selectString & String.Format(" WHERE((([Section].[UID_SUniqueID]) IN ({0})) AND (([Conditions].[SYS_Latest])<>0) AND (([Conditions].[UID_CMeasureUniqueID])='PCI'));",
                                                    SUniqueIDs)

        ' Callers read Tables(0) of the returned DataSet.
        Dim SectionData As DataSet = dataAdapter.OpenPAVERDataset(selectString)

        Return SectionData

    End Function

    ' Accessors
    Friend ReadOnly Property NetworkID() As String
        Get
            Return mNetworkID
        End Get
    End Property

    Friend ReadOnly Property BranchID() As String
        Get
            Return mBranchID
        End Get
    End Property

    Friend ReadOnly Property SectionID() As String
        Get
            Return mSectionID
        End Get
    End Property

    Friend ReadOnly Property UID_SUniqueID() As String
        Get
            Return mUID_SUniqueID
        End Get
    End Property

    ''' <summary>
    ''' Combines the three IDs with "::" separators; network N1, branch B2 and section S3 give
    ''' "N1::B2::S3".
    ''' </summary>
    Friend ReadOnly Property PID() As String
        Get
            Return String.Format("{0}::{1}::{2}",
                                 mNetworkID,
                                 mBranchID,
                                 mSectionID)
        End Get
    End Property

    Friend ReadOnly Property SYS_FDRSurfaceCategoryUID() As String
        Get
            Return mSYS_FDRSurfaceCategoryUID

        End Get
    End Property

    Friend ReadOnly Property SYS_FDRUseCategoryUID() As String
        Get
            Return mSYS_FDRUseCategoryUID
        End Get

    End Property

    Friend ReadOnly Property SYS_FDRTrueArea() As Double
        Get
            Return mSYS_FDRTrueArea
        End Get
    End Property

    Friend ReadOnly Property SurfaceTypeName() As String
        Get
            Return mSurfaceTypeName
        End Get
    End Property

    Friend ReadOnly Property SYS_FDRSurfaceTypeUID() As String
        Get
            Return mSYS_FDRSurfaceTypeUID
        End Get
    End Property

    Friend ReadOnly Property SYS_FDRBranchUseUID() As String
        Get
            Return mSYS_FDRBranchUseUID
        End Get
    End Property

    Friend ReadOnly Property PCI() As Integer
        Get
            Return mPCI

        End Get
    End Property

    Friend ReadOnly Property PercentLoad() As Integer
        Get
            Return mPercentLoad
        End Get
    End Property

    Friend ReadOnly Property BranchUseName() As String
        Get
            Return mBranchUseName
        End Get
    End Property

    ' Class DifferenceFieldNames
    Friend Class DifferenceFieldNames
        Inherits Object

        ''' <summary>
        ''' Each prefix is joined to a base name, so the FDR and section forms of the same field
        ''' differ only in the prefix.
        ''' </summary>
        Private Const sectionPrefix As String = "Section_"
        Private Const fdrPrefix As String = "FDR_"

        ''' <summary>
        ''' The record's unique ID carries no prefix, as it names the record itself rather than a
        ''' compared value.
        ''' </summary>
        Friend Const UID_FDRUniqueID As String = "UID_FDRUniqueID"

        Friend Const FDR_LocationName As String = fdrPrefix & "LocationName"
        Friend Const Section_LocationName As String = sectionPrefix & "LocationName"

        Friend Const FDR_PCI As String = fdrPrefix & "PCI"
        Friend Const Section_PCI As String = sectionPrefix & "PCI"

        Friend Const FDR_PercentLoad As String = fdrPrefix & "PercentLoad"
        Friend Const FDR_LoadDistress As String = fdrPrefix & "LoadDistress"
        Friend Const Section_PercentLoad As String = sectionPrefix & "PercentLoad"
        Friend Const Section_LoadDistress As String = sectionPrefix & "LoadDistress"

        Friend Const FDR_SurfaceTypeName As String = fdrPrefix & "SurfaceTypeName"
        Friend Const Section_SurfaceTypeName As String = sectionPrefix & "SurfaceTypeName"

        Friend Const FDR_SurfaceCategoryUID As String = fdrPrefix & "SYS_FDRSurfaceCategoryUID"
        Friend Const Section_SurfaceCategoryUID As String = sectionPrefix & "SYS_FDRSurfaceCategoryUID"

        Friend Const FDR_UseCategoryUID As String = fdrPrefix & "SYS_FDRUseCategoryUID"
        Friend Const Section_UseCategoryUID As String = sectionPrefix & "SYS_FDRUseCategoryUID"

        Friend Const FDR_TrueArea As String = fdrPrefix & "SYS_FDRTrueArea"
        Friend Const Section_TrueArea As String = sectionPrefix & "SYS_FDRTrueArea"

        Friend Const FDR_SurfaceTypeUID As String = fdrPrefix & "SYS_FDRSurfaceTypeUID"
        Friend Const Section_SurfaceTypeUID As String = sectionPrefix & "SYS_FDRSurfaceTypeUID"

    End Class

End Class
