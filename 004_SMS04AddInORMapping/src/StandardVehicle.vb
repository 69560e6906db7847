Imports System.Drawing
Imports SMS04.ApplicationAddIns

''' <summary>
''' Represents a vehicle in SmsDatabase.
''' Both standard and user defined vehicles are
''' represented by this object.
''' </summary>
''' <remarks>
''' The corresponding row in the vehicle's table
''' contains the name, UID, etc.
'''  </remarks>
Public MustInherit Class StandardVehicle
    Inherits CollectionMemberWithoutOwner
    Implements IVehicle

    ''' <summary>
    ''' Fixed at construction. Editing IsCustom later does not change it.
    ''' </summary>
    Private ReadOnly mInitialCustomState As Boolean
    Private mIsDirty As Boolean
    Private ReadOnly mUnits As IManageUnitsUserSelection

    ''' <summary>
    ''' Collection of gear tires
    ''' </summary>
    Private mGearTires As DataView = Nothing

    ''' <summary>
    ''' Collection of evaluation points
    ''' </summary>
    Private mEvaluationPoints As DataView = Nothing

    ''' <summary>
    ''' instantiate the object from the vehicle's data row
    ''' </summary>
    Public Sub New(ByVal row As DataRow, Units As IManageUnitsUserSelection, Optional ByVal initialCustomState As Boolean = False)
        ' No owner is passed, and the Initialize override below does nothing.
        MyBase.New(Nothing, row, "Vehicles", "VehicleId", "Name", False)
        mInitialCustomState = initialCustomState
        mUnits = Units
        mIsDirty = False
    End Sub

    ''' <summary>
    ''' Just to let AddIn ask if there were changes to reflect in the user interface
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean Implements IVehicle.IsDirty
        Get
            Return mIsDirty
        End Get
    End Property

    Public Sub EvaluationPointEdited() Implements IVehicle.EvaluationPointEdited
        SetDirty()
    End Sub

    Public Sub GearTireEdited() Implements IVehicle.GearTireEdited
        SetDirty()
    End Sub
    Protected Sub SetDirty()
        mIsDirty = True
    End Sub

    ''' <summary>
    ''' True if vehicle was initially custom in dataset
    ''' </summary>
    Private ReadOnly Property InitialCustomState() As Boolean Implements IVehicle.InitialCustomState
        Get
            Return mInitialCustomState
        End Get
    End Property

    ''' <summary>
    ''' Dataset containing the vehicle data
    ''' </summary>
    Private ReadOnly Property DatasetForVehicle() As DataSet Implements IVehicle.DatasetForVehicle
        Get
            Return ObjectRow.Table.DataSet
        End Get
    End Property

    ''' <summary>
    ''' No initialization is done here
    ''' </summary>
    ''' <param name="Owner">Not applicable here</param>
    ''' <param name="DataAdapter">Not used here</param>
    ''' <param name="row">Data row for this object</param>
    ''' <param name="CollectionTableName">Not used here</param>
    ''' <param name="UID_FieldName">Name of table field containing UID</param>
    ''' <param name="NameFieldName">Name of table field containing name</param>
    ''' <param name="IsExisting">Not used here</param>
    ''' <param name="OwnerFieldName">Name of table field containing owner</param>
    Protected Overrides Sub Initialize(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData, ByVal row As DataRow, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, Optional ByVal OwnerFieldName As String = "")

    End Sub

    ''' <summary>
    ''' Has anything been edited?
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' HasChanges is never true for a vehicle whose Custom flag is off, whatever was
            ' edited. With And, both sides are always evaluated.
            Return MyBase.HasChanges And IsCustom
        End Get
    End Property


