' Describes how a grid should look: header and row heights, line colors, font, column wrapping and
' how many columns stay frozen. The constructor fixes all of these values, and consumers read them
' through the IDescribeAGridLayout interface. The column list begins empty and is returned by
' reference, so it is filled after construction. Because most members are Protected Overridable,
' outside code reaches them only through the interface, and subclasses may override them.
Imports System.Drawing

Public Class DefIDescribeAGridLayout
	Implements IDescribeAGridLayout

	Sub New(HeaderHeight As Integer, RowHeight As Integer, VerticalLineColorName As String, HorizontalLineColorName As String, WrapColumns As Boolean, ColsFrozen As Integer, FontName As String, FontSize As Single, Optional FontStyle As FontStyle = FontStyle.Regular)
		mHeaderHeight = HeaderHeight
		mRowHeight = RowHeight
		' Color names go through Color.FromName, which returns a color that is not a known color
		' instead of failing when a name is not recognized.
		mVerticalLineColor = Color.FromName(VerticalLineColorName)
		mHorizontalLineColor = Color.FromName(HorizontalLineColorName)
		' The font object is built once from the family, size and style given, and is held for the
		' lifetime of this layout.
		mFont = New System.Drawing.Font(FontName, FontSize, FontStyle)
		mWrapColumns = WrapColumns
		mColsFrozen = ColsFrozen
	End Sub
	Private mHeaderHeight As Integer
	Protected Overridable Property HeaderHeight As Integer Implements IDescribeAGridLayout.HeaderHeight
		Get
			Return mHeaderHeight
		End Get
		Set(value As Integer)
			mHeaderHeight = value
		End Set
	End Property

	Private mColumns As New List(Of IDescribeAGridColumn)
	''' <summary>
	''' Every call returns the same list instance, so columns added by a caller remain visible to
	''' all later readers.
	''' </summary>
	Public Overridable Function Columns() As IList(Of IDescribeAGridColumn) Implements IDescribeAGridLayout.Columns
		Return mColumns
	End Function

	Private mFont As System.Drawing.Font
	Protected Overridable Property Font As Font Implements IDescribeAGridLayout.Font
		Get
			Return mFont
		End Get
		Set(value As Font)
			mFont = value
		End Set
	End Property

	Private mHorizontalLineColor As Color
	Protected Overridable Property HorizontalLineColor As Color Implements IDescribeAGridLayout.HorizontalLineColor
		Get
			Return mHorizontalLineColor
		End Get
		Set(value As Color)
			mHorizontalLineColor = value
		End Set
	End Property

	Private mRowHeight As Integer
	Protected Overridable Property RowHeight As Integer Implements IDescribeAGridLayout.RowHeight
		Get
			Return mRowHeight
		End Get
		Set(value As Integer)
			mRowHeight = value
		End Set
	End Property

	Private mVerticalLineColor As Color
	Protected Overridable Property VerticalLineColor As Color Implements IDescribeAGridLayout.VerticalLineColor
		Get
			Return mVerticalLineColor
		End Get
		Set(value As Color)
			mVerticalLineColor = value
		End Set
	End Property

	Private mWrapColumns As Boolean
	''' <summary>
	''' WrapColumns is the only layout member here that is public and not overridable.
	''' </summary>
	Public Property WrapColumns As Boolean Implements IDescribeAGridLayout.WrapColumns
		Get
			Return mWrapColumns
		End Get
		Set(value As Boolean)
			mWrapColumns = value
		End Set
	End Property
	Private mColsFrozen As Integer
	Protected Overridable Property ColsFrozen As Integer Implements IDescribeAGridLayout.ColsFrozen
		Get
			Return mColsFrozen
		End Get
		Set(value As Integer)
			mColsFrozen = value
		End Set
	End Property
End Class
