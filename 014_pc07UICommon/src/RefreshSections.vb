' Builds a grid that lists, for each section, the properties whose Section_ value differs from its
' FDR_ value, lets the user tick which to refresh, and turns those ticks into a change set.
' GetPropertyTable flattens the differences into rows, and each location starts with a "Refresh
' all" row; the constructor binds and formats that table. Checkbox events keep each group's
' "Refresh all" tick in step with its property rows. GetFDRChanges reads the bound table back,
' asks for confirmation on some properties, and returns the new values keyed by UID and then by
' property name.
Imports SMS04
Imports SMS04AddIn.UI
Imports pcToolsCore
Public Class RefreshSectionsGridHelper
  Inherits C1FlexGridForListItems(Of RefreshSectionsController, RefreshSections, IFeatureDataRecord)

  Private ReadOnly _propertyTable As DataTable
  Private ReadOnly _englishUnitsSelected As Boolean
  Public Sub New(Controller As RefreshSectionsController, Form As RefreshSections, differences As DataSet, parent As BindingBase)
    MyBase.New(Controller, Form.c1gridDifferences, "", "Refresh sections grid", True, parent, Nothing, _
               Nothing, Nothing, Nothing, Form.cmdSelectAll, Form.cmdDeselectAll, Nothing, Nothing)
    ' Must be set before GetPropertyTable runs, because that method reads it to choose ft² or m²
    ' for the area rows.
    _englishUnitsSelected = Controller.EnglishUnitsSelected
    _propertyTable = GetPropertyTable(differences.Tables(0))
    ctl.DataSource = _propertyTable
    ctl.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None


    ctl.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Nodes

    'disables cell editing except of "Refresh?"
    For Each col As C1.Win.C1FlexGrid.Column In ctl.Cols
      If col.Name <> "Refresh?" Then col.AllowEditing = False
    Next

    ctl.Cols("UID").Visible = False
    ctl.Cols("FDRPropertyName").Visible = False

    ' Grouping by Name inserts node rows between the locations; the click and check handlers treat
    ' a node row as the end of a group.
    ctl.GroupDescriptions = New String() {"Name"}
    ctl.GroupHeaderFormat = "{value}"
    Dim bold As C1.Win.C1FlexGrid.CellStyle = ctl.Styles.Add("Bold")
    bold.Font = New Font(ctl.Font, FontStyle.Bold)
    ' Runs after grouping, so node rows are skipped and only data rows are checked for the
    ' "Refresh all" label.
    For Each row As C1.Win.C1FlexGrid.Row In ctl.Rows
      If row.IsNode = False Then 'create bold font for "Refresh all"
        If row.Item("Property").ToString = "Refresh all" Then
          ctl.SetCellStyle(row.Index, ctl.Cols("Property").Index, bold)
        End If
      End If
    Next
    ' The value columns are typed Object, so N2 only affects cells that hold numbers, such as the
    ' converted areas; text values show as they are.
    ctl.Cols("Value in PCASE").Format = "N2"
    ctl.Cols("Value in PAVER Section").Format = "N2"
    ctl.Cols("Value in PCASE").Style.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
    ctl.Cols("Value in PAVER Section").Style.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
    ctl.AutoSizeCols()
    With ctl.Cols("Refresh?")
      .WidthDisplay += 30
    End With
  End Sub

  Protected Overrides Sub OnAux1_Click()
    ' Ticks every data row, the "Refresh all" rows included, so the group headers stay consistent
    ' without going through OnCellChecked.
    For rowIndex As Integer = ctl.Rows.Fixed To ctl.Rows.Count - 1
      If ctl.Rows(rowIndex).IsNode = False Then
        ctl(rowIndex, ctl.Cols("Refresh?").Index) = True
      End If
    Next
  End Sub

  Protected Overrides Sub OnAux2_Click()
    For rowIndex As Integer = ctl.Rows.Fixed To ctl.Rows.Count - 1
      If ctl.Rows(rowIndex).IsNode = False Then
        ctl(rowIndex, ctl.Cols("Refresh?").Index) = False
      End If
    Next
  End Sub

  Protected Overrides Sub OnCellChecked(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)
    Dim checked As Boolean = Convert.ToBoolean(ctl(e.Row, e.Col))
    If ctl(e.Row, ctl.Cols("Property").Index).ToString = "Refresh all" Then 'set all containing checkboxes according the "Refresh all" checkbox
      ' Starts at the "Refresh all" row itself and stops at the next group node, so only that
      ' location's property rows follow its tick.
      For row As Integer = e.Row To ctl.Rows.Count - 1
        If ctl.Rows.Item(row).IsNode = False Then
          ctl(row, e.Col) = checked
        Else
          Exit For
        End If
      Next
    Else 'find corresponding "Refresh all" row and set its checkbox
      Dim select_all As Boolean = True
      Dim refresh_all_row As Integer = e.Row
      ' Walks upward to the group's "Refresh all" row, which GetPropertyTable always adds ahead of
      ' the group's property rows; sorting is disabled so that order holds.
      While ctl(refresh_all_row, ctl.Cols("Property").Index).ToString <> "Refresh all"
        refresh_all_row -= 1
      End While
      For row As Integer = refresh_all_row + 1 To ctl.Rows.Count - 1
        If ctl.Rows.Item(row).IsNode = False Then
          If Convert.ToBoolean(ctl(row, e.Col)) = False Then
            select_all = False
          End If
        Else
          Exit For
        End If
      Next
      ' With three property rows of which one is unticked, select_all ends False and the group's
      ' "Refresh all" box is cleared.
      ctl(refresh_all_row, e.Col) = select_all
    End If
  End Sub

  Public Function GetFDRChanges() As Dictionary(Of String, Dictionary(Of String, String))
    Dim changes As New Dictionary(Of String, Dictionary(Of String, String))
    Dim fdrProperties As Dictionary(Of String, String) = Nothing
    Dim createChangedProperty As Boolean
    ' Changing these properties needs a Yes from the user; declining drops only that one row from
    ' the result.
    Dim localProperties As New HashSet(Of String) From {
        "SYS_FDRSurfaceCategoryUID", "SurfaceTypeName", "SYS_FDRSurfaceTypeUID", "SYS_FDRUseCategoryUID"}
    For Each row As DataRow In _propertyTable.Rows
      ' "Refresh all" rows are skipped because they carry no FDRPropertyName.
      If row("Refresh?") AndAlso CStr(row("Property")) <> "Refresh all" Then
        If localProperties.Contains(row("FDRPropertyName")) Then
          If MessageBox.Show("Change the " & LCase(CStr(row("Property"))) & " of " & CStr(row("Name")) & " from " & CStr(row("Value in PCASE")) & " to " & CStr(row("Value in PAVER Section")) & "?",
                             "Refresh Section Properties", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
            createChangedProperty = True
          Else
            createChangedProperty = False
          End If
        Else
          createChangedProperty = True
        End If
        If createChangedProperty Then
          Dim changedProperty As String
          ' The grid shows area in ft² when English units are selected, so the value is converted
          ' back to m² before it is returned.
          If CStr(row("FDRPropertyName")) = "SYS_FDRTrueArea" AndAlso _englishUnitsSelected Then 'Convert area to m2, because always stored in m2
            changedProperty = Main.Measurements.Area.Convert(pcAreaUnits.SquareFoot, pcAreaUnits.SquareMeter, row("Value in PAVER Section")).ToString
          Else
            changedProperty = row("Value in PAVER Section").ToString
          End If
          ' Collects each section's changed properties into one inner dictionary keyed by its UID.
          If changes.TryGetValue(row("UID"), fdrProperties) = False Then
            fdrProperties = New Dictionary(Of String, String)
            changes.Add(row("UID"), fdrProperties)
          End If
          fdrProperties.Add(row("FDRPropertyName"), changedProperty)
        End If
      End If
    Next
    Return changes
  End Function

  ''' <summary>
  ''' Produces the table behind the grid: for each difference row, one "Refresh all" row and then
  ''' one row for each watched property whose two values differ.
  ''' </summary>
  Private Function GetPropertyTable(differences As DataTable) As DataTable
    Dim table As New DataTable("changedProperties")
    With table.Columns
      .Add("UID", GetType(String))
      .Add("FDRPropertyName", GetType(String))
      .Add("Name", GetType(String))
      .Add("Refresh?", GetType(Boolean))
      .Add("Property", GetType(String))
      .Add("Value in PCASE", GetType(Object))
      .Add("Value in PAVER Section", GetType(Object))
    End With
    Dim fc As String = "Section_"
    Dim fdr As String = "FDR_"
    ' Keys are column suffixes that follow the Section_ or FDR_ prefix; values are the labels
    ' shown in the Property column.
    Dim properties As New Dictionary(Of String, String) From {
        {"LocationName", "Location Name"}, {"PCI", "PCI"}, {"LoadDistress", "Percent Load"},
        {"SYS_FDRSurfaceCategoryUID", "Surface Category"}, {"SurfaceTypeName", "Surface Type Name"}, {"SYS_FDRSurfaceTypeUID", "Surface Type Identifier"},
        {"SYS_FDRTrueArea", "True Area"}, {"SYS_FDRUseCategoryUID", "Use Category"}}
    Dim row As DataRow
    For Each difference As DataRow In differences.Rows
      row = table.NewRow()
      row("UID") = difference("UID_FDRUniqueID")
      row("Name") = difference(fdr & "LocationName")
      ' Every row starts ticked, so by default everything is refreshed unless the user clears it.
      row("Refresh?") = True
      row("Property") = "Refresh all"
      ' Header rows get empty strings in place of values, which keeps the N2 format from applying
      ' to them.
      row("Value in PCASE") = ""
      row("Value in PAVER Section") = ""
      table.Rows.Add(row)
      For Each propItem As String In properties.Keys
        ' Compares values by their string form, so 70 and "70" count as equal, and DBNull matches
        ' an empty string.
        If difference(fc & propItem).ToString <> difference(fdr & propItem).ToString Then
          row = table.NewRow()
          row("UID") = difference("UID_FDRUniqueID")
          row("FDRPropertyName") = propItem
          row("Name") = difference(fdr & "LocationName")
          row("Refresh?") = True
          row("Property") = properties(propItem)
          ' Areas are held in m² and are converted to ft² only for display, with a unit suffix
          ' added to the label.
          If propItem = "SYS_FDRTrueArea" Then
            Dim acresFdr As Double = Convert.ToDouble(difference(fdr & propItem))
            Dim acresFc As Double = Convert.ToDouble(difference(fc & propItem))
            If _englishUnitsSelected Then 'Display  area in English units
              acresFdr = Main.Measurements.Area.Convert(pcAreaUnits.SquareMeter, pcAreaUnits.SquareFoot, acresFdr)
              acresFc = Main.Measurements.Area.Convert(pcAreaUnits.SquareMeter, pcAreaUnits.SquareFoot, acresFc)
              row("Property") = row("Property").ToString & " (ft²)"
            Else
              row("Property") = row("Property").ToString & " (m²)"
            End If
            row("Value in PCASE") = acresFdr
            row("Value in PAVER Section") = acresFc
          Else
            row("Value in PCASE") = difference(fdr & propItem)
            row("Value in PAVER Section") = difference(fc & propItem)
          End If
          table.Rows.Add(row)
        End If
      Next
    Next
    Return table
  End Function

End Class

Public Partial Class RefreshSections

  Public Sub New()
    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

End Class
