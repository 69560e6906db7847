' Backs a vehicle editing form. The controller keeps one selected vehicle, taken from the data
' context's vehicle collection. Before the selection moves on, it stores any edited vehicle in a
' dictionary keyed by unique ID. On save it writes each stored vehicle back as custom or standard,
' based on its current and initial custom state and on the user's right and wish to edit standard
' vehicles. It also builds scatter-graph tables of tire positions and evaluation points, runs
' validation checks on the selected vehicle, and supplies unit and dataset access for reports.
Imports System.Windows.Forms
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI
Imports SMS04.ApplicationAddIns
Imports SMS04.DW.User
Imports SMS04.Graphs
Imports System.Linq


Namespace EditVehicles
    Public Class EditVehiclesController
#Region "CTOR"

        Inherits pcFormControllerBase(Of SMS04AddIn.ORMapping.IDataContext)
        Implements SMS04AddIn.UI.IOpenExcelReportData

        ''' <summary>
        ''' Selects the first listed vehicle, if there is one, and records once whether the user may
        ''' edit standard vehicles; the permission properties read that stored value from then on.
        ''' </summary>
        Friend Sub New()

            Dim x As ListItemMembers

            x = Me.VehicleNames

            ' Going through the property loads the vehicle from the data context. The field is
            ' still Nothing here, so no dirty capture happens.
            If x.Count > 0 Then Me.SelectedVehicleUID = x(0).UniqueID

            Me._mUserCanEditStandardVehicles = Me.DataContext.Vehicles.UserCanEditStandardVehicles

        End Sub

#End Region


#Region "Private Properties"


