' Holds the report definitions owned by one identity and seeds or refreshes the two built-in
' default definitions. CreateUpdateDefaultReportDefinitions runs the per-definition routine once
' for each built-in definition, keyed by a fixed unique ID and a code version. An existing
' definition whose stored version is already at least the code version is left alone. An older one
' is marked with the -1 sentinel, saved, and stripped of its groups, while a missing one is
' created with that sentinel. Groups are then rebuilt, the version is written last, and the
' definition is saved.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports pc07.DD

Namespace DS
  Public Class PPDReportDefinitionCollection
    Inherits PPDReportDefinitionCollectionBase(Of PPDReportDefinition)

#Region "Private Shared Properties"
    Private Const standardAirForceName = "Standard Air Force Report"
    Private Const standardArmyName = "Standard Army Report"

    Private Const standardAirForceUID = "airForceDefaultUID"
    Private Const standardArmyUID = "armyDefaultUID"
    ''' <summary>
    ''' Version stored while a default definition is being rebuilt. It is below both code versions,
    ''' so an unfinished rebuild is redone on the next call.
    ''' </summary>
    Private Const nullCodeVersion = -1
    ''' <summary>
    ''' Raising one of these makes stored copies of that default definition rebuild on the next
    ''' call. With both at 0, only a missing or sentinel-marked definition is rebuilt.
    ''' </summary>
    Private Const standardAirForceVersion = 0
    Private Const standardArmyVersion = 0


    Private Shared _Schema As New pc07.DD.pcSchema.PPD.PPDReportDefinitionSchema
    Private Shared ReadOnly Property Schema As pcSchema.PPD.PPDReportDefinitionSchema
      Get
        Return _Schema
      End Get
    End Property
#End Region

#Region "Constructor"
    Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
      MyBase.New(Owner, DataAdapter, Schema, Schema.StronglyTypedColumnCollection.NameColumn)
    End Sub
#End Region

#Region "Public Methods"
    Public Sub CreateUpdateDefaultReportDefinitions()
      CreateUpdateDefaultReportDefinition(standardAirForceUID, standardAirForceName, standardAirForceVersion, True)
      CreateUpdateDefaultReportDefinition(standardArmyUID, standardArmyName, standardArmyVersion, False)
    End Sub
#End Region

#Region "Private Methods"
    Private Sub CreateUpdateDefaultReportDefinition(uid As String, name As String, currentVersion As Integer, isAirForce As Boolean)
      Dim reportDef As PPDReportDefinition
      If ContainsUniqueID(uid) Then
        reportDef = Item(uid)
        ' Example: stored version 0 against code version 0 returns here, while a stored -1 falls
        ' through to the rebuild.
        If reportDef.SYS_DefaultDefinitionVersion >= currentVersion Then
          Exit Sub
        Else
          ' The sentinel is saved before any group is deleted, so a run that stops partway leaves
          ' a version that forces a rebuild next time.
          reportDef.SYS_DefaultDefinitionVersion = nullCodeVersion
          DirectCast(reportDef, CollectionMemberWithoutOwner).SaveChanges()
          ' Iterates a ToList copy so the deletions do not alter the sequence being enumerated.
          For Each fromGroup As PPDReportDefinitionColumnGroup In reportDef.ColumnGroups.ToList
            reportDef.ColumnGroups.Delete(fromGroup, True)
          Next
        End If
      Else
        ' New definitions also start at the sentinel, so only the final version write marks the
        ' build as complete.
        reportDef = NewItemInMemoryOnly(name, Nothing, 50, uid)
        reportDef.SYS_DefaultDefinitionVersion = nullCodeVersion
        Me.AddItem(reportDef, True)
      End If

      If isAirForce Then
        CreateAirForceDefaultReportDefinitionColumns(reportDef)
      Else
        CreateArmyDefaultReportDefinitionColumns(reportDef)
      End If
      ' Written only after the groups are built, so the stored version reflects a finished
      ' definition.
      reportDef.SYS_DefaultDefinitionVersion = currentVersion
      reportDef.SYS_IsDefaultDefinition = True
      reportDef.Comment = ""
      reportDef.Name = name

      DirectCast(reportDef, CollectionMemberWithoutOwner).SaveChanges()
    End Sub

    ''' <summary>
    ''' Builds one "Inventory Identity" group with two columns mapped to Section.SectionID and
    ''' Branch.Name. The Army variant differs only in the column display names.
    ''' </summary>
    Private Sub CreateAirForceDefaultReportDefinitionColumns(def As PPDReportDefinition)
      Dim grp As PPDReportDefinitionColumnGroup = def.ColumnGroups.AddNewItem("Inventory Identity", True)
      Dim col As PPDReportDefinitionColumn = grp.Columns.AddNewItem("Sect", True)
      col.SYS_SourceTable = "Section"
      col.SYS_SourceField = "SectionID"
      col = grp.Columns.AddNewItem("Ident", True)
      col.SYS_SourceTable = "Branch"
      col.SYS_SourceField = "Name"
    End Sub

    Private Sub CreateArmyDefaultReportDefinitionColumns(def As PPDReportDefinition)
      Dim grp As PPDReportDefinitionColumnGroup = def.ColumnGroups.AddNewItem("Inventory Identity", True)
      Dim col As PPDReportDefinitionColumn = grp.Columns.AddNewItem("Section", True)
      col.SYS_SourceTable = "Section"
      col.SYS_SourceField = "SectionID"
      col = grp.Columns.AddNewItem("Identification", True)
      col.SYS_SourceTable = "Branch"
      col.SYS_SourceField = "Name"
    End Sub

#End Region

  End Class
End Namespace
