' Immutable record of one located event point. The constructor stores an item's class ID, ID and
' name, the event's class ID and ID, and an X/Y coordinate pair. The read-only properties hand
' these values out through IDescribeAnEventPoint, and nothing changes them after construction.
Namespace ApplicationAddIns.GIS
    Public Class GISPoint
        Implements IDescribeAnEventPoint


        Dim mItemName As String
        Dim mItemClassUniqueID As String
        Dim mItemUniqueID As String

        Dim mEventClassUniqueID As String
        Dim mEventUniqueID As String

        ''' <summary>
        ''' Coordinates are stored exactly as passed, with no conversion or range check.
        ''' </summary>
        Dim mUTM_X As Double
        Dim mUTM_Y As Double

        ''' <summary>
        ''' Argument order differs from field order: the item class ID comes before the item ID and
        ''' the name comes third. Positional callers must follow this signature, because all the
        ''' string arguments share one type and a swap would not be caught.
        ''' </summary>
        Public Sub New(ByVal ItemClassUniqueID As String, _
               ByVal ItemUniqueID As String, _
               ByVal ItemName As String, _
               ByVal EventClassUniqueID As String, _
               ByVal EventUniqueID As String, _
               ByVal UTM_X As Double, _
               ByVal UTM_Y As Double)

            mItemName = ItemName
            mItemClassUniqueID = ItemClassUniqueID
            mItemUniqueID = ItemUniqueID

            mEventClassUniqueID = EventClassUniqueID
            mEventUniqueID = EventUniqueID

            mUTM_X = UTM_X
            mUTM_Y = UTM_Y
        End Sub

        Public ReadOnly Property EventClassUniqueID() As String Implements IDescribeAnEventPoint.EventClassUniqueID
            Get
                Return mEventClassUniqueID
            End Get
        End Property


        Public ReadOnly Property EventUniqueID() As String Implements IDescribeAnEventPoint.EventUniqueID
            Get
                Return mEventUniqueID
            End Get
        End Property


        Public ReadOnly Property ItemClassUniqueID() As String Implements IDescribeAnEventPoint.ItemClassUniqueID
            Get
                Return mItemClassUniqueID
            End Get
        End Property


        Public ReadOnly Property ItemUniqueID() As String Implements IDescribeAnEventPoint.ItemUniqueID
            Get
                Return mItemUniqueID
            End Get
        End Property

        Public ReadOnly Property ItemName() As String Implements IDescribeAnEventPoint.ItemName
            Get
                Return mItemName
            End Get
        End Property


        Public ReadOnly Property UTM_X() As Double Implements IDescribeAnEventPoint.UTM_X
            Get
                Return mUTM_X
            End Get
        End Property

        Public ReadOnly Property UTM_Y() As Double Implements IDescribeAnEventPoint.UTM_Y
            Get
                Return mUTM_Y
            End Get
        End Property


    End Class

End Namespace