#Region "Standard Vehicles"

        ''' <summary>
        ''' Assigned only in the constructor.
        ''' </summary>
        Private _mUserCanEditStandardVehicles As Boolean
        Private ReadOnly Property mUserCanEditStandardVehicles As Boolean
            Get
                Return _mUserCanEditStandardVehicles
            End Get
        End Property

        Private mUserWantsToEditStandardVehicles As Boolean = False
        ''' <summary>
        ''' Set when a vehicle that started as standard is deleted, so the standard list is
        ''' rewritten at save even if no dirty vehicle is standard.
        ''' </summary>
        Private mStandardVehiclesHaveBeenDeleted As Boolean = False
        ''' <summary>
        ''' Edited vehicles keyed by UniqueID, filled when the selection leaves a dirty vehicle and
        ''' again at save; entries are removed on delete or revert so save does not write them back.
        ''' </summary>
        Private mDirtyVehicles As New Dictionary(Of String, IVehicle)

#End Region

        ''' <summary>
        ''' When True at save time, the selected vehicle's changes are reverted instead of being
        ''' queued.
        ''' </summary>
        Friend RevertChanges As Boolean = False
        Private mSelectedVehicle As IVehicle = Nothing

#End Region

#Region "Friend Properties"

#Region "Standard Vehicles"

        Friend ReadOnly Property UserCanEditStandardVehicles As Boolean
            Get
                Return Me.mUserCanEditStandardVehicles
            End Get
        End Property


        Friend Property UserWantsToEditStandardVehicles As Boolean
            Get
                Return Me.mUserWantsToEditStandardVehicles
            End Get
            Set(ByVal value As Boolean)

                Me.mUserWantsToEditStandardVehicles = value

            End Set
        End Property

        Friend ReadOnly Property ThereAreChangesToStandardVehicles As Boolean
            Get
                Return (Me.mStandardVehiclesHaveBeenDeleted OrElse thereAreChangedStandardVehicles())
            End Get
        End Property

        ''' <summary>
        ''' Only vehicles that were custom at the start and are still custom are ignored. Example: a
        ''' dirty vehicle that started custom and now has IsCustom False returns True.
        ''' </summary>
        Private Function thereAreChangedStandardVehicles() As Boolean

            Dim x As IVehicle

            For Each x In Me.mDirtyVehicles.Values
                If x.InitialCustomState = False Then Return True
                If x.IsCustom = False Then Return True
            Next

            Return False

        End Function

#End Region

        Friend ReadOnly Property SelectedVehicle As IVehicle
            Get
                Return Me.mSelectedVehicle
            End Get
        End Property

        ''' <summary>
        ''' Every selection change goes through this setter, so a dirty vehicle being left is queued
        ''' before the field is replaced.
        ''' </summary>
        Friend Property SelectedVehicleUID As String
            Set(value As String)

                'All right. The list has moved to a new value. Hang on to this one if it's dirty...
                If (Not (Me.mSelectedVehicle Is Nothing)) AndAlso (Me.mSelectedVehicle.UniqueID <> value) Then
                    ' A vehicle is queued once; a second departure from it keeps the existing
                    ' entry.
                    If Me.mSelectedVehicle.IsDirty AndAlso (Not Me.mDirtyVehicles.ContainsKey(Me.mSelectedVehicle.UniqueID)) Then
                        Me.mDirtyVehicles.Add(Me.mSelectedVehicle.UniqueID, Me.mSelectedVehicle)
                    End If
                End If

                ' An empty value means "first listed vehicle, or none when the list is empty". In
                ' VB, Nothing compares equal to "", so it takes this branch too.
                Select Case value

                    Case ""
                        Me.mSelectedVehicle = Nothing
                        If Me.VehicleNames.Count > 0 Then
                            Me.mSelectedVehicle = Me.DataContext.Vehicles.Item(Me.VehicleNames(0).UniqueID)
                        Else
                            Me.mSelectedVehicle = Nothing
                        End If

                    Case Else
                        ' Any other value is looked up directly in the vehicle collection.
                        Me.mSelectedVehicle = Me.DataContext.Vehicles.Item(value)

                End Select

            End Set

            Get

                ' The getter returns "" rather than Nothing when nothing is selected.
                If Me.mSelectedVehicle Is Nothing Then
                    Return ""

                Else
                    Return Me.mSelectedVehicle.UniqueID

                End If

            End Get
        End Property


#End Region

#Region "Friend Subs"

        ''' <summary>
        ''' Requires a selected vehicle; the new name sits on the vehicle until it is saved.
        ''' </summary>
        Friend Sub RenameSelectedVehicle(ByVal NewName As String)

            Me.SelectedVehicle.Name = NewName

        End Sub

        ''' <summary>
        ''' Deletes the selected vehicle from the collection, then reselects the first remaining
        ''' vehicle.
        ''' </summary>
        Friend Sub DeleteSelectedVehicle()

            Dim sUID As String

            If (Not (Me.SelectedVehicle Is Nothing)) Then
                sUID = Me.SelectedVehicleUID
                ' InitialCustomState False means the vehicle began as standard, so its removal
                ' must reach the standard vehicle list at save.
                If Me.SelectedVehicle.InitialCustomState = False Then
                    'The vehicle list will have to be updated for this one...
                    Me.mStandardVehiclesHaveBeenDeleted = True
                End If
                Me.DataContext.Vehicles.Delete(sUID)
                ' Clearing the field first stops the setter below from queuing the vehicle that
                ' was just deleted.
                Me.mSelectedVehicle = Nothing
                ' Nothing falls into the setter's "" case, which picks the first remaining
                ' vehicle.
                Me.SelectedVehicleUID = Nothing
                ' Dropping the queued entry keeps save from updating a vehicle that no longer
                ' exists.
                If Me.mDirtyVehicles.ContainsKey(sUID) Then Me.mDirtyVehicles.Remove(sUID)

            Else
                ' With no selection, this just tries to select the first vehicle.
                Me.SelectedVehicleUID = ""

            End If

        End Sub

        ''' <summary>
        ''' Creates, names and adds a vehicle and makes it the selection. Assigning the selection
        ''' queues the previous vehicle if it was dirty.
        ''' </summary>
        Friend Sub AddNewVehicle(ByVal Name As String, ByVal IsAircraft As Boolean)

            Dim aVehicle As IVehicle

            aVehicle = Me.DataContext.Vehicles.Create(True)

            With aVehicle
                .Name = Name
                .IsAircraft = IsAircraft

                ' Aircraft start with surface and base thickness numbers "1"/"1", other vehicles
                ' with "3"/"2".
                If IsAircraft = True Then
                    .SurfaceThicknessNumber = "1"
                    .BaseThicknessNumber = "1"
                Else
                    .SurfaceThicknessNumber = "3"
                    .BaseThicknessNumber = "2"
                End If

            End With

            Me.DataContext.Vehicles.Add(aVehicle)
            Me.SelectedVehicleUID = aVehicle.UniqueID

        End Sub

        ''' <summary>
        ''' Requires a selected vehicle; the copy is added to the collection and becomes the new
        ''' selection.
        ''' </summary>
        Friend Sub CopySelectedVehicle()
            Dim v As IVehicle

            v = Me.DataContext.Vehicles.Copy(Me.SelectedVehicle)
            Me.DataContext.Vehicles.Add(v)
            Me.SelectedVehicleUID = v.UniqueID
        End Sub

        ''' <summary>
        ''' Returns Nothing without a selection. Otherwise it returns two scatter datasets that
        ''' share one pair of axes, so tires and evaluation points plot in the same frame. The tire
        ''' set is always added, with an empty table if none comes back; the evaluation point set is
        ''' added only when its table is not Nothing.
        ''' </summary>
        Friend ReadOnly Property TireAndEvaluationPointGraph As IDescribeGraphDataSets
            Get
                Dim g As IDescribeGraphDataSets

                Dim x As IDescribeAGraphAxis
                Dim y As IDescribeAGraphAxis
                Dim f As IDescribeAGraphFormat
                Dim t As DataTable
                Dim s As IDescribeAGraphDataSet

                ' With no vehicle there is no graph.
                If Me.SelectedVehicle Is Nothing Then Return Nothing
                g = New DefIDescribeGraphDataSets("", Nothing)

                ' Both formats below use these same axis objects, so changing a range here changes
                ' both datasets.
                x = New DefIDescribeAGraphAxis(True, 100, "Inches", "", -100, 100, -1, "xCoordinate", -1, "")
                y = New DefIDescribeAGraphAxis(True, 100, "Inches", "", -50, 300, -1, "yCoordinate", -1, "")

                f = New DefIDescribeAGraphFormat("", "Scatter (X-Y) Chart", x, y)
                f.SetColor = Drawing.Color.DarkGreen
                f.Icon = IDescribeAGraphFormat.IconType.Star
                t = Me.uTireLoadsToPlot
                s = If((t Is Nothing), New DefIDescribeAGraphDataSet("ModelData", f, New DataTable), New DefIDescribeAGraphDataSet("ModelData", f, t))
                g.DataSets.Add(s)

                f = New DefIDescribeAGraphFormat("", "Scatter (X-Y) Chart", x, y)
                f.SetColor = Drawing.Color.Bisque
                f.Icon = IDescribeAGraphFormat.IconType.Star
                t = Me.uVehicleEvaluationPoints

                If t Is Nothing Then
                    s = New DefIDescribeAGraphDataSet("ModelData2", f, New DataTable)
                Else
                    s = New DefIDescribeAGraphDataSet("ModelData2", f, t)
                    g.DataSets.Add(s)
                End If

                Return g

            End Get
        End Property

        ''' <summary>
        ''' Builds a fresh table of the selected vehicle's tires. Clone copies only the schema, not
        ''' the rows. The columns are reordered so the positional values in Rows.Add land in the
        ''' right columns.
        ''' </summary>
        Private ReadOnly Property uTireLoadsToPlot As DataTable
            Get
                Dim dt As DataTable
                Dim ic As DataColumnCollection
                ' Passes the contact area through when English units are selected; otherwise it
                ' converts from square millimeters to square inches.
                Dim ImperialOffTheTire = Function(IsEnglish As Boolean, Tire As IGearTire) If(IsEnglish, Tire.uContactAreaForTire, SMS04.Main.Measurements.Area.Convert(SMS04.pcAreaUnits.SquareMillimeter, SMS04.pcAreaUnits.SquareInch, Tire.uContactAreaForTire))

                'All right. Use a clone of the table. It will save a litte time and have the proper columns.
                dt = Me.SelectedVehicle.GearTires.ToTable.Clone
                ic = dt.Columns

                'Order the columns.
                ic("Number").SetOrdinal(0)
                ' These ordinals must match the argument order of the Rows.Add call below;
                ' changing one without the other misaligns every row.
                ic("xCoordinate").SetOrdinal(1)
                ic("yCoordinate").SetOrdinal(2)
                ic("PercentOfLoad").SetOrdinal(3)
                ic("Pressure").SetOrdinal(4)
                ic("ContactArea").SetOrdinal(5)
                ic("ShapeType").SetOrdinal(6)
                ic("Shape").SetOrdinal(7)
                ic("UseForStress").SetOrdinal(8)
                ic("UseForEswl").SetOrdinal(9)
                ic("UseForPcr").SetOrdinal(10)
                ic("UseForAcn").SetOrdinal(11)
                ic("UseForLed").SetOrdinal(12)
                ic("UseForBeta").SetOrdinal(13)
                ic("NoseGearTire").SetOrdinal(14)

                For Each t As IGearTire In Me.SelectedVehicle.GearTireList
                    ' Contact area and shape ratio are clamped at zero, so a value of -5 plots as
                    ' 0.
                    dt.Rows.Add(t.TireNumber, t.uX, t.uY, t.PercentLoad, t.uPressureForTire, Math.Max(ImperialOffTheTire(Me.DataContext.EnglishUnitsSelected, t), 0), t.ShapeType, Math.Max(t.ShapeRatioForTire, 0), t.UseInStress, t.UseInEswl, t.UseInPcr, t.UseInAcn, t.UseInLed, t.UseInBeta, t.IsNoseGearTire)
                Next

                Return dt

            End Get
        End Property

        ''' <summary>
        ''' Same approach for evaluation points. Only x and y are placed first and filled; Rows.Add
        ''' leaves any other cloned columns at their defaults.
        ''' </summary>
        Private ReadOnly Property uVehicleEvaluationPoints As DataTable
            Get
                Dim dt As DataTable
                Dim ic As DataColumnCollection


                'All right. Use a clone of the table. It will save a litte time and have the proper columns.
                dt = Me.SelectedVehicle.EvaluationPoints.ToTable.Clone
                ic = dt.Columns

                'Order the columns.
                ic("xCoordinate").SetOrdinal(0)
                ic("yCoordinate").SetOrdinal(1)

                For Each t As IAmAnEvaluationPoint In Me.SelectedVehicle.EvaluationPointList
                    dt.Rows.Add(t.uX, t.uY)
                Next

                Return dt

            End Get
        End Property

        Friend Property DisplayTireNumbersFlag As Boolean = False

        Friend Property DisplayEvaluationPointsFlag As Boolean = False

        ''' <summary>
        ''' Defaults to the first key in CalculationFlags.
        ''' </summary>
        Friend TireSelectorFlag As String = "UseForStress"

        ''' <summary>
        ''' Sums PercentOfLoad over nose gear rows that are not deleted or detached, and returns the
        ''' rest of 100. Example: two nose tires at 5 each give 90.
        ''' </summary>
        Friend ReadOnly Property PercentLoadOnMainGear As Double
            Get
                Dim NoseLoad As Double = 0

                For Each r As DataRowView In Me.SelectedVehicle.GearTires
                    If Not (r.Row.RowState = DataRowState.Deleted) And Not (r.Row.RowState = DataRowState.Detached) AndAlso CBool(r("NoseGearTire")) Then
                        NoseLoad += CDbl(r("PercentOfLoad"))
                    End If
                Next

                Return 100 - NoseLoad
            End Get
        End Property

        ''' <summary>
        ''' Hands the selected vehicle to the collection, which recomputes its evaluation points.
        ''' </summary>
        Public Sub CalculateEvaluationPoints()

            'Force the calculation of the evaluation points.

            Me.DataContext.Vehicles.CalculateEvaluationPoints(Me.SelectedVehicle)

        End Sub
#End Region

#Region "Overrides"
        ''' <summary>
        ''' Custom vehicles are always editable. Standard ones are editable only when the user both
        ''' may and wants to edit them.
        ''' </summary>
        Public Overrides ReadOnly Property AllowChanges As Boolean
            Get
                'Allow changes if the vehicle is user defined or the user has
                'the right to modify a static vehicle and wants to modify it.
                If Me.SelectedVehicle Is Nothing Then
                    Return False
                Else
                    Return (Me.SelectedVehicle.IsCustom Or (UserCanEditStandardVehicles AndAlso UserWantsToEditStandardVehicles))
                End If
            End Get
        End Property

        ''' <summary>
        ''' Runs the base save first, then either reverts the selected vehicle or queues it if
        ''' dirty. Each queued vehicle is then written according to its state, and finally the
        ''' standard list is rewritten once when needed.
        ''' </summary>
        Public Overrides Sub SavePendingChanges()
            Dim SelectedUID As String

            MyBase.SavePendingChanges()

            If Me.RevertChanges = True AndAlso Not (Me.mSelectedVehicle Is Nothing) Then

                ' The UID is kept so the queued entry can be removed after the field is cleared.
                SelectedUID = Me.mSelectedVehicle.UniqueID
                Me.mSelectedVehicle = Nothing

                Me.DataContext.Vehicles.RevertChanges(SelectedUID)

                If Me.mDirtyVehicles.ContainsKey(SelectedUID) Then Me.mDirtyVehicles.Remove(SelectedUID)

            Else
                'All right pending changes are not reverted. If the current vehicle's IsCustom property
                'has been changed but it isn't in the dirty vehicles list, add it to the dirty vehicles list.

                If (Not (Me.mSelectedVehicle Is Nothing)) AndAlso
                    Me.mSelectedVehicle.IsDirty AndAlso
                            Not (Me.mDirtyVehicles.ContainsKey(Me.mSelectedVehicle.UniqueID)) Then

                    ' The setter queues a vehicle only when the selection moves, so the vehicle
                    ' still selected is caught here.
                    Me.mDirtyVehicles.Add(Me.mSelectedVehicle.UniqueID, Me.mSelectedVehicle)
                End If

            End If

            'All right, call these three:
            '1. Save changes to custom vehicles...
            '2. Move any vehicles moved from standard to custom...
            '3. Move any vehicles moved from custom to standard...

            Dim v As IVehicle

            ' Now custom and started standard (with permission and wish): move to custom. Now
            ' custom otherwise: update it as user defined. Now standard and started custom (with
            ' permission and wish): move to standard. Started and still standard: nothing here;
            ' UpdateStandardVehicles below covers it.
            For Each v In Me.mDirtyVehicles.Values
                If v.IsCustom Then
                    'The vehicle is now custom...
                    If v.InitialCustomState = False And Me.UserCanEditStandardVehicles And Me.UserWantsToEditStandardVehicles Then
                        'Create and update (can't be anything were the user can't want to edit a standard vehicle if the use
                        'can't edit a standard vehicle.
                        Me.DataContext.Vehicles.MoveStandardVehicleToCustom(v)

                    Else
                        'All right. This ought to update the properties of a custom vehicle...
                        Me.DataContext.Vehicles.UpdateUserDefinedVehicle(v)

                    End If

                ElseIf v.InitialCustomState And Me.UserCanEditStandardVehicles And Me.UserWantsToEditStandardVehicles Then
                    ' Without permission and wish, a vehicle switched from custom to standard is
                    ' not written here.
                    Me.DataContext.Vehicles.MoveCustomVehicleToStandard(v)

                End If

            Next

            'All right. Customers might not want do, but some standard vehicles have changed or been deleted...
            If Me.UserCanEditStandardVehicles AndAlso Me.UserWantsToEditStandardVehicles Then
                ' One bulk update covers both deletions and edited standard vehicles.
                If Me.mStandardVehiclesHaveBeenDeleted OrElse thereAreChangedStandardVehicles() Then
                    Me.DataContext.Vehicles.UpdateStandardVehicles()
                End If
            End If

        End Sub