#Region " Vehicle "

    ''' <summary>
    ''' Vehicle name
    ''' </summary>
    Public Property Name() As String Implements IHaveAName.Name
        Get
            Return Me("Name", "VehicleName")
        End Get
        Set(ByVal value As String)
            ' Writing only when the value differs keeps an unchanged assignment from marking
            ' the vehicle dirty. The other setters follow the same pattern.
            If (Me("Name", "VehicleName") <> value) Then
                Me("Name", "VehicleName") = value
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Comments for this vehicle
    ''' </summary>
    Public Property CommentsValue() As String Implements IVehicle.CommentsValue
        Get
            Return Me("Comments", "CommentsValue")
        End Get
        Set(ByVal value As String)
            If value <> Me("Comments", "CommentsValue") Then
                Me("Comments", "CommentsValue") = value
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Surface thickness group code
    ''' </summary>
    Public Property SurfaceThicknessNumber() As String Implements IVehicle.SurfaceThicknessNumber
        Get
            ' The stored value is a Double, so the string reflects that. For example, a stored
            ' 3 returns "3" and 2.5 returns "2.5".
            Return DoubleValue("SurfaceThicknessGroupNumber", "SurfaceThicknessNumber").ToString
        End Get
        Set(ByVal value As String)
            Dim v As Double
            ' Text that does not parse under the current culture is ignored silently, and the
            ' old value is kept.
            If Double.TryParse(value, v) Then
                If DoubleValue("SurfaceThicknessGroupNumber", "SurfaceThicknessNumber") <> v Then
                    DoubleValue("SurfaceThicknessGroupNumber", "SurfaceThicknessNumber") = v
                    SetDirty()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Vehicle sub-type
    ''' </summary>
    Public Property VehicleSubType() As String
        Get
            Return Me("TypeOfGroundVehicle", "VehicleSubType")
        End Get
        Set(ByVal value As String)
            If (Me("TypeOfGroundVehicle", "VehicleSubType") <> value) Then
                Me("TypeOfGroundVehicle", "VehicleSubType") = value
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Is this a custom vehicle?
    ''' </summary>
    Public Property IsCustom() As Boolean Implements IVehicle.IsCustom
        Get
            Return BooleanValue("Custom", "IsCustom")
        End Get
        Set(ByVal value As Boolean)
            If value <> BooleanValue("Custom", "IsCustom") Then
                BooleanValue("Custom", "IsCustom") = value
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Is this an Aircraft?
    ''' </summary>
    Public Property IsAircraft() As Boolean Implements IVehicle.IsAircraft
        Get
            Return BooleanValue("Aircraft", "IsAircraft")
        End Get
        Set(ByVal value As Boolean)
            If value <> BooleanValue("Aircraft", "IsAircraft") Then
                BooleanValue("Aircraft", "IsAircraft") = value
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Number of Axles
    ''' </summary>
    Public Property NumberOfAxlesValue() As Integer
        Get
            Return IntegerValue("NumberOfAxles", "NumberOfAxlesValue")
        End Get
        Set(ByVal value As Integer)
            If (IntegerValue("NumberOfAxles", "NumberOfAxlesValue") <> value) Then
                IntegerValue("NumberOfAxles", "NumberOfAxlesValue") = value
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Base thickness group code
    ''' </summary>
    Public Property BaseThicknessNumber() As String Implements IVehicle.BaseThicknessNumber
        Get
            Return IntegerValue("BaseThicknessGroupNumber", "BaseThicknessNumber").ToString
        End Get
        Set(ByVal value As String)
            Dim v As Integer
            ' Only whole numbers are accepted. "2.5" or empty text leaves the stored value
            ' unchanged.
            If Integer.TryParse(value, v) Then
                If v <> IntegerValue("BaseThicknessGroupNumber", "BaseThicknessNumber") Then
                    IntegerValue("BaseThicknessGroupNumber", "BaseThicknessNumber") = v
                    SetDirty()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Standard weight of loaded vehicle
    ''' </summary>
    ''' <remarks>Standard stores as English because these values do not change as
    ''' a result of the Units selection
    ''' </remarks>
    Public Property StandardLoadValue() As Mass Implements IVehicle.StandardLoadValue
        Get
            Return New Mass(DoubleValue("StandardLoad", "StandardLoadValue"), True)
        End Get
        Set(ByVal value As Mass)
            ' The comparison is done on English values. A Mass entered in other units is
            ' converted before it is compared and stored.
            If (DoubleValue("StandardLoad", "StandardLoadValue") <> value.EnglishValue) Then
                DoubleValue("StandardLoad", "StandardLoadValue") = value.EnglishValue
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Minimum weight of loaded vehicle
    ''' </summary>
    Public Property MinimumLoadValue() As Mass Implements IVehicle.MinimumLoadValue
        Get
            Return New Mass(DoubleValue("MinimumLoad", "MinimumLoadValue"), True)
        End Get
        Set(ByVal value As Mass)
            If (DoubleValue("MinimumLoad", "MinimumLoadValue") <> value.EnglishValue) Then
                DoubleValue("MinimumLoad", "MinimumLoadValue") = value.EnglishValue
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Maximum weight of loaded vehicle
    ''' </summary>
    Public Property MaximumLoadValue() As Mass Implements IVehicle.MaximumLoadValue
        Get
            Return New Mass(DoubleValue("MaximumLoad", "MaximumLoadValue"), True)
        End Get
        Set(ByVal value As Mass)
            If (DoubleValue("MaximumLoad", "MaximumLoadValue") <> value.EnglishValue) Then
                DoubleValue("MaximumLoad", "MaximumLoadValue") = value.EnglishValue
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unique Indentifier
    ''' </summary>
    Public Overrides ReadOnly Property UniqueID() As String
        Get
            Return Me("VehicleId", "UniqueID")
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Copy values from one IVehicle to this
    ''' </summary>
    ''' <param name="source">Vehicle to copy from</param>
    Protected Overridable Sub CopyFrom(ByVal source As IVehicle)
        'Note:  do not copy UID, InitialCustomState, DatasetForVehicle


        ClearEvaluationPoints()
        For Each pt As IAmAnEvaluationPoint In Me.EvaluationPointList
            pt.DeletePoint()
        Next
        ' Existing tires are removed before the source's tires are added, so the copy ends
        ' with exactly the source's tires.
        For Each tire As IGearTire In Me.GearTireList
            tire.DeleteTire()
        Next

        ' For example, copying "B747" gives "*Copy of B747".
        Name = String.Format("*Copy of {0}", source.Name)

        ' The copy is always custom, so HasChanges can report its edits.
        IsCustom = True
        IsAircraft = source.IsAircraft
        StandardLoadValue = source.StandardLoadValue
        MaximumLoadValue = source.MaximumLoadValue
        MinimumLoadValue = source.MinimumLoadValue
        ' The thickness values go through the parsing setters. A source value that does not
        ' parse leaves the target's value as it was.
        SurfaceThicknessNumber = source.SurfaceThicknessNumber
        BaseThicknessNumber = source.BaseThicknessNumber

        For Each sourcePoint As IAmAnEvaluationPoint In source.EvaluationPointList
            Dim tgt = NewEvaluationPoint()
            tgt.CopyFrom(sourcePoint)
        Next

        ' One dictionary is passed to every tire copy in this call, so whatever one
        ' GearTire.CopyFrom records in it is visible to the later ones.
        Dim T2TM As New Dictionary(Of String, String)

        For Each SourceTire As IGearTire In source.GearTireList
            Dim tgt = NewGearTire()
            tgt.CopyFrom(SourceTire, T2TM)
        Next

        ' The vehicle is marked dirty even when every copied value matched the old one.
        SetDirty()

    End Sub

    ''' <summary>
    ''' The interface forwards to the overridable CopyFrom, so derived overrides also run when
    ''' the copy is called through IVehicle.
    ''' </summary>
    Private Sub IVehicle_CopyFrom(source As IVehicle) Implements IVehicle.CopyFrom
        Me.CopyFrom(source)
    End Sub

#Region " Tires "

    ''' <summary>
    ''' View containing the table of gear tires for this vehicle
    ''' </summary>
    Public ReadOnly Property GearTires() As DataView Implements IVehicle.GearTires
        Get
            If (mGearTires Is Nothing) Then
                ' The view is built once. Its filter uses the UniqueID at first access, and
                ' CurrentRows leaves out rows marked Deleted.
                mGearTires = New DataView(DatasetForVehicle.Tables("GearTires"), String.Format("{0}='{1}'", "VehicleId", UniqueID), "", DataViewRowState.CurrentRows)
            End If
            Return mGearTires
        End Get
    End Property


    Public Function NewGearTire() As IGearTire Implements IVehicle.NewGearTire
        ' The id is set before EndEdit so the row already matches the view's VehicleId filter
        ' when it joins the table.
        Dim Row = GearTires.AddNew()
        Row("VehicleId") = UniqueID
        Row.EndEdit()
        SetDirty()
        Return New GearTire(Row.Row, Me, mUnits)
    End Function

    Public Function NewEvaluationPoint() As IAmAnEvaluationPoint Implements IVehicle.NewEvaluationPoint
        Dim Row = EvaluationPoints.AddNew()
        Row("VehicleId") = UniqueID
        Row.EndEdit()
        SetDirty()
        ' The returned point wraps the new row itself, so edits through it change the dataset
        ' directly.
        Return New EvaluationPoint(Row.Row, mUnits)
    End Function

