Imports System.Drawing
Imports SMS04.ApplicationAddIns

''' <summary>
''' Evaluation point
''' </summary>
Public Class EvaluationPoint
    Inherits ObjectFromDataRow
    Implements IAmAnEvaluationPoint
    Implements IHaveAnOwner

    Private ReadOnly mUnits As IManageUnitsUserSelection

    ''' <summary>
    ''' The units selection is read only when uX and uY convert to and from the user's chosen
    ''' units. Stored values are always English.
    ''' </summary>
    Public Sub New(ByVal Row As DataRow, ByVal Units As IManageUnitsUserSelection)
        MyBase.New(Row)
        mUnits = Units
    End Sub

    ''' <summary>
    ''' Delete the evaluation point
    ''' </summary>
    Public Sub DeletePoint() Implements IAmAnEvaluationPoint.DeletePoint
        ' Removing the row takes it out of the table outright instead of marking it Deleted,
        ' so no pending deletion is left for the table.
        ObjectRow.Table.Rows.Remove(ObjectRow)
    End Sub

    ''' <summary>
    ''' Does user want English units?
    ''' </summary>
    Protected ReadOnly Property EnglishUnitsSelected() As Boolean
        Get
            Return mUnits.IsEnglishUnitsUser
        End Get
    End Property

    ''' <summary>
    ''' UID of owning vehicle
    ''' </summary>
    Public Property Owner() As String Implements IHaveAnOwner.Owner
        Get
            ' The owner is the VehicleId value in the row. It ties the point to the vehicle
            ' whose views filter on that column.
            Return Me("VehicleId", "OwnerUID")
        End Get
        Set(ByVal value As String)
            Me("VehicleId", "OwnerUID") = value
        End Set
    End Property

#Region " Evaluation Point "

    ''' <summary>
    ''' x coordinate
    ''' </summary>
    ''' <remarks>This is an aastm563 Length object</remarks>
    Public Property X() As Length Implements IAmAnEvaluationPoint.X
        Get
            ' The column holds English units, so True marks the raw number as English.
            Return New Length(DoubleValue("xCoordinate", "X"), True)
        End Get
        Set(ByVal value As Length)
            ' Whatever unit the Length was built in, only its English value is stored.
            DoubleValue("xCoordinate", "X") = value.EnglishValue
        End Set
    End Property

    ''' <summary>
    ''' y coordinate
    ''' </summary>
    ''' <remarks>This is an aastm563 Length object</remarks>
    Public Property Y() As Length Implements IAmAnEvaluationPoint.Y
        Get
            Return New Length(DoubleValue("yCoordinate", "Y"), True)
        End Get
        Set(ByVal value As Length)
            DoubleValue("yCoordinate", "Y") = value.EnglishValue
        End Set
    End Property

    Public Property uX() As Double Implements IAmAnEvaluationPoint.uX
        Get
            ' Returns the stored coordinate as a plain number in the user's selected units.
            Return X(EnglishUnitsSelected)
        End Get
        Set(value As Double)
            ' The number is taken to be in the user's selected units and is stored converted
            ' to English.
            X = New Length(value, EnglishUnitsSelected)
        End Set
    End Property

    Public Property uY() As Double Implements IAmAnEvaluationPoint.uY
        Get
            Return Y(EnglishUnitsSelected)
        End Get
        Set(value As Double)
            Y = New Length(value, EnglishUnitsSelected)
        End Set
    End Property

    ''' <summary>
    ''' z Coordinate
    ''' </summary>
    Public Property z() As Length Implements IAmAnEvaluationPoint.z
        Get
            Return New Length(DoubleValue("zCoordinate", "z"), True)
        End Get
        Set(ByVal value As Length)
            DoubleValue("zCoordinate", "z") = value.EnglishValue
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Copy values from one IAmAnEvaluationPoint to this
    ''' </summary>
    ''' <param name="sourcePoint">Point to copy from</param>
    Public Sub CopyFrom(ByVal sourcePoint As IAmAnEvaluationPoint) Implements IAmAnEvaluationPoint.CopyFrom
        ' Only the coordinates are copied. The owner stays as it was, so a copied point
        ' remains with the vehicle that created it.
        X = sourcePoint.X
        Y = sourcePoint.Y
        z = sourcePoint.z
    End Sub

End Class
