' Shared helpers for the add-in UI. One shared pcMeasurements instance is exposed to all callers,
' unique IDs come from AddInBase, and the rounding helpers snap measurements to whole numbers,
' hundredths or quarter inches.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.Common
Imports SMS04
Imports SMS04.ADO

Public Module IEnumerableExtensions
	''' <summary>
	''' Lazily yields each element whose key has not appeared yet, keeping the first occurrence and
	''' the source order.
	''' </summary>
	Public Iterator Function DistinctBy(Of TSource, TKey)(source As IEnumerable(Of TSource), keySelector As Func(Of TSource, TKey)) As IEnumerable(Of TSource)
		Dim hash = New HashSet(Of TKey)
		For Each elm In source
			' HashSet.Add returns False for a key it already holds, so later duplicates are
			' skipped.
			If hash.Add(keySelector(elm)) Then Yield elm
		Next
	End Function
End Module

Public NotInheritable Class Utilities
	''' <summary>
	''' Created once per AppDomain and shared by every caller of Measurements.
	''' </summary>
	Private Shared mMeasurements As New SMS04.pcMeasurements()
	Private Sub New()
	End Sub
	Public Shared ReadOnly Property Measurements() As pcMeasurements
		Get
			Return mMeasurements
		End Get
	End Property
	Public Shared Function MakeUniqueID() As String
		Return SMS04.ApplicationAddIns.AddInBase.MakeUniqueID
	End Function

	''' <summary>
	''' Math.Round defaults to banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4.
	''' </summary>
	Public Function RoundTo0(ByVal value As Double) As Double
		Return Math.Round(value, 0)
	End Function

	Public Function RoundTo2(ByVal value As Double) As Double
		Return Math.Round(value, 2)
	End Function
	''' <summary>
	''' Worked example: 3.6 splits into 3 and 0.6, falls in the 0.5 band and returns 3.5. A fraction
	''' of 0.8 rounds up to the next whole inch.
	''' </summary>
	Public Function RoundToQuarterInch(ByVal Inches As Double) As Double
		Dim IntegerPortion As Integer = Convert.ToInt32(Math.Truncate(Inches))
		Dim FractionalPortion As Double = Inches - IntegerPortion
		' Exactly 0.25 matches this first branch, so it rounds down to 0.
		If FractionalPortion >= 0 And FractionalPortion <= 0.25 Then
			FractionalPortion = 0
		ElseIf FractionalPortion >= 0.25 And FractionalPortion < 0.5 Then
			FractionalPortion = 0.25
		ElseIf FractionalPortion >= 0.5 And FractionalPortion < 0.75 Then
			FractionalPortion = 0.5
		Else
			FractionalPortion = 1
		End If
		Return IntegerPortion + FractionalPortion
	End Function
End Class