#End Region

#Region " Evaluation Points "

    ''' <summary>
    ''' View containing the table of evaluation points for this vehicle
    ''' </summary>
    Public ReadOnly Property EvaluationPoints() As DataView Implements IVehicle.EvaluationPoints
        Get
            If (mEvaluationPoints Is Nothing) Then
                mEvaluationPoints = New DataView(DatasetForVehicle.Tables("EvaluationPoints"), String.Format("{0}='{1}'", "VehicleId", UniqueID), "", DataViewRowState.CurrentRows)
            End If
            Return mEvaluationPoints
        End Get
    End Property

    Public Sub AddEvaluationPointRow() Implements IVehicle.AddEvaluationPointRow
        ' A new point starts at the origin, with all three coordinates at zero.
        Dim Row = EvaluationPoints.AddNew
        Row("VehicleId") = UniqueID
        Row("xCoordinate") = 0.0
        Row("yCoordinate") = 0.0
        Row("zCoordinate") = 0.0
        Row.EndEdit()
        SetDirty()
    End Sub

    Public Sub ClearEvaluationPoints() Implements IVehicle.ClearEvaluationPoints
        Dim Views = EvaluationPoints
        ' Rows are collected first because deleting them while the view is being enumerated
        ' would change the view during the loop.
        Dim RowsToDelete As New List(Of DataRow)
        For Each r As DataRowView In Views
            RowsToDelete.Add(r.Row)
        Next

        Dim Table = DatasetForVehicle.Tables("EvaluationPoints")
        For Each r In RowsToDelete
            r.Delete()
        Next
        ' AcceptChanges commits every pending change in the whole EvaluationPoints table,
        ' including other vehicles' rows, and removes the deleted rows for good.
        Table.AcceptChanges()
        SetDirty()
    End Sub

#End Region

#Region " Slope Intercepts "

    Public Function FlexibleACNSlopeIntercepts() As DataView Implements IVehicle.FlexibleACNSlopeIntercepts
        ' A new view is built on each call. Rows whose Flexible column is True belong here,
        ' and the Rigid view below takes the False ones.
        Return New DataView(DatasetForVehicle.Tables("SlopeIntercepts"), String.Format("{0}='{1}' AND {2} = True", "VehicleId", UniqueID, "Flexible"), "", DataViewRowState.CurrentRows)
    End Function

    Public Function RigidACNSlopeIntercepts() As DataView Implements IVehicle.RigidACNSlopeIntercepts
        Return New DataView(DatasetForVehicle.Tables("SlopeIntercepts"), String.Format("{0}='{1}' AND {2} = False", "VehicleId", UniqueID, "Flexible"), "", DataViewRowState.CurrentRows)
    End Function

#End Region

    ''' <summary>
    ''' Add a tire at specified location
    ''' </summary>
    ''' <param name="X">x coordinate of the tire</param>
    ''' <param name="Y">y coordinate of the tire</param>
    ''' <param name="IsNoseGear">True if the tire belongs to the nose gear</param>
    Public Sub AddTire(ByVal X As Double, ByVal Y As Double, ByVal IsNoseGear As Boolean) Implements IVehicle.AddTire
        Dim Row As DataRowView
        Row = GearTires.AddNew()
        Row("VehicleId") = UniqueID
        ' This number is provisional. All tires are renumbered after EndEdit.
        Row("Number") = GearTireList.Count + 1
        Row("ContactArea") = 100.0
        Row("Shape") = 1.652
        Row("ShapeType") = 0
        Row("PercentOfLoad") = 0.01
        Row("Pressure") = 100.0
        Row("FixPressure") = True
        Row("xCoordinate") = X
        Row("yCoordinate") = Y
        Row("NoseGearTire") = IsNoseGear
        ' Ground vehicle tires are used for everything. For an aircraft, nose gear is excluded
        ' from every use, and the remaining uses also need X > 0. For example, an aircraft
        ' main tire at X = -10 gets only UseForPcr.
        Dim dr = (Not IsAircraft) OrElse (Not IsNoseGear)
        Dim ds = (Not IsAircraft) OrElse (Not IsNoseGear AndAlso X > 0)
        Row("UseForAcn") = ds
        Row("UseForEswl") = ds
        Row("UseForLed") = ds
        Row("UseForPcr") = dr
        Row("UseForStress") = ds
        Row("UseForBeta") = ds

        Row.EndEdit()

        Dim i As Integer = 1
        ' Tires are numbered 1, 2, ... by X descending, then Y ascending. For example, tires
        ' at (20,5), (20,-5) and (10,0) become 1 = (20,-5), 2 = (20,5) and 3 = (10,0).
        For Each r As DataRow In
            Me.GearTires.Cast(Of DataRowView).Select(Function(v As DataRowView) v.Row).OrderByDescending(
                Function(tireRow As DataRow) CType(tireRow("xCoordinate"), Double)).ThenBy(
                Function(tireRow As DataRow) CType(tireRow("yCoordinate"), Double)).ToList()
            r("Number") = i
            i += 1
        Next
        SetDirty()
    End Sub

    ''' <summary>
    ''' Area, surface and ratio for each traffic area; the engine computes them in the add-in's
    ''' vehicles, and a vehicle without it has none.
    ''' </summary>
    Public Overridable ReadOnly Property PassToCoverageRatios() As List(Of Tuple(Of String, String, Double)) Implements IVehicle.PassToCoverageRatios
        Get
            Return New List(Of Tuple(Of String, String, Double))
        End Get
    End Property

    Public ReadOnly Property GearTireList() As IEnumerable(Of IGearTire) Implements IVehicle.GearTireList
        Get
            Dim list As New List(Of IGearTire)
            Dim dt = DatasetForVehicle.Tables("GearTires")

            ' Each call returns a new snapshot list with new wrappers over the current rows.
            ' Rows marked Deleted are not included.
            For Each r As DataRow In dt.Select(String.Format("VehicleID='{0}'", UniqueID))
                list.Add(New GearTire(r, Me, mUnits))
            Next

            Return list
        End Get
    End Property


    Public ReadOnly Property EvaluationPointList() As IEnumerable(Of IAmAnEvaluationPoint) Implements IVehicle.EvaluationPointList
        Get
            Dim list As New List(Of IAmAnEvaluationPoint)
            Dim dt = DatasetForVehicle.Tables("EvaluationPoints")

            For Each r As DataRow In dt.Select(String.Format("{0}='{1}'", "VehicleId", UniqueID))
                list.Add(New EvaluationPoint(r, mUnits))
            Next

            Return list
        End Get
    End Property

End Class

''' <summary>
''' A user-defined vehicle always has InitialCustomState set to True.
''' </summary>
Public MustInherit Class UserDefinedVehicle
    Inherits StandardVehicle

    Public Sub New(row As DataRow, Units As IManageUnitsUserSelection)
        MyBase.New(row, Units, True)
    End Sub

    Public Sub SaveChanges(AddIn As IPersistVehicles)
        ' The whole dataset is handed over along with this vehicle's id. Choosing which rows
        ' to save is left to the persister.
        AddIn.SaveUserDefinedVehicle(UniqueID, CType(Me, IVehicle).DatasetForVehicle)
    End Sub

    Protected Overrides Sub SaveChangesForDescendents()
        MyBase.SaveChangesForDescendents()
    End Sub
End Class