#End Region

#Region "Lists"
        ''' <summary>
        ''' Thickness lists come from the static library, not from the data context.
        ''' </summary>
        Public ReadOnly Property BaseThicknessTypes As ListItemMembers
            Get
                Return pcToolsCore.StaticLibraryTypes.pcStaticLibrary.Types.BaseThicknessNumbers.Names
            End Get
        End Property

        Public ReadOnly Property SurfaceThicknessTypes As ListItemMembers
            Get
                Return pcToolsCore.StaticLibraryTypes.pcStaticLibrary.Types.SurfaceThicknessNumbers.Names
            End Get
        End Property

        Public ReadOnly Property VehicleNames As SMS04.ApplicationAddIns.ListItemMembers
            Get
                Return Me.DataContext.Vehicles.All
            End Get
        End Property

        ''' <summary>
        ''' Keys are the column names used in the tire plot table, and values are the labels shown;
        ''' TireSelectorFlag holds one of these keys.
        ''' </summary>
        Friend ReadOnly Property CalculationFlags As ListItemMembers
            Get
                Return New ListItemMembers From
                    {
                    {"UseForStress", "PCC"},
                    {"UseForEswl", "ESWL"},
                    {"UseForAcn", "ACN"},
                    {"UseForPcr", "PCR"},
                    {"UseForLed", "LED"},
                    {"UseForBeta", "BETA"},
                    {"NoseGearTire", "NoseGear"}
                    }
            End Get
        End Property
#End Region

#Region "Units"
        ''' <summary>
        ''' After the base handles the unit change, the vehicle selection binding, if present, is
        ''' rebound so displayed values follow the new units.
        ''' </summary>
        Protected Overrides Sub OnUnitSystemChange(ByVal NewSystemIsEnglish As Boolean)
            Dim bd As VehicleSelection

            MyBase.OnUnitSystemChange(NewSystemIsEnglish)

            bd = Me.GetBinding(Of VehicleSelection)()
            If (Not (bd Is Nothing)) Then bd.Rebind()
        End Sub

        Private ReadOnly Property IOpenExcelReportData_EnglishUnitsSelected As Boolean Implements SMS04AddIn.UI.IOpenExcelReportData.EnglishUnitsSelected
            Get
                Return Me.DataContext.EnglishUnitsSelected
            End Get
        End Property

        ''' <summary>
        ''' Returns "mm" for metric and "in." for English units.
        ''' </summary>
        ReadOnly Property ThicknessText As String Implements SMS04AddIn.UI.IOpenExcelReportData.ThicknessText
            Get
                If Me.DataContext.EnglishUnitsSelected = False Then
                    Return "mm"
                End If

                Return "in."
            End Get
        End Property
