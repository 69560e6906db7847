' Holds the description of one grid column as plain mutable state behind IDescribeAGridColumn: an
' identifier, caption, width, visibility, a display order, a sort order and a sort direction. The
' constructor sets every field, and each property reads and writes its own backing field without
' any checks, so callers can change any value at any time.
Imports SMS04.ApplicationAddIns

Public Class CopyOfDefIDescribeAGridColumn
    Implements IDescribeAGridColumn

    Private mCaption As String
    Private mOrder As Integer = 0
    Private mSortOrder As Integer = 0
    Private mSortDirection As IDescribeAGridColumn.SortDirectionEnum = IDescribeAGridColumn.SortDirectionEnum.None
    ''' <summary>
    ''' The default of 20 is overwritten by the constructor's Width argument, because the only
    ''' constructor assigns every field, so these initializers never show through.
    ''' </summary>
    Private mWidth As Integer = 20
    Private mVisible As Boolean = True
    Private mUniqueID As String = ""

    ''' <summary>
    ''' Stores each argument as given with no validation: a Nothing caption, a negative width or an
    ''' Order that another column already uses are all kept.
    ''' </summary>
    Public Sub New(UniqueID As String, Caption As String, Width As Integer, Visible As Boolean, Order As Integer, SortOrder As Integer, SortDirection As IDescribeAGridColumn.SortDirectionEnum)
        mUniqueID = UniqueID
        mCaption = Caption
        mWidth = Width
        mVisible = Visible
        mOrder = Order
        mSortOrder = SortOrder
        mSortDirection = SortDirection
    End Sub

    Public Property UniqueID As String Implements IDescribeAGridColumn.UniqueID
        Get
            Return mUniqueID
        End Get
        Set(value As String)
            mUniqueID = value
        End Set
    End Property

    Public Property Caption As String Implements IDescribeAGridColumn.Caption
        Get
            Return mCaption
        End Get
        Set(value As String)
            mCaption = value
        End Set
    End Property

    Public Property Order As Integer Implements IDescribeAGridColumn.Order
        Get
            Return mOrder
        End Get
        Set(value As Integer)
            mOrder = value
        End Set
    End Property

    Public Property SortDirection As IDescribeAGridColumn.SortDirectionEnum Implements IDescribeAGridColumn.SortDirection
        Get
            Return mSortDirection
        End Get
        Set(value As IDescribeAGridColumn.SortDirectionEnum)
            mSortDirection = value
        End Set
    End Property

    ''' <summary>
    ''' SortOrder has its own field, separate from Order, so changing one never changes the other.
    ''' </summary>
    Public Property SortOrder As Integer Implements IDescribeAGridColumn.SortOrder
        Get
            Return mSortOrder
        End Get
        Set(value As Integer)
            mSortOrder = value
        End Set
    End Property

    Public Property Visible As Boolean Implements IDescribeAGridColumn.Visible
        Get
            Return mVisible
        End Get
        Set(value As Boolean)
            mVisible = value
        End Set
    End Property

    Public Property Width As Integer Implements IDescribeAGridColumn.Width
        Get
            Return mWidth
        End Get
        Set(value As Integer)
            mWidth = value
        End Set
    End Property

End Class
