' Wraps an evaluation point data row so the engine's IAmAnEvaluationPoint interface can read and
' write its coordinates as plain Double values.
Imports pc07.DS

Namespace DS

  Public Class EvaluationPoint
    Inherits SMS04AddIn.ORMapping.EvaluationPoint
    Implements EngineeringModule.Traffic.IAmAnEvaluationPoint

#Region " Construction "


    Public Sub New(ByVal Row As System.Data.DataRow, ByVal Units As SMS04AddIn.ORMapping.IManageUnitsUserSelection)
      MyBase.New(Row, Units)
    End Sub


#End Region


#Region " Properties "


    ''' <summary>
    ''' x and y read and write the xCoordinate and yCoordinate columns through the base DoubleValue
    ''' accessor.
    ''' </summary>
    Public Overloads Property x As Double Implements EngineeringModule.Traffic.IAmAnEvaluationPoint.x
      Get
        Return DoubleValue("xCoordinate", "x")
      End Get
      Set(ByVal Value As Double)
        DoubleValue("xCoordinate", "x") = Value
      End Set
    End Property


    Public Overloads Property y As Double Implements EngineeringModule.Traffic.IAmAnEvaluationPoint.y
      Get
        Return Me.DoubleValue("yCoordinate", "y")
      End Get
      Set(ByVal Value As Double)
        Me.DoubleValue("yCoordinate", "y") = Value
      End Set
    End Property

#End Region

  End Class

End Namespace
