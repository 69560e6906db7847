' Binds the selected vehicle's gear tires to a grid in which each column is mapped to a tire
' property. Cells are checked by an ordered list of column validators, and the grid as a whole
' reports a load-sum error and a flag error. When the MirrorTireEdits binding is on, an edit to a
' tire is also written to the tire at the opposite X and the same Y. The constructor creates the
' main-gear load binding and the evaluation point grid as children. Every edit ends with
' GearTireEdited on the vehicle, then a rebind where rows change, then NotifyInterestedParties.
Imports pcCore.Units
Imports SMS04AddIn.ORMapping

Friend Class TireLoads
    Inherits VehiclesGridBase


    ''' <summary>
    ''' Column names in the form's grid. ShapeRatio is Friend so that other types in the assembly
    ''' can refer to the aspect ratio column.
    ''' </summary>
    Const TireNumber = "TireNumber"
    Const X = "X"
    Const Y = "Y"
    Const PercentLoad = "PercentOfLoad"
    Const TirePressure = "Pressure"
    Const ContactArea = "ContactArea"
    Const ShapeType = "ShapeType"
    Friend Const ShapeRatio = "AspectRatio"
    Const UseInStress = "UseForStress"
    Const UseInEswl = "UseForESWL"
    Const UseInAcn = "UseForACN"
    Const UseInPcr = "UseForPCR"
    Const UseInLed = "UseForLED"
    Const UseInBeta = "UseForBeta"
    Const IsNoseGearTire = "NoseGear"
    ''' <summary>
    ''' The validators are checked in the order they are added, and the first non-empty error is the
    ''' one a cell shows.
    ''' </summary>
    Private ReadOnly ColumnValidators As IList(Of IValidateGridColumn(Of IGearTire, IVehicle))

    Private _IsMirroredHelper As MirrorTireEdits

    ''' <summary>
    ''' This field shadows the base class's grid field so that it can be declared WithEvents; the
    ''' constructor sets it to the same grid the base class receives.
    ''' </summary>
    Private Shadows WithEvents ctl As DataGridView

    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController,
                   ByVal Form As EditVehiclesForm,
                   ByVal parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(Controller, Form.grdTireLoad2, Form.pbAddTireInfo, "manage tire loads",
                   parent, Form.cmdAddTire, Nothing, Nothing,
                   Form.cmdDeleteTire, Nothing, Nothing)

        ctl = Form.grdTireLoad2
        Controller.AddBinding(New PercentLoadOnMainGear(Controller,
                                                         Form.txtLoadOnMainGear, Me))
        Controller.AddBinding(New EvaluationPoints(Controller, Form, Me))


        ' This is looked up once. Its BoolValue is read every time a cell is validated, to decide
        ' whether edits are mirrored.
        _IsMirroredHelper = Controller.GetBinding(Of MirrorTireEdits)()

        ctl.Columns(TireNumber).DataPropertyName = TireNumber
        ctl.Columns(X).DataPropertyName = "uX"
        ctl.Columns(Y).DataPropertyName = "uY"
        ctl.Columns(PercentLoad).DataPropertyName = "PercentLoad"
        ctl.Columns(TirePressure).DataPropertyName = "uPressureForTire"
        ctl.Columns(ContactArea).DataPropertyName = "uContactAreaForTire"

        AddHandler ctl.CellParsing, AddressOf Me.CellParsing

        ' The combo column stores the integer key (0 for Ellipse, 1 for Rectangle) and shows the
        ' text. The mirroring code in OnCellValidating maps these same two texts back to their
        ' keys.
        Dim ShapeDictionary = New DataTable("ShapeTypes")
        ShapeDictionary.Columns.Add("Key", GetType(Integer))
        ShapeDictionary.Columns.Add("Value", GetType(String))
        ShapeDictionary.Rows.Add(0, "Ellipse")
        ShapeDictionary.Rows.Add(1, "Rectangle")
        With CType(ctl.Columns(ShapeType), DataGridViewComboBoxColumn)
            .DataSource = ShapeDictionary
            .ValueMember = "Key"
            .DisplayMember = "Value"
            .DataPropertyName = ShapeType
        End With


        ctl.Columns(ShapeRatio).DataPropertyName = "ShapeRatioForTire"
        ctl.Columns(UseInStress).DataPropertyName = "UseInStress"
        ctl.Columns(UseInEswl).DataPropertyName = "UseInEswl"
        ctl.Columns(UseInAcn).DataPropertyName = "UseInAcn"
        ctl.Columns(UseInPcr).DataPropertyName = "UseInPcr"
        ctl.Columns(UseInLed).DataPropertyName = "UseInLed"
        ctl.Columns(UseInBeta).DataPropertyName = "UseInBeta"
        ctl.Columns(IsNoseGearTire).DataPropertyName = "IsNoseGearTire"

        ctl.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ctl.AutoGenerateColumns = False

        ' Order matters: percent load, pressure, contact area and then shape ratio are checked in
        ' turn for each cell.
        ColumnValidators = New List(Of IValidateGridColumn(Of IGearTire, IVehicle))
        ColumnValidators.Add(New PositiveDoubleValidator(Of IGearTire, IVehicle)(TireLoads.PercentLoad, "Percent load", False))
        ColumnValidators.Add(New PositiveDoubleValidator(Of IGearTire, IVehicle)(TirePressure, "Tire pressure", False))
        ColumnValidators.Add(New PositiveDoubleValidator(Of IGearTire, IVehicle)(ContactArea, "Contact area", False))
        ColumnValidators.Add(New ShapeRatioColumnValidator())


    End Sub

    Private Function CellError(Cell As DataGridViewCell,
                               Tire As IGearTire) As String
        Dim Result = ""
        Dim Vehicle = controller.SelectedVehicle
        For Each aValidator In ColumnValidators
            If aValidator.AppliesTo(Cell, Vehicle, Tire) Then
                Result = aValidator.ValidationError(Cell, Vehicle, Tire)
                If Result <> "" Then Exit For
            End If
        Next
        Return Result
    End Function

    Private Sub ValidateAllCells()
        ' Every cell of every tire row is given a fresh ErrorText, so errors that no longer apply
        ' are cleared as well.
        For Each row As DataGridViewRow In ctl.Rows
            If TypeOf row.DataBoundItem Is IGearTire Then
                For Each cell As DataGridViewCell In row.Cells
                    cell.ErrorText = CellError(cell, CType(row.DataBoundItem, IGearTire))
                Next
            End If
        Next
    End Sub

    Private Sub RebindToData()
        If controller.SelectedVehicle Is Nothing Then ctl.DataSource = Nothing : Exit Sub
        ' Tires are listed in TireNumber order in a new list on every rebind. The new rows have no
        ' error text, so validation must run again right after binding.
        ctl.DataSource = New BindingListEx(Of IGearTire)(controller.SelectedVehicle.GearTireList.OrderBy(Function(t) t.TireNumber).ToList())
        ValidateAllCells()
    End Sub

    Private Sub UpdateHeaderUnits()
        Dim lengthUnits = CType(controller.DataContext, IDataContext).UnitsText.Thickness
        ctl.Columns(X).HeaderText = String.Format("X ({0})", lengthUnits)
        ctl.Columns(Y).HeaderText = String.Format("Y ({0})", lengthUnits)
        ' Pressure uses the Modulus unit text and area uses the Area unit text, so all four
        ' headers follow the current unit system.
        ctl.Columns(TirePressure).HeaderText = String.Format("Contact pressure ({0})", CType(controller.DataContext, IDataContext).UnitsText.Modulus)
        ctl.Columns(ContactArea).HeaderText = String.Format("Calculated contact area ({0})", CType(controller.DataContext, IDataContext).UnitsText.Area)
    End Sub

    Protected Overrides Sub OnNotificationOfChange(ItemChanged As SMS04AddIn.UI.BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        RebindToData()
        UpdateHeaderUnits()
    End Sub

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()
        ctl.Columns(TireNumber).ReadOnly = True
        ' The nose gear column is shown only for aircraft. With no vehicle selected it is hidden.
        ctl.Columns(IsNoseGearTire).Visible = controller.SelectedVehicle IsNot Nothing AndAlso controller.SelectedVehicle.IsAircraft
    End Sub

    Private Sub tiresChanged()
        If controller.SelectedVehicle IsNot Nothing Then
            controller.SelectedVehicle.GearTireEdited()
        End If
    End Sub

    Protected Overrides Function CreateInfo() As String
        Return "Vehicles are limited to no more than 100 tires"
    End Function

    Protected Overrides Function AllowDelete() As Boolean
        ' Deletion needs more than one row, so a vehicle always keeps at least one tire.
        Return MyBase.AllowDelete() AndAlso ctl.Rows.Count > 1
    End Function

    Protected Overrides Sub OnDeleteClick()
        CType(ctl.SelectedRows(0).DataBoundItem, IGearTire).DeleteTire()
        tiresChanged()
        RebindToData()
        NotifyInterestedParties()
    End Sub

    Protected Overrides Sub OnCellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)
        MyBase.OnCellValidating(sender, e)
        ' This runs before the edited value reaches the tire itself, and the mirror tire is
        ' updated from the text the user typed.
        Dim item = ctl.Rows(e.RowIndex).Cells(e.ColumnIndex).OwningRow.DataBoundItem
        If TypeOf item Is IGearTire Then
            Dim tire = CType(item, IGearTire)
            ' A tire at X = 0 is skipped because it has no separate mirror. The match compares
            ' exact metric values. For example, an edit to the tire at X = 1.2, Y = 3 is copied to
            ' the tire at X = -1.2, Y = 3, if such a tire exists.
            If _IsMirroredHelper.BoolValue And Not (CType(tire.X, Measurement(Of SMS04.pcLengthUnits, Length)).MetricValue = 0) Then
                Dim mirrorTire = controller.SelectedVehicle.GearTireList.FirstOrDefault(
                    Function(t) -CType(t.X, Measurement(Of SMS04.pcLengthUnits, Length)).MetricValue = CType(tire.X, Measurement(Of SMS04.pcLengthUnits, Length)).MetricValue And
                                CType(t.Y, Measurement(Of SMS04.pcLengthUnits, Length)).MetricValue = CType(tire.Y, Measurement(Of SMS04.pcLengthUnits, Length)).MetricValue)
                If mirrorTire IsNot Nothing Then
                    Dim cell = ctl(e.ColumnIndex, e.RowIndex)
                    Dim column = ctl.Columns(e.ColumnIndex)
                    Dim valueType = column.ValueType
                    ' Only data-bound columns can be copied, because the property to set on the
                    ' mirror is found by the column's property name.
                    If column.DataPropertyName <> "" Then
                        Dim prop = mirrorTire.GetType().GetProperty(column.DataPropertyName)
                        If prop.CanWrite Then
                            Try
                                Dim newValue As Object = e.FormattedValue
                                If column.DataPropertyName = "uX" Then
                                    Dim parsedX As Double = 0
                                    ' X is negated for the mirror, so typing 1.5 writes -1.5. Text
                                    ' that does not parse as a number is passed on unchanged.
                                    If Double.TryParse(e.FormattedValue.ToString(), parsedX) Then
                                        newValue = -parsedX
                                    End If
                                ElseIf column.DataPropertyName = ShapeType Then
                                    ' The combo's display text is turned back into its stored key
                                    ' before it is written.
                                    If e.FormattedValue.ToString() = "Rectangle" Then
                                        newValue = 1
                                    ElseIf e.FormattedValue.ToString() = "Ellipse" Then
                                        newValue = 0
                                    End If
                                ElseIf column.DataPropertyName = TireNumber Then
                                    ' Tire numbers are never copied to the mirror.
                                    Return
                                End If
                                ' The value is converted to the column's ValueType, or to the
                                ' property's own type if the column has none. An exception from
                                ' the conversion or the setter is caught, so the user's own edit
                                ' still goes ahead.
                                prop.SetValue(mirrorTire, Convert.ChangeType(newValue, If(valueType, prop.PropertyType)))
                                ctl.Refresh()
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs)
    End Sub

    Protected Overrides Sub OnCellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        ' ctl stays Nothing until the constructor assigns it, so a value change raised before then
        ' is ignored.
        If ctl IsNot Nothing AndAlso controller.SelectedVehicle IsNot Nothing Then
            Dim cell = ctl.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Dim item = cell.OwningRow.DataBoundItem
            If TypeOf item Is IGearTire Then
                Dim tire = CType(item, IGearTire)
                ' Only the changed cell is revalidated here. A full rebind and validation happen
                ' on add, delete and change notifications.
                cell.ErrorText = CellError(cell, tire)
            End If
            tiresChanged()
            NotifyInterestedParties()
        End If
    End Sub

    Protected Overrides Sub OnCurrentCellDirtyStateChanged(sender As Object, e As EventArgs)
        MyBase.OnCurrentCellDirtyStateChanged(sender, e)
        Dim grid = CType(sender, DataGridView)
        ' A checkbox edit is committed right away, so the flag reaches the tire and
        ' CellValueChanged fires on the click instead of when the cell loses focus.
        If TypeOf grid.CurrentCell Is DataGridViewCheckBoxCell Then
            grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Public Overrides ReadOnly Property ErrorText As String
        Get
            Dim Result As String
            ' Errors are reported in priority order: the load sum first, then the calculation
            ' flags, then the base class error. Only one message is shown at a time.
            If Not controller.TireLoadsSumTo100() Then
                Result = "Tire loads must sum to 100%."
            ElseIf Not controller.FlagsAreSetCorrectly() Then
                Dim Message = "Each calculation flag must be set for at least one tire."
                ' The nose gear sentence is added for aircraft whenever the flag check fails,
                ' whether or not a nose gear tire actually exists.
                If controller.SelectedVehicle.IsAircraft Then
                    Message &= " Aircraft must have at least one nose gear."
                End If
                Result = Message
            Else
                Result = MyBase.ErrorText
            End If
            Return Result
        End Get
    End Property

    Protected Overrides Async Function OnCreateClickAsync() As Task
        Await Task.CompletedTask
        Dim newX As Double
        Dim newY As Double
        Dim isNoseGear As Boolean
        Dim addMirror As Boolean
        ' The third argument is True only when there are fewer than 99 rows. At 98 rows, adding a
        ' tire and its mirror gives 100, which is the limit stated in CreateInfo.
        If EditVehicles_AddTire.GetNewTire(controller.SelectedVehicle.IsAircraft, CType(controller.DataContext, IDataContext).UnitsText.Thickness, ctl.Rows.Count < 99, newX, newY, isNoseGear, addMirror) Then
            controller.SelectedVehicle.AddTire(newX, newY, isNoseGear)
            If addMirror Then
                ' The mirror tire gets the negated X, the same Y and the same nose gear setting,
                ' which matches the pairing rule used when edits are mirrored.
                controller.SelectedVehicle.AddTire(-newX, newY, isNoseGear)
            End If
            tiresChanged()
            RebindToData()
            NotifyInterestedParties()
        End If
    End Function

End Class