#End Region

#Region "Validation Checks"

        ''' <summary>
        ''' Compares points by their English values as exact doubles through Tuple equality. Two
        ''' points at (10, 20) return False, while values that differ only in the last digit count
        ''' as distinct. Returns True when nothing is selected.
        ''' </summary>
        Friend Function EvaluationPointsDistinct() As Boolean

            Dim s As HashSet(Of Tuple(Of Double, Double))
            Dim i As Tuple(Of Double, Double)
            Dim e As IAmAnEvaluationPoint

            If Me.SelectedVehicle Is Nothing Then Return True

            s = New HashSet(Of Tuple(Of Double, Double))

            For Each e In Me.SelectedVehicle.EvaluationPointList
                i = New Tuple(Of Double, Double)(e.X.EnglishValue, e.Y.EnglishValue)
                If s.Contains(i) Then Return False
                s.Add(i)

            Next

            Return True

        End Function

        ''' <summary>
        ''' Rounds the sum to one decimal before comparing. Three tires at 33.33 sum to 99.99, which
        ''' rounds to 100 and passes; a sum of 99.94 rounds to 99.9 and fails.
        ''' </summary>
        Friend Function TireLoadsSumTo100() As Boolean

            Dim v As Double
            Dim t As IGearTire

            If Me.SelectedVehicle Is Nothing Then Return True
            v = 0

            For Each t In Me.SelectedVehicle.GearTireList
                v += t.PercentLoad
            Next
            Return (Math.Round(v, 1) = 100)
        End Function

        ''' <summary>
        ''' Every predicate must hold for at least one tire. Aircraft also need a nose gear tire;
        ''' other vehicles are checked only for the usage flags. True when nothing is selected.
        ''' </summary>
        Friend Function FlagsAreSetCorrectly() As Boolean

            If Me.SelectedVehicle Is Nothing Then Return True

            ' Static locals in an instance method are built once per controller instance and
            ' reused on later calls.
            Static AircraftTests As IList(Of Predicate(Of IGearTire)) = New List(Of Predicate(Of IGearTire)) From _
            {
               Function(x As IGearTire) x.IsNoseGearTire,
                Function(x As IGearTire) x.UseInAcn,
               Function(x As IGearTire) x.UseInBeta,
               Function(x As IGearTire) x.UseInEswl,
                Function(x As IGearTire) x.UseInLed,
                Function(x As IGearTire) x.UseInPcr,
                Function(x As IGearTire) x.UseInStress
            }

            ' Skip(1) removes the nose gear test, so that predicate must stay first in the list
            ' above.
            Static PavementTests As IList(Of Predicate(Of IGearTire)) = AircraftTests.Skip(1).ToList()
            Dim i As Boolean

            For Each t As Predicate(Of IGearTire) In If(Me.SelectedVehicle.IsAircraft, AircraftTests, PavementTests)
                i = False

                For Each e As IGearTire In Me.SelectedVehicle.GearTireList
                    If t(e) = True Then
                        i = True
                        Exit For
                    End If
                Next

                If i = False Then Return False

            Next

            Return True

        End Function

#End Region

#Region "Open Excel Data"

        ''' <summary>
        ''' Passes the SQL text unchanged to the data context and returns its dataset.
        ''' </summary>
        Public Function OpenDataset(ByVal SQL As String) As DataSet Implements IOpenExcelReportData.OpenDataset
            Return MyBase.DataContext.OpenDataset(SQL)
        End Function


#End Region


    End Class
End Namespace
