' Manages a project's feature data records through a base collection that reads and writes them
' via a data adapter. During XML import, existing records are compared field by field with the
' incoming row to build a change report, and newly imported records are checked against the
' section dataset and marked ad hoc when their section is absent. Records are created in two
' steps: each new item is saved first, and it is then assigned to a section or filled with ad hoc
' values. For records tied to sections, DifferencesFromAssignedSections builds a comparison table
' against section properties, and SaveDifferencesToMembers applies the accepted edits and returns
' a section-UID-to-record-UID map.
Option Explicit On
Option Strict On

Imports pc07.DS.DesignDCP.DesignDCPExtensions
Imports pc07.DS.DCPManager
Imports pc07.DS.DerivedDataManager
Imports pc07.DS.DS_ExtensionsCZ
Imports pc07.DS.MPC
Imports pc07.DS.SMS_AdminExtensions
Imports pc07.DS.UtilsDS
Imports pc07.DS.UtilsExtensions
Imports pcToolsCore
Imports pcToolsCore.DaldaraPCStringUtils
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.ORMapping.Attributes
Imports SMS04AddIn.ORMapping.Utilities

Public Class FeatureDataRecords
    Inherits ObjectCollectionWithOWner(Of FeatureDataRecord, IFeatureDataRecord, IAmDaldaraProject)
    Implements ICollectFeatureDataRecords

    Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity, ByVal DataAdapter As IUpdateData)
        ' The string arguments name the table and its key, display and project columns; the last
        ' two are passed empty.
        MyBase.New(Owner, DataAdapter, "FeatureDataRecords", "UID_FDRUniqueID", "LocationName", "UID_FDRProjectUniqueID", "", "")
    End Sub

    Protected Overrides Function XMLReadOverwriteMemberProperties(ByVal member As IFeatureDataRecord, ByVal rowFromXML As System.Data.DataRow, ByVal resultCollection As ICollectXMLReadResults) As Boolean
        ' Unassigned records and records that already carry evaluation data return False before
        ' any comparison is made.
        If member.IsUnassigned Then
            Return False
        End If
        If Owner.FDRHasEvaluationData(member) Then
            Return False
        End If
        ' The steps below only compare and report; no property of member is set in this method.
        Dim reportResults As New List(Of String)

        ' The concrete type is needed to read the two category UID properties used below; a member
        ' of another IFeatureDataRecord type would throw here.
        Dim thisFDR As FeatureDataRecord = CType(member, FeatureDataRecord)
        With member
            Dim newLocationName As String = rowFromXML("LocationName").ToString
            If .LocationName <> newLocationName Then
                reportResults.Add($"Location name changed from {member.LocationName} to {newLocationName}")
            End If

            Dim newSYS_FDRUseCategoryUID As String = rowFromXML("SYS_FDRUseCategoryUID").ToString
            If thisFDR.SYS_FDRUseCategoryUID <> newSYS_FDRUseCategoryUID Then
                reportResults.Add($"Use category changed from {thisFDR.SYS_FDRUseCategoryUID} to {newSYS_FDRUseCategoryUID}")
            End If

            Dim newBranchUseName As String = rowFromXML("BranchUseName").ToString
            If .BranchUseName <> newBranchUseName Then
                reportResults.Add($"Branch use changed from {.BranchUseName} to {newBranchUseName}")
            End If

            Dim newSYS_FDRSurfaceCategoryUID As String = rowFromXML("SYS_FDRSurfaceCategoryUID").ToString
            If thisFDR.SYS_FDRSurfaceCategoryUID <> newSYS_FDRSurfaceCategoryUID Then
                ' The old value is the category read through the interface, and the new UID is
                ' converted to the same category form, so both sides print alike.
                reportResults.Add($"Surface category changed from {member.SYS_FDRSurfaceCategory} to {ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategoryUID2SurfaceOrStructureCategory(newSYS_FDRSurfaceCategoryUID)}")
            End If

            Dim newSYS_FDRSurfaceTypeUID As String = rowFromXML("SYS_FDRSurfaceTypeUID").ToString
            If .SYS_FDRSurfaceTypeUID <> newSYS_FDRSurfaceTypeUID Then
                ' The comparison uses UIDs, but the report shows names; the new name comes from
                ' the row's own SurfaceTypeName column.
                reportResults.Add($"Surface type changed from {.SurfaceTypeName} to {rowFromXML("SurfaceTypeName")}")
            End If

            Dim newPCI_as_string As String = rowFromXML("PCI").ToString
            Dim newPCI As Double
            ' Values are compared after rounding to whole numbers, and Math.Round rounds halves to
            ' even by default: 71.5 and 72.5 both give 72, so no change is reported, while 72.4
            ' against 72.6 gives 72 against 73 and is reported.
            If Double.TryParse(newPCI_as_string, newPCI) Then
                If Math.Round(.PCI, 0) <> Math.Round(newPCI, 0) Then
                    reportResults.Add($"PCI changed from {.PCI:F0} to {newPCI:F0}")
                End If
            Else
                ' Any text that does not parse in the current culture, including an empty cell, is
                ' always reported as a change.
                reportResults.Add($"PCI changed from {.PCI:F0} to {newPCI_as_string}")
            End If

            Dim newLoadDistress_as_string As String = rowFromXML("LoadDistress").ToString
            Dim newLoadDistress As Double
            If Double.TryParse(newLoadDistress_as_string, newLoadDistress) Then
                If Math.Round(.LoadDistress, 0) <> Math.Round(newLoadDistress, 0) Then
                    reportResults.Add($"%Load-related Distress changed from {.LoadDistress:F0} to {newLoadDistress:F0}")
                End If
            Else
                reportResults.Add($"%Load-related Distress changed from {.LoadDistress:F0} to {newLoadDistress_as_string}")
            End If

            Dim newSCI_as_string As String = rowFromXML("SCIOverlay").ToString
            Dim newSCIoverlay As Double
            If Double.TryParse(newSCI_as_string, newSCIoverlay) Then
                If Math.Round(.SCIOverlay, 0) <> Math.Round(newSCIoverlay, 0) Then
                    reportResults.Add($"SCI changed from {.SCIOverlay:F0} to {newSCIoverlay:F0}")
                End If
            Else
                reportResults.Add($"SCI changed from {.SCIOverlay:F0} to {newSCI_as_string}")
            End If

            Dim newCb_as_string As String = rowFromXML("Cb").ToString
            Dim newcb As Double
            If Double.TryParse(newCb_as_string, newcb) Then
                ' Cb and Cr are compared at two decimals: 0.876 and 0.884 both round to 0.88 and
                ' are not reported.
                If Math.Round(.Cb, 2) <> Math.Round(newcb, 2) Then
                    reportResults.Add($"Cb changed from {.Cb:F2} to {newcb:F2}")
                End If
            Else
                reportResults.Add($"Cb changed from {.Cb:F2} to {newCb_as_string}")
            End If

            Dim newCr_as_string As String = rowFromXML("Cr").ToString
            Dim newCr As Double
            If Double.TryParse(newCr_as_string, newCr) Then
                If Math.Round(.Cr, 2) <> Math.Round(newCr, 2) Then
                    reportResults.Add($"Cr changed from {.Cr:F2} to {newCr:F2}")
                End If
            Else
                reportResults.Add($"Cr changed from {.Cr:F2} to {newCr_as_string}")
            End If

            Dim newTraffic_as_string As String = rowFromXML("UID_TrafficArea").ToString
            If .UID_TrafficArea <> newTraffic_as_string Then
                ' The UIDs are compared, and the new UID is converted to a traffic area type so
                ' that it prints like the stored TrafficArea.
                reportResults.Add($"Traffic Area changed from {.TrafficArea} to {StaticLibraryTypes.TrafficArea.ConvertTrafficAreaUIDtoTrafficAreaType(newTraffic_as_string)}")
            End If

            Dim AnalysisFrequencyUID_as_string As String = rowFromXML("AnalysisLoadFrequency").ToString
            If .AnalysisLoadFrequency <> AnalysisFrequencyUID_as_string Then
                reportResults.Add($"Analysis load frequency changed from {.AnalysisLoadFrequency} to {AnalysisFrequencyUID_as_string}")
            End If

            Dim newEvidenceOfFrostDamage_as_string As String = rowFromXML("EvidenceOfFrostDamage").ToString
            Dim newEvidenceOfFrostDamage As Boolean
            ' Boolean.TryParse accepts only "True" or "False" (case-insensitive, trimmed);
            ' anything else falls to the else branch and is reported.
            If Boolean.TryParse(newEvidenceOfFrostDamage_as_string, newEvidenceOfFrostDamage) Then
                If newEvidenceOfFrostDamage <> .EvidenceOfFrostDamage Then
                    reportResults.Add($"Evidence of Frost Damage changed from {.EvidenceOfFrostDamage} to {newEvidenceOfFrostDamage}")
                End If
            Else
                reportResults.Add($"Evidence of Frost Damage changed from {.EvidenceOfFrostDamage} to {newEvidenceOfFrostDamage_as_string}")
            End If
        End With

        ' The parts are joined as "Updated properties: A; B". On the first pass report is empty,
        ' so it gets the prefix, and each later pass adds "; " first.
        If reportResults.Count > 0 Then
            Dim report As String = ""
            For Each result As String In reportResults
                If report <> "" Then
                    report &= "; "
                Else
                    report = "Updated properties: "
                End If
                report &= result
            Next
            resultCollection.AddResult("Section Properties", member.LocationName, report)
        End If
        ' True is returned even when nothing differed and no result was added.
        Return True
    End Function

    Protected Overrides Sub XMLReadOnNewItemImported(newItem As IFeatureDataRecord, resultCollection As ICollectXMLReadResults)
        MyBase.XMLReadOnNewItemImported(newItem, resultCollection)
        ' Only assigned, non-ad-hoc records that name a section UID are checked against the
        ' section dataset.
        If String.IsNullOrEmpty(newItem.UID_LocationUniqueID) = False And newItem.AdHoc = False And newItem.IsUnassigned = False Then
            ' We just imported a section that refers to a PAVER section
            ' See if that section exists in this database. If not, mark the
            ' newly imported section as ad hoc
            Dim PAVER_SUniqueID As String = newItem.UID_LocationUniqueID
            ' Single quotes in the UID are doubled so that the value stays inside the SQL string
            ' literal.
            Dim dse As DataSet = DataAdapter.OpenPAVERDataset($"SELECT TOP 1 Section.[UID_SUniqueID] FROM [Section] WHERE (Section.[UID_SUniqueID])='{PAVER_SUniqueID.Replace("'", "''")}'")
            ' A Nothing dataset or one without tables leaves the record unchanged; only an empty
            ' result table marks it ad hoc.
            If dse IsNot Nothing AndAlso dse.Tables.Count > 0 Then
                If dse.Tables(0).Rows.Count = 0 Then
                    newItem.AdHoc = True
                    resultCollection.AddResult("Section Properties", newItem.LocationName, "Imported section refers to a PAVER section that does not exist in this database. Marking section as ad-hoc")
                End If
            End If
        End If
    End Sub


    Protected Overrides Function MembersForUIFilter() As Func(Of IFeatureDataRecord, Boolean)
        ' Unassigned records are hidden from UI lists.
        Return Function(fdr) Not fdr.IsUnassigned
    End Function

    Public Overrides Sub Delete(WhichOne As IHaveIdentity, Optional Save As Boolean = True)
        Dim DaldaraContext = CType(DataAdapter, DS.IAmDaldaraDataContext)
        ' The event is raised before the base delete runs, so handlers get the UID while the
        ' record is still in the collection; the cast throws if the adapter is not a Daldara data
        ' context.
        DaldaraContext.RaiseBeforeFeatureDataRecordDeleted(WhichOne.UniqueID)
        MyBase.Delete(WhichOne, Save)
    End Sub

    Public Function AddNewFeatureDataRecord(ByVal SectionUID As String) As IFeatureDataRecord Implements ICollectFeatureDataRecords.AddNewFeatureDataRecord
        Dim newFDR As IFeatureDataRecord = AddNewItem("", True)   ' Save in DB to establish UniqueID
        ' Assignment happens only after AddNewItem has saved the record.
        newFDR.AssignThisFDRToASection(SectionUID, "", True)
        Return newFDR
    End Function

    Public Function AddNewAdHocFeatureDataRecord(WhichType As Evaluation_Test_Types, PIDEquivalentLocationName As String, SYS_FDRUseCategoryUID As String, SYS_FDRUseUID As String, SYS_FDRSurfaceCategoryUID As String, SYS_FDRSurfaceTypeUID As String, SurfaceTypeName As String, BranchUseName As String) As pcToolsCore.IFeatureDataRecord Implements ICollectFeatureDataRecords.AddNewAdHocFeatureDataRecord
        Dim newFDR As IFeatureDataRecord = AddNewItem("", True)   ' Save in DB to establish UniqueID
        With newFDR
            ' An ad hoc record gets a freshly generated location UID instead of a real section's
            ' UID.
            .UID_LocationUniqueID = MakeUniqueID()
            .AdHoc = True
            .LocationName = PIDEquivalentLocationName
            .SYS_FDRSurfaceCategory = ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategoryUID2SurfaceOrStructureCategory(SYS_FDRSurfaceCategoryUID)
            .SYS_FDRSurfaceTypeUID = SYS_FDRSurfaceTypeUID
            .BranchUseName = BranchUseName
            ' The full name is 55 characters and would be cut to 50 by the next line; the
            ' 34-character short form keeps it whole.
            If SurfaceTypeName = "DALDARA - Asphalt Overlay Over Portland Cement Concrete" Then SurfaceTypeName = "DALDARA - Asphalt Overlay Over PCC"
            ' Any other name longer than 50 characters keeps only its first 50.
            If SurfaceTypeName.Length > 50 Then SurfaceTypeName = SurfaceTypeName.Substring(0, 50)
            .SurfaceTypeName = SurfaceTypeName
            .SYS_FDRUseCategory = ORMappingLight.FeatureDataRecordAttributes.UseCategoryUID2UseCategory(SYS_FDRUseCategoryUID)
            .SYS_FDRUseUID = SYS_FDRUseUID
            .PCI = 100.0
            .SCIOverlay = 100
            .Cr = 0.75
            .Cb = 0.88

            ' Only the selection flag for the given test type is set; both DCP types go through
            ' the Selected indexer, and unlisted types set no flag.
            Select Case WhichType
                Case Evaluation_Test_Types.APE
                    .SYS_FDRAPESelected = True
                Case Evaluation_Test_Types.LEEP
                    .SYS_FDRLEEPSelected = True
                Case Evaluation_Test_Types.DCPTest, Evaluation_Test_Types.DCPLayerSet
                    Selected(newFDR, WhichType) = True
                Case Evaluation_Test_Types.NDTFWDTest
                    .SYS_FDRNDTFWDSelected = True
                Case Evaluation_Test_Types.PPD
                    .SYS_FDRPPDSelected = True
                Case Evaluation_Test_Types.CoreLog
                    .SYS_FDRCoreLogSelected = True
            End Select
        End With
        ' AddNewItem saved the record before these assignments, so this second save stores them.
        SaveChanges()
        Return newFDR
    End Function

    Public Function FeatureDataRecordUIDfromSectionUID(ByVal SectionUniqueID As String, Optional CreateIfMissing As Boolean = True, Optional locationName As String = "") As String Implements ICollectFeatureDataRecords.FeatureDataRecordUIDfromSectionUID
        ' An empty section UID is treated as "UNASSIGNED", so lookups and new assignments use that
        ' key.
        If (SectionUniqueID = "") Then SectionUniqueID = "UNASSIGNED"
        Dim thisFDR As IFeatureDataRecord = Nothing
        ' Linear search; if several records share the UID, the first in Members wins.
        For Each fdr In Members
            If fdr.UID_LocationUniqueID = SectionUniqueID Then
                thisFDR = fdr
                Exit For
            End If
        Next
        If thisFDR Is Nothing Then
            If CreateIfMissing Then
                ' If no record matches and CreateIfMissing is True, one is saved and assigned;
                ' otherwise the function falls through and returns "".
                thisFDR = AddNewItem("", True)
                thisFDR.AssignThisFDRToASection(SectionUniqueID, locationName, True)
            End If
        End If
        If thisFDR Is Nothing Then Return "" Else Return thisFDR.UniqueID
    End Function

#Region " Copy related functions "

    Protected Sub CopyFromOtherProject(otherProjectFDRs As ICollectFeatureDataRecords, ByVal FDRUIDMapping As IDictionary(Of String, String)) Implements ICollectFeatureDataRecords.CopyFromOtherProject
        For Each fdr In otherProjectFDRs
            ' Each copy is saved on its own, and the old-to-new UID pair is recorded so callers
            ' can remap references; a repeated source UID makes Add throw.
            Dim newfdr = CopyAndAddNewItem(fdr.LocationName, fdr)
            newfdr.LocationName = fdr.LocationName
            newfdr.SaveChanges()
            FDRUIDMapping.Add(fdr.UniqueID, newfdr.UniqueID)
        Next
    End Sub

#End Region

#Region " Document Differences from Assigned Section "

    Protected Function DifferencesFromAssignedSections(Optional ByVal FDR As IFeatureDataRecord = Nothing) As DataSet Implements ICollectFeatureDataRecords.DifferencesFromAssignedSections
        ' The table holds paired FDR_ and Section_ columns; rows are filled by each record's
        ' AddSectionDifferences.
        Dim dsDifferences As New DataSet
        Dim dtDifferences As DataTable = dsDifferences.Tables.Add("Differences")
        With dtDifferences.Columns
            .Add("UID_FDRUniqueID", GetType(String))
            .Add("FDR_LocationName", GetType(String))
            .Add("Section_LocationName", GetType(String))
            .Add("FDR_PCI", GetType(Integer))
            .Add("Section_PCI", GetType(Integer))
            .Add("FDR_PercentLoad", GetType(Integer))
            .Add("FDR_LoadDistress", GetType(Integer))
            .Add("Section_PercentLoad", GetType(Integer))
            .Add("Section_LoadDistress", GetType(Integer))
            .Add("FDR_SYS_FDRSurfaceCategoryUID", GetType(String))
            .Add("Section_SYS_FDRSurfaceCategoryUID", GetType(String))
            .Add("FDR_SurfaceTypeName", GetType(String))
            .Add("Section_SurfaceTypeName", GetType(String))
            .Add("FDR_SYS_FDRSurfaceTypeUID", GetType(String))
            .Add("Section_SYS_FDRSurfaceTypeUID", GetType(String))
            .Add("FDR_SYS_FDRTrueArea", GetType(Double))
            .Add("Section_SYS_FDRTrueArea", GetType(Double))
            .Add("FDR_SYS_FDRUseCategoryUID", GetType(String))
            .Add("Section_SYS_FDRUseCategoryUID", GetType(String))
        End With
        Dim listOfFDRs As New List(Of IFeatureDataRecord)
        ' With no argument, all non-ad-hoc assigned members are compared; a given record passes
        ' the same filter, so the result can be an empty table.
        If FDR Is Nothing Then
            ' Each member is cast to the concrete type, which AddSectionDifferences needs.
            For Each validFDR As FeatureDataRecord In Members
                If Not validFDR.AdHoc And Not validFDR.IsUnassigned Then listOfFDRs.Add(validFDR)
            Next
        Else
            If Not FDR.AdHoc And Not FDR.IsUnassigned Then listOfFDRs.Add(FDR)
        End If
        Dim dctRelevantSectionProperties As IDictionary(Of String, FDRRelevantSectionProperties) = FDRRelevantSectionProperties.SectionPropertiesForFDRList(DataAdapter, listOfFDRs)
        For Each listedFDR As FeatureDataRecord In listOfFDRs
            ' A record that has no key in the dictionary makes the indexer throw; a key that maps
            ' to Nothing leads to the ad hoc branch.
            Dim sectionProperties As FDRRelevantSectionProperties = dctRelevantSectionProperties((CType(listedFDR, CollectionMemberWithoutOwner)).UniqueID)
            If sectionProperties IsNot Nothing Then
                listedFDR.AddSectionDifferences(dtDifferences, sectionProperties)
            Else
                ' Records whose section properties came back as Nothing are flagged ad hoc in
                ' memory; this method does not save them.
                listedFDR.AdHoc = True
            End If
        Next
        Return dsDifferences
    End Function

    ''' <summary>
    ''' changes maps each record UID to its own set of property edits. The returned map is keyed by
    ''' section UID, so two edited records with the same section UID make Add throw.
    ''' </summary>
    Public Function SaveDifferencesToMembers(ByVal changes As Dictionary(Of String, Dictionary(Of String, String))) As Dictionary(Of String, String) Implements ICollectFeatureDataRecords.SaveDifferencesToMembers
        Dim FDRUIDSectionUIDMapping As New Dictionary(Of String, String)
        For Each FDRUniqueID In changes.Keys
            Me(FDRUniqueID).UpdatePropertiesFromChangeSet(changes(FDRUniqueID))
            FDRUIDSectionUIDMapping.Add(Me(FDRUniqueID).UID_LocationUniqueID, FDRUniqueID)
        Next
        Return FDRUIDSectionUIDMapping
    End Function
#End Region

End Class
