Imports System.Windows.Forms

''' <summary>
''' The private constructor blocks creating instances from outside.
''' </summary>
Public NotInheritable Class AddInBindings

    Private Sub New()
    End Sub
    Public Shared Sub LoadComboBox(ByVal List As ApplicationAddIns.ListItemMembers, ByVal cmb As ComboBox, Optional ByVal InitialUID As String = "", Optional ByVal autoSelectFirstItem As Boolean = False)
        cmb.Items.Clear()

        Dim IndexTOSelect As Integer = -1
        ' With no InitialUID and auto-select on, the first item is chosen; a matching UID found
        ' below still takes precedence.
        If InitialUID = "" And autoSelectFirstItem Then IndexTOSelect = 0

        ' With a Nothing list the combo is only cleared, and the selection step below is skipped.
        If Not List Is Nothing Then
            For Each LI As ApplicationAddIns.ListItem In List
                If LI.UniqueID = InitialUID Then
                    ' Items.Count is read before the Add, so it is the index this item is about to
                    ' get. A later match overwrites it, so with duplicate UIDs the last one is
                    ' selected.
                    IndexTOSelect = cmb.Items.Count
                End If
                cmb.Items.Add(LI)
            Next

            If cmb.Items.Count > 0 Then
                cmb.SelectedIndex = IndexTOSelect
            Else
                cmb.SelectedIndex = -1
                cmb.Text = ""
            End If

        End If
    End Sub
    Public Shared Function SelectedItemUID(ByVal cmb As ComboBox) As String
        With cmb
            If .SelectedIndex < 0 Then
                Return ""
            Else
                ' Items that are not ListItems are compared by ToString, so this also works for
                ' combos filled with plain strings.
                Return StringValue(.Items(.SelectedIndex))
            End If
        End With
    End Function
    Private Shared Function StringValue(ByVal item As Object) As String
        If TypeOf item Is ApplicationAddIns.ListItem Then
            Return CType(item, ApplicationAddIns.ListItem).UniqueID
        Else
            Return item.ToString
        End If
    End Function
    Public Sub SelectItemUID(ByVal cmb As ComboBox, ByVal UIDtoSelect As String)
        With cmb
            For i As Integer = 0 To .Items.Count - 1
                With .Items(i)
                End With

                ' The first matching item is selected; with no match the selection is cleared.
                If StringValue(.Items(i)) = UIDtoSelect Then
                    .SelectedIndex = i
                    Exit Sub
                End If
            Next
            .SelectedIndex = -1
        End With
    End Sub

    'Loads a databound grid with the contents of the DataSet provided
    'The First Table in the dataset is assumed to be the data table for the grid
    'Only the fields in the first table will be added as records...foreign key linkages 
    'to other tables in the dataset will be implied and not interfered with by this method.
    'PARAMETERS
    '  DS            DataSet to be displayed in the Grid. 
    '                Data will be loaded from the FIRST DATA TABLE IN THIS DATASET.
    '  grd           The DataGridView Object which will receive the data from the Dataset
    '  allowAddNew   If set to True (Default = False) then the grid will allow users to add new data to the dataset    
    '  AllowDeleteRow   If set to True (Default = False) then users will be permitted to delete data from the dataset
    Public Shared Sub BindToDataGridView(ByVal DS As DataSet, ByVal grd As DataGridView, Optional ByVal allowAddNew As Boolean = False, Optional ByVal allowDeleteRow As Boolean = False)

        If DS Is Nothing Then
            grd.DataSource = Nothing
            Exit Sub
        End If

        Dim DT As DataTable = DS.Tables(0)
        grd.DataSource = DT

        grd.AllowUserToAddRows = allowAddNew
        grd.AllowUserToDeleteRows = allowDeleteRow

        For Each column As DataGridViewColumn In grd.Columns
            Dim FieldName As String = column.Name

            ' Each grid column's Name must name a column of DT; otherwise DT.Columns returns
            ' Nothing and reading Caption throws.
            Dim FieldLabel As String = DT.Columns(FieldName).Caption
            ' DataColumn.Caption falls back to the column name, so the label differs only when a
            ' caption was set. The hide test then runs on the caption: a column "UID_Cust"
            ' captioned "Customer" stays visible.
            If FieldLabel <> "" AndAlso FieldLabel <> FieldName Then
                FieldName = FieldLabel
            End If


            ' Left returns the whole string when it is shorter than 4 characters, and ToUpper
            ' makes the prefix test case-blind, so "uid_x" is hidden too.
            Select Case Left(FieldName, 4).ToUpper
                Case "UID_", "SYS_"
                    column.Visible = False
            End Select
            If FieldLabel <> "" Then
                column.HeaderText = FieldLabel
            End If
        Next
    End Sub


    Public Shared Function NewComboBinding(ByVal cbo As ComboBox, ByVal List As ApplicationAddIns.ListItemMembers, Optional ByVal BoundFieldName As String = "") As SimpleComboBinding

        Dim cb As New SimpleComboBinding(cbo, List, BoundFieldName)
        Return cb

    End Function

    Public Shared Function List(ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal DS As DataSet) As ApplicationAddIns.ListItemMembers
        Dim listData As New ApplicationAddIns.ListItemMembers

        Dim DR As DataRow
        For Each DR In DS.Tables(0).Rows
            ' ToString turns DBNull into "", so rows with null fields give items with an empty UID
            ' or name. Only the first table is read.
            listData.Add(New ApplicationAddIns.ListItem(DR.Item(UID_FieldName).ToString, DR.Item(NameFieldName).ToString, ""))
        Next

        Return listData
    End Function
    Public Shared Sub LoadComboBox(ByVal List As ApplicationAddIns.ListItemMembers, ByVal cbo As ComboBox)
        cbo.Text = ""
        ' ListItem must expose UniqueID and Name properties. The member names are set before
        ' DataSource so binding uses them at once.
        cbo.ValueMember = "UniqueID"
        cbo.DisplayMember = "Name"
        cbo.DataSource = List
    End Sub

    Public Shared Sub LoadComboBox(ByVal cb As ComboBox, ByVal ds As DataSet, ByVal UID_FieldName As String, ByVal NameFieldName As String, Optional ByVal SelectThisUID As String = "")

        cb.Text = ""
        LoadComboBox(List(UID_FieldName, NameFieldName, ds), cb)

        If SelectThisUID <> "" Then
            ' An unmatched UID clears the selection instead of falling back to the first item.
            SetcboSelectedUID(SelectThisUID, cb)
        Else
            If cb.Items.Count > 0 Then
                cb.SelectedIndex = 0
            End If
        End If

    End Sub


    Public Shared Sub SetcboSelectedUID(ByVal DS As DataSet, ByVal UIDFieldName As String, ByVal cbo As ComboBox)

        ' Uses the first row of the first table; Rows(0) throws when that table has no rows.
        SetcboSelectedUID(DS.Tables(0).Rows(0), UIDFieldName, cbo)
    End Sub


    Public Shared Sub SetcboSelectedUID(ByVal Row As DataRow, ByVal UIDFieldName As String, ByVal cbo As ComboBox)
        SetcboSelectedUID(Row(UIDFieldName).ToString, cbo)
    End Sub
    Public Shared Sub SetcboSelectedUID(ByVal UniqueID As String, ByVal cbo As ComboBox)
        ' Every item must be a ListItem, because the typed loop variable casts each one. The first
        ' match wins.
        For Each LI As ApplicationAddIns.ListItem In cbo.Items
            If LI.UniqueID = UniqueID Then
                cbo.SelectedItem = LI
                Exit Sub
            End If
        Next

        'item not found in list ... set empty selection
        cbo.SelectedItem = Nothing
        cbo.Text = ""
    End Sub

    'Sets the key field FieldName in the first row of the first table to the UID of the item
    'selected in the combo box
    Public Shared Sub SetDSUID(ByVal ds As DataSet, ByVal FieldName As String, ByVal cbo As ComboBox)
        SetDSUID(ds.Tables(0).Rows(0), FieldName, cbo)
    End Sub

    'Sets the key field FieldName in the DataRow provided by DR parameter to the UID of the item
    'selected in the combo box
    Public Shared Sub SetDSUID(ByVal DR As DataRow, ByVal FieldName As String, ByVal cbo As ComboBox)
        ' With no selection this is "", and that empty string, not DBNull, is what gets written.
        Dim UID As String = UIDSelected(cbo)
        If DR IsNot Nothing Then
            ' A DBNull field reads as "" here, so an empty combo selection leaves a null key
            ' untouched.
            Dim RecordUID As String = DR(FieldName).ToString
            'Set value of the UID in the Data Row only if it has changed
            If UID <> RecordUID Then
                DR(FieldName) = UID
            End If
        End If
    End Sub

    'Returns the UID of the ListItemMember that is associated with the currently
    'selected member of cbo 
    Public Shared Function UIDSelected(ByVal cbo As ComboBox) As String
        Dim i As Integer = cbo.SelectedIndex
        ' The bounds check keeps an out-of-range SelectedIndex from reaching Items. Every item
        ' must be a ListItem for the cast.
        If i >= 0 AndAlso i < cbo.Items.Count Then
            Return CType(cbo.Items(i), ApplicationAddIns.ListItem).UniqueID
        Else
            Return ""
        End If
    End Function

    'During the load of each listitem in the listset, the sub will compare each UniqueID to the prameter ID ...
    'it the listitem carries this ID, then that item gets selected highlighted in the listbox
    'If the UniqueID parameter is not found or if the listset is empty then no item gets highlighted
    Public Shared Sub LoadListbox(ByVal lst As ListBox, ByVal DS As DataSet, ByVal UniqueID As String, ByVal UIDFieldName As String, ByVal NameFieldName As String)

        lst.Items.Clear()
        lst.Text = ""

        Dim IndexToSelect As Integer = -1
        With DS
            Dim DR As DataRow
            For Each DR In .Tables(0).Rows
                Dim newItem As New ApplicationAddIns.ListItem(DR.Item(UIDFieldName).ToString, DR.Item(NameFieldName).ToString, "")
                ' The index is taken before the Add, so it is the new item's position; with
                ' duplicate UIDs the last one wins.
                If newItem.UniqueID = UniqueID Then
                    IndexToSelect = lst.Items.Count
                End If
                lst.Items.Add(newItem)
            Next
        End With

        ' Items were cleared above, so an unmatched UID leaves nothing selected.
        If IndexToSelect >= 0 Then lst.SelectedIndex = IndexToSelect

    End Sub

    'Returns true if the UID of the identity of the selected member of a listbox is different from the one provided in the CurrentSelectedUID parameter
    'if This user has selected a different value from the listbox then this routine will return true
    'Cases: 1 If no item has been selected from the listbox then the routine will return false 
    '       2 If the selected item is the same item that is already bound to the dataset, then the UIDs will match and return will be false
    '       3 If the selected item is a different item from that which is bound to the DS, then the routine will return true because the fields don't match
    Public Shared Function UIDChanged(ByVal lst As ListBox, ByVal CurrentSelectedUID As String, ByRef NewUID As String) As Boolean
        ' NewUID is reset first so callers see "" when nothing is selected. It is set even when
        ' the result is False.
        NewUID = ""
        If lst.SelectedIndex >= 0 Then

            Dim LI As ApplicationAddIns.ListItem = CType(lst.Items(lst.SelectedIndex), ApplicationAddIns.ListItem)
            NewUID = LI.UniqueID
            Return LI.UniqueID <> CurrentSelectedUID
        Else
            Return False
        End If
    End Function

    Public MustInherit Class GUIElementWithBinding
        Private mDataRow As DataRow = Nothing
        Private mBoundFieldName As String = ""
        Private mIgnoreChanges As Boolean = False
        Private mDependentElements As New List(Of GUIElementWithBinding)

        Private mParent As GUIElementWithBinding
        Private mctl As Control
        Protected MustOverride Sub OnBindToDataRow()

        'BoundFieldName assigns the associated Dataset's fieldname as the datasource for this control's value
        'Leave BoundFieldName at its default value if we don't want this record to participate in any dataset
        Public Sub New(ByVal ctl As Control, ByVal BoundFieldName As String)
            mBoundFieldName = BoundFieldName
            mctl = ctl

        End Sub
        Protected Sub DisableChildren()
            For Each GUI As GUIElementWithBinding In mDependentElements
                GUI.DisableMe()
                ' The call recurses, so the whole subtree is disabled, not just direct dependents.
                GUI.DisableChildren()
            Next
        End Sub
        Protected Overridable Sub DisableMe()
            If mctl IsNot Nothing Then mctl.Enabled = False
        End Sub


        ''' <summary>
        ''' This is a single flag, not a count: a nested StartChanges/StopChanges pair ends the
        ''' suppression for the outer caller too.
        ''' </summary>
        Protected Sub StartChanges()
            mIgnoreChanges = True
        End Sub
        Protected Sub StopChanges()
            mIgnoreChanges = False
        End Sub

        Protected ReadOnly Property AllowChanges() As Boolean
            Get
                Return Not mIgnoreChanges
            End Get
        End Property
        Protected ReadOnly Property IsBound As Boolean
            Get
                Return mBoundFieldName <> ""
            End Get
        End Property

        Protected Function DefaultView() As DataView
            If DataRow Is Nothing Then Return Nothing

            Return mDataRow.Table.DefaultView

        End Function
        Private ReadOnly Property BoundFieldName As String
            Get
                Return mBoundFieldName
            End Get
        End Property
        ''' <summary>
        ''' Dependents form a tree that binding, disabling and value-change notices pass down. An
        ''' element keeps one Parent; adding it under a second parent replaces that link but leaves
        ''' it in both lists.
        ''' </summary>
        Public Function AddDependentElement(ByVal element As GUIElementWithBinding) As GUIElementWithBinding
            mDependentElements.Add(element)
            element.SetParent(Me)
            Return element
        End Function

        Public Sub SetParent(ByVal Parent As GUIElementWithBinding)
            mParent = Parent
        End Sub
        Public ReadOnly Property Parent As GUIElementWithBinding
            Get
                Return mParent
            End Get
        End Property
        Public Sub BindToDataRow(ByVal DR As DataRow)

            mDataRow = DR
            ' The control is enabled only while a row is bound and IsEnabledNow allows it. mctl
            ' must not be Nothing here.
            mctl.Enabled = (DR IsNot Nothing) AndAlso IsEnabledNow

            ' This element reads the new row before its dependents are bound, so parents are
            ' filled before children.
            OnBindToDataRow()
            For Each gui As GUIElementWithBinding In mDependentElements
                gui.BindToDataRow(DR)
            Next
        End Sub

        Protected Overridable ReadOnly Property IsEnabledNow() As Boolean
            Get
                Return True
            End Get
        End Property
        Private ReadOnly Property DataRow() As DataRow
            Get
                Return mDataRow
            End Get
        End Property
        Protected Property BoundValue As Object
            Get
                ' The value comes back as text, so a DBNull field reads as "" and a Boolean field
                ' as "True" or "False". A field missing from the table also reads as "" instead of
                ' throwing.
                If IsBound AndAlso DataRow IsNot Nothing AndAlso DataRow.Table.Columns.Contains(BoundFieldName) Then
                    Return DataRow(BoundFieldName).ToString
                Else
                    Return ""
                End If

            End Get
            Set(ByVal value As Object)
                ' Writes to a field the table lacks are dropped with no error.
                If IsBound AndAlso DataRow IsNot Nothing AndAlso DataRow.Table.Columns.Contains(BoundFieldName) Then
                    DataRow(BoundFieldName) = value
                    BoundValueHasChanged(BoundFieldName, Me, value)

                    ' Only direct dependents get this notice; their own dependents do not.
                    For Each element As GUIElementWithBinding In mDependentElements
                        element.BoundValueHasChanged(BoundFieldName, Me, value)
                    Next
                End If
            End Set
        End Property

        Protected Overridable Sub BoundValueHasChanged(ByVal Whichone As String, ByVal WhichBinding As GUIElementWithBinding, ByVal NewValue As Object)

        End Sub

    End Class

    Public Class CheckBoxGroupProperty
        Inherits CheckBoxProperty
        Private mGrp As GroupBox

        Public Sub New(ByVal Grp As GroupBox, ByVal BoundFieldName As String)
            MyBase.New(GetChk(Grp.Controls), BoundFieldName)
            mGrp = Grp
        End Sub
        Private Shared Function GetChk(ByVal Control As Control.ControlCollection) As CheckBox
            ' The search is depth-first: the first CheckBox found at any nesting depth inside the
            ' group is bound. The result is Nothing if the group holds none.
            For Each ctl As Control In Control
                If TypeOf ctl Is CheckBox Then
                    Return CType(ctl, CheckBox)
                Else
                    Dim chk As CheckBox
                    chk = GetChk(ctl.Controls)
                    If chk IsNot Nothing Then Return chk
                End If
            Next
            Return Nothing
        End Function
    End Class

    Public Class CheckBoxProperty
        Inherits GUIElementWithBinding
        Private WithEvents mchk As CheckBox

        Public Sub New(ByVal chk As CheckBox, ByVal BoundFieldName As String)
            MyBase.New(chk, BoundFieldName)
            mchk = chk
        End Sub
        Protected Overrides Sub OnBindToDataRow()
            Try
                ' Suppresses CheckedChanged while the box is filled from the row, so loading does
                ' not write the value back into the row.
                StartChanges()
                If IsBound AndAlso mchk IsNot Nothing Then
                    ' CBool parses the text form that BoundValue returns, such as "True" or "0".
                    mchk.Checked = (BoundValue.ToString <> "") AndAlso CBool(BoundValue)
                End If
            Finally
                StopChanges()
            End Try
        End Sub
        Private Sub mchk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mchk.CheckedChanged
            If AllowChanges Then
                BoundValue = mchk.Checked
            End If
        End Sub
    End Class
    Public Class ButtonAction
        Inherits GUIElementWithBinding

        Public Sub New(ByVal cmd As Button)
            ' An empty field name makes IsBound False, so the button only takes part in enabling
            ' through BindToDataRow.
            MyBase.New(cmd, "")
        End Sub

        Protected Overrides Sub OnBindToDataRow()

        End Sub

    End Class

    'This control serves as a container for several GUIElementWithBinding controls
    Public Class CompositeProperty
        Inherits GUIElementWithBinding

        Public Sub New(ByVal ctl As Control, ByVal boundField As String)
            MyBase.New(ctl, boundField)
        End Sub

        ''' <summary>
        ''' Nothing to load: the element only carries enable state and passes the row on to its
        ''' dependents.
        ''' </summary>
        Protected Overrides Sub OnBindToDataRow()

        End Sub

    End Class


    Public Class TextProperty
        Inherits GUIElementWithBinding
        Private WithEvents mtxt As TextBox

        Public Sub New(ByVal txt As TextBox, ByVal BoundFieldName As String)
            MyBase.New(txt, BoundFieldName)

            mtxt = txt
        End Sub

        Protected Overrides Sub OnBindToDataRow()
            Try
                ' Keeps the TextChanged handler from writing the loaded text back into the row.
                StartChanges()
                If IsBound Then
                    mtxt.Text = BoundValue.ToString
                End If

            Finally
                StopChanges()
            End Try

        End Sub

        Private Sub mtxt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtxt.TextChanged
            If AllowChanges Then
                If IsBound Then
                    ' TextChanged fires on every keystroke, so each keystroke writes to the row.
                    BoundValue = mtxt.Text
                End If
            End If
        End Sub


    End Class
    Public Class DateBinding
        Inherits GUIElementWithBinding
        Private WithEvents mPicker As DateTimePicker

        Public Sub New(ByVal Picker As DateTimePicker, ByVal BoundFieldName As String)
            MyBase.New(Picker, BoundFieldName)

            mPicker = Picker
        End Sub
        Protected Overrides Sub OnBindToDataRow()
            Try
                ' Keeps the ValueChanged handler from writing the loaded value back into the row.
                StartChanges()
                Dim vl As Object = BoundValue
                If IsDBNull(vl) Then
                    mPicker.Value = Now
                Else
                    ' BoundValue returns "" for a null field, a missing field or no binding, so all of
                    ' these show the current time.
                    If vl.ToString = "" Then
                        mPicker.Value = Now
                    Else
                        ' A non-empty value must be text that CDate can parse.
                        mPicker.Value = CDate(vl)
                    End If

                End If
            Finally
                StopChanges()
            End Try
        End Sub
        Private Sub mPicker_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mPicker.ValueChanged
            If AllowChanges Then
                BoundValue = mPicker.Value
            End If
        End Sub


    End Class
    Public Class SimpleComboBinding
        Inherits GUIElementWithBinding
        Private WithEvents mcbo As ComboBox

        'Creates a combo box that can be bound to a data field in a dataset
        'PARAMETERS:
        '  cbo           The combo box to configure as a combobinding control
        '  List          A list of ListItem object to populate the combobox with
        '  BoudFieldName A field name in a table in a dataset that is to be bound to this control
        '  SelectThisUID The UID of the ListItem to initially select              
        Public Sub New(ByVal cbo As ComboBox, ByVal List As ApplicationAddIns.ListItemMembers, Optional ByVal BoundFieldName As String = "", Optional ByVal SelectThisUID As String = "")

            MyBase.New(cbo, BoundFieldName)
            mcbo = cbo
            LoadList(List, SelectThisUID)
        End Sub
        Protected Sub LoadList(ByVal List As ApplicationAddIns.ListItemMembers, ByVal SelectThisUID As String)
            Try
                ' Suppresses SelectedIndexChanged while the list loads and an item is selected, so
                ' neither step writes to the row.
                StartChanges()
                AddInBindings.LoadComboBox(List, mcbo)

                If SelectThisUID <> "" Then
                    AddInBindings.SetcboSelectedUID(SelectThisUID, cbo)
                End If
            Finally
                StopChanges()
            End Try

        End Sub

        Protected Sub SetEnabled(ByVal cmd As Button, ByVal Enabled As Boolean)
            If cmd IsNot Nothing Then cmd.Enabled = Enabled
        End Sub
        Protected ReadOnly Property cbo As ComboBox
            Get
                Return mcbo
            End Get
        End Property
        'returns string form of UID of list item currently selected
        Protected ReadOnly Property SelectedUniqueID As String
            Get
                Return AddInBindings.UIDSelected(mcbo)
            End Get
        End Property

        'Load a combobox and select an item so that the value of an associated key UIDFieldName in the dataset
        'is reflected by the highlighted combobox item.
        Protected Overrides Sub OnBindToDataRow()
            Try
                StartChanges()
                If IsBound Then
                    ' The selection follows the field; a value with no matching item clears the
                    ' selection.
                    AddInBindings.SetcboSelectedUID(BoundValue.ToString, mcbo)
                End If
            Finally
                StopChanges()
            End Try
        End Sub
        Protected Overridable Sub SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mcbo.SelectedIndexChanged
            If AllowChanges Then
                If IsBound Then
                    ' Writes "" when nothing is selected.
                    BoundValue = AddInBindings.UIDSelected(cbo)
                End If
            End If
        End Sub

    End Class
    Public MustInherit Class ComboBindingWithSave
        Inherits SimpleComboBinding
        Private WithEvents mdataview As DataView
        Private WithEvents mSaveButton As Button
        Private WithEvents mNewButton As Button
        Private WithEvents mCopyButton As Button
        Private WithEvents mDeleteButton As Button

        Private mUIDFieldName As String
        Private mNameFieldNaem As String

        Protected MustOverride Sub SaveChanges(ByVal DS As DataSet)
        Protected MustOverride Sub OnNewButton_Click()
        Protected MustOverride Sub OnDeleteButton_Click()

        Public Sub New(ByVal cbo As ComboBox, ByVal UIDFieldName As String, ByVal NameFieldNaem As String, ByVal DS As DataSet, _
                        ByVal SaveButton As Button, ByVal NewButton As Button, ByVal CopyButton As Button, ByVal DeleteButton As Button)
            ' No bound field is passed, so IsBound is False and this combo's selection never
            ' writes to a row; it only picks the record.
            MyBase.New(cbo, AddInBindings.List(UIDFieldName, NameFieldNaem, DS))
            mSaveButton = SaveButton
            mNewButton = NewButton
            mCopyButton = CopyButton
            mDeleteButton = DeleteButton
            ' Save starts disabled and is turned on by ListChanged once the DataSet has changes.
            SetEnabled(SaveButton, False)

            mUIDFieldName = UIDFieldName
            mNameFieldNaem = NameFieldNaem
        End Sub

        Protected Overrides Sub SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            MyBase.SelectedIndexChanged(sender, e)
        End Sub
        Protected Sub SetButtonEnables()
            SetEnabled(mSaveButton, False)
            Dim isSelectedItem As Boolean = cbo.SelectedIndex >= 0
            SetEnabled(mDeleteButton, isSelectedItem)
            SetEnabled(mCopyButton, isSelectedItem)
        End Sub

        Protected Function ListFromDataset(ByVal DS As DataSet) As ApplicationAddIns.ListItemMembers
            Return AddInBindings.List(mUIDFieldName, mNameFieldNaem, DS)
        End Function
        Protected Sub RequestSave() Handles mSaveButton.Click
            If mdataview IsNot Nothing Then
                RequestSave(mdataview.Table.DataSet)
            End If
        End Sub
        Protected Sub RequestSave(ByVal DS As DataSet)

            ' SaveChanges runs only when there is something to save. Save is disabled afterwards,
            ' whatever SaveChanges did.
            If DS IsNot Nothing AndAlso DS.HasChanges Then
                SaveChanges(DS)
                SetSaveEnable(False)
            End If
        End Sub
        Protected Overrides Sub OnBindToDataRow()
            MyBase.OnBindToDataRow()
            ' Reassigning the WithEvents field moves the ListChanged handler to the newly bound
            ' table's view. With no row it becomes Nothing, and Save clicks then do nothing.
            mdataview = DefaultView()
        End Sub

        Private Sub ListChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles mdataview.ListChanged
            ' HasChanges covers the whole DataSet, so pending edits in other tables also keep Save
            ' enabled.
            SetSaveEnable(mdataview.Table.DataSet.HasChanges)
        End Sub

        Private Sub SetSaveEnable(ByVal NewEnable As Boolean)

            If mSaveButton IsNot Nothing Then mSaveButton.Enabled = NewEnable

        End Sub

        Protected Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mNewButton.Click
            OnNewButton_Click()
            ' After a new item, Save is off, and Delete and Copy follow whether the combo now has
            ' a selection.
            SetButtonEnables()


        End Sub
        Protected Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mDeleteButton.Click
            ' Only OK runs the delete; Cancel or closing the box leaves everything as it was.
            If MsgBox("You will not be able to undo this Delete Operation", MsgBoxStyle.OkCancel, "Confirm Delete") = MsgBoxResult.Ok Then
                OnDeleteButton_Click()
                ' Setting SelectedIndex raises SelectedIndexChanged, so the first remaining item,
                ' or none, becomes the current one.
                If cbo.Items.Count > 0 Then
                    cbo.SelectedIndex = 0
                Else
                    cbo.SelectedIndex = -1
                End If
            End If
        End Sub
    End Class

End Class
