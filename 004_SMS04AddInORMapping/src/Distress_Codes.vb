''' <summary>
''' Holds the set of known distress codes.
''' </summary>
Public Class Distress_Codes
	Private mAirfield_Rigid As New List(Of Distress_Code)
	Private mAirfield_Flexible As New List(Of Distress_Code)
	Private mRoadway_Rigid As New List(Of Distress_Code)
	Private mRoadway_Flexible As New List(Of Distress_Code)
	Private mUnsurfaced As New List(Of Distress_Code)

	''' <summary>
	''' Keyed by distress code number. A repeated number in the table makes the constructor
	''' throw.
	''' </summary>
	Private mDistressCodes As New Dictionary(Of Integer, Distress_Code)
	Public Sub New(tblOrderedDistressCodes As DataTable)

		' Rows are taken in table order, and each category list keeps that order.
		For Each row As DataRow In tblOrderedDistressCodes.Rows
			Dim thisDistressCode As New Distress_Code(row)
			mDistressCodes.Add(thisDistressCode.IDNum, thisDistressCode)

			' Unsurfaced is tested first, so those codes land there whatever their use
			' category. Codes with no distress defined, or with use None, go into no list but
			' can still be found by number.
			If thisDistressCode.SurfaceCatory = Distress_Code.SurfaceCatergories.Unsurfaced Then
				mUnsurfaced.Add(thisDistressCode)
			ElseIf thisDistressCode.BranchUseCategory = Distress_Code.BranchUseCategories.Airfield Then
				If thisDistressCode.SurfaceCatory = Distress_Code.SurfaceCatergories.Rigid Then
					mAirfield_Rigid.Add(thisDistressCode)
				ElseIf thisDistressCode.SurfaceCatory = Distress_Code.SurfaceCatergories.Flexible Then
					mAirfield_Flexible.Add(thisDistressCode)
				End If
			ElseIf thisDistressCode.BranchUseCategory = Distress_Code.BranchUseCategories.Roadway_Parking Then
				If thisDistressCode.SurfaceCatory = Distress_Code.SurfaceCatergories.Rigid Then
					mRoadway_Rigid.Add(thisDistressCode)
				ElseIf thisDistressCode.SurfaceCatory = Distress_Code.SurfaceCatergories.Flexible Then
					mRoadway_Flexible.Add(thisDistressCode)
				End If
			End If


		Next

	End Sub
	Default Public ReadOnly Property Item(ID As Integer) As Distress_Code
		Get
			' An unknown number throws KeyNotFoundException.
			Return mDistressCodes(ID)
		End Get
	End Property
	''' <summary>
	''' Returns the list of unsurfaced distress codes.
	''' </summary>
	Public ReadOnly Property Unsurfaced As IList(Of Distress_Code)
		Get
			Return mUnsurfaced
		End Get
	End Property
	''' <summary>
	''' Returns the list of distress codes available for Airfield and Surface type of rigid.
	''' </summary>
	Public ReadOnly Property Airfield_Rigid As IList(Of Distress_Code)
		Get
			Return mAirfield_Rigid
		End Get
	End Property
	''' <summary>
	''' Returns the list of distress codes available for Airfield and Surface type of flexible.
	''' </summary>
	Public ReadOnly Property Airfield_Flexible As IList(Of Distress_Code)
		Get
			Return mAirfield_Flexible
		End Get
	End Property
	''' <summary>
	''' Returns the list of distress codes available for Roadway_Parking and Surface type of rigid.
	''' </summary>
	Public ReadOnly Property Roadway_Rigid As IList(Of Distress_Code)
		Get
			Return mRoadway_Rigid
		End Get
	End Property
	''' <summary>
	''' Returns the list of distress codes available for Roadway_Parking and Surface type of flexible.
	''' </summary>
	Public ReadOnly Property Roadway_Flexible As IList(Of Distress_Code)
		Get
			Return mRoadway_Flexible
		End Get
	End Property
End Class

''' <summary>
''' A distress code looks plenty like a table entry.
''' </summary>
Public Class Distress_Code
	''' <summary>
	''' Values are read from the row on every access, so later edits to the row show through.
	''' </summary>
	Private mRow As DataRow
	Sub New(Row As DataRow)
		mRow = Row


	End Sub

	Public Enum SurfaceCatergories
		Flexible
		Rigid
		Unsurfaced
		No_Distress_Defined
	End Enum
	Public Enum UnitType
		Area
		Count
		Linear
	End Enum

	Public Enum BranchUseCategories
		Airfield
		Roadway_Parking
		None
	End Enum

	Public ReadOnly Property IDNum As Integer
		Get
			Return AllowNull.IntegerValue(mRow("Distress Code"))
		End Get
	End Property

	Public ReadOnly Property Short_Description As String
		Get
			Return AllowNull.StringValue(mRow("Short Description"))
		End Get
	End Property

	Public ReadOnly Property UID_Domain_Unit As String
		Get
			Return AllowNull.StringValue(mRow("UID_Domain Unit"))
		End Get
	End Property

	Public ReadOnly Property Unit As UnitType
		Get
			' Unrecognised or empty unit text falls back to Count.
			Select Case AllowNull.StringValue(mRow("UID_Domain Unit"))
				Case "Distress_Count"
					Return UnitType.Count
				Case "Distress_Linear"
					Return UnitType.Linear
				Case "Distress_Area"
					Return UnitType.Area
				Case Else
					Return UnitType.Count
			End Select
		End Get
	End Property
	Public ReadOnly Property SurfaceCatory As SurfaceCatergories
		Get
			' Unrecognised or empty text falls back to Flexible, so such a code is listed with
			' the flexible codes of its use category.
			Select Case AllowNull.StringValue(mRow("UID_SurfaceCategory"))
				Case "Flexible"
					Return SurfaceCatergories.Flexible
				Case "Rigid"
					Return SurfaceCatergories.Rigid
				Case "No distress defined"
					Return SurfaceCatergories.No_Distress_Defined
				Case "Unsurfaced"
					Return SurfaceCatergories.Unsurfaced
				Case Else
					Return SurfaceCatergories.Flexible
			End Select
		End Get
	End Property
	Public ReadOnly Property BranchUseCategory As BranchUseCategories
		Get
			' Unrecognised text falls back to Airfield. The roadway match needs the exact text
			' with its slash.
			Select Case AllowNull.StringValue(mRow("UID_UseCategory"))
				Case "None"
					Return BranchUseCategories.None
				Case "Airfield"
					Return BranchUseCategories.Airfield
				Case "Roadway/Parking"
					Return BranchUseCategories.Roadway_Parking
				Case Else
					Return BranchUseCategories.Airfield
			End Select
		End Get
	End Property


End Class
