Option Explicit On
Option Strict On


Namespace ApplicationAddIns
    Public Class AllowNull
        Private Shared Function UseDefaultValueForNonString(value As Object) As Boolean
            If value Is Nothing Then
                Return True
            ElseIf IsDBNull(value) Then
                Return True
            ElseIf TypeOf (value) Is String AndAlso value.ToString = "" Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Function StringValue(Value As Object) As String
            If Value Is Nothing Then
                Return ""
            ElseIf IsDBNull(Value) Then
                Return ""
            Else
                Return Value.ToString
            End If
        End Function
        Public Shared Function BooleanValue(Value As Object) As Boolean
            If Value Is Nothing Then
                Return False
            ElseIf UseDefaultValueForNonString(Value) Then
                Return False
            Else
                Return CBool(Value)
            End If
        End Function


        Public Shared Function CurrencyValue(Value As Object) As Decimal
            Return DecimalValue(Value)
        End Function

        Public Shared Function DecimalValue(Value As Object) As Decimal
            If UseDefaultValueForNonString(Value) Then
                Return 0
            Else
                Return CDec(Value)
            End If
        End Function
        Public Shared Function IntegerValue(Value As Object) As Integer
            If UseDefaultValueForNonString(Value) Then
                Return 0
            Else
                Return CInt(Value)
            End If
        End Function
        Public Shared Function LongValue(Value As Object) As Long
            If UseDefaultValueForNonString(Value) Then
                Return 0
            Else
                Return CLng(Value)
            End If
        End Function
        Public Shared Function ShortValue(Value As Object) As Short
            If UseDefaultValueForNonString(Value) Then
                Return 0
            Else
                Return CShort(Value)
            End If
        End Function
        Public Shared Function DateValue(Value As Object) As Date
            If UseDefaultValueForNonString(Value) Then
                Return CDate("1/1/1900")
            Else
                Return CDate(Value)
            End If
        End Function
        Public Shared Function DateValue(Value As Object, DefaultValue As Date) As Date
            If UseDefaultValueForNonString(Value) Then
                Return DefaultValue
            Else
                Return CDate(Value)
            End If
        End Function
        Public Shared Function SingleValue(Value As Object) As Single
            If UseDefaultValueForNonString(Value) Then
                Return 0.0!
            Else
                Return CSng(Value)
            End If
        End Function
        Public Shared Function DoubleValue(Value As Object) As Double
            If UseDefaultValueForNonString(Value) Then
                Return 0.0
            Else
                Return CDbl(Value)
            End If
        End Function
        Public Shared Function ByteValue(Value As Object) As Byte
            If UseDefaultValueForNonString(Value) Then
                Return 0
            Else
                Return CByte(Value)
            End If
        End Function
    End Class
    Public Class ListItemMembers
        Inherits System.Collections.Generic.List(Of ListItem)
        Public Function PartNumberSort() As ListItemMembers
            Me.Sort(AddressOf ListItemMembers.ComparisonByPartNumberSort(Of ListItem))
            Return Me
        End Function
        Public Function SortedByUserVisibleName() As ListItemMembers
            Me.Sort(AddressOf ListItemMembers.Comparison(Of ListItem))
            Return Me
        End Function
        Private Shared Function Comparison(Of IListElement)(ByVal x As IListElement, ByVal y As IListElement) As Integer
            If x Is Nothing Then
                If y Is Nothing Then
                    ' If x is null and y is null, they're
                    ' equal.
                    Return 0
                Else
                    ' If x is null and y is not null, y
                    ' is greater.
                    Return -1
                End If
            Else
                ' If x is not null...
                '
                If y Is Nothing Then
                    ' ...and y is null, x is greater.
                    Return 1
                Else
                    ' ...and y is not null, compare the 
                    ' two strings.
                    '
                    Dim retval As Integer = x.ToString.CompareTo(y.ToString)

                    If retval <> 0 Then
                        Return retval
                    Else
                        Return x.ToString.CompareTo(y.ToString)
                    End If
                End If
            End If
        End Function
        Public Function SortedByOrder() As ListItemMembers
            Me.Sort(AddressOf ListItemMembers.OrderAlphaSort)
            Return Me
        End Function
        Private Shared Function OrderAlphaSort(ByVal x As ListItem, ByVal y As ListItem) As Integer
            If x Is Nothing Then
                Return -1
            Else
                If y Is Nothing Then
                    Return 1
                Else
                    If x.OrderIndex <> y.OrderIndex Then
                        Return x.OrderIndex - y.OrderIndex
                    Else
                        Return x.ToString.CompareTo(y.ToString)
                    End If
                End If
            End If
        End Function
        Private Shared Function ComparisonByPartNumberSort(Of IListElement)(ByVal x As IListElement, ByVal y As IListElement) As Integer
            If x Is Nothing Then
                If y Is Nothing Then
                    ' If x is null and y is null, they're
                    ' equal.
                    Return 0
                Else
                    ' If x is null and y is not null, y
                    ' is greater.
                    Return -1
                End If
            Else
                ' If x is not null...
                '
                If y Is Nothing Then
                    ' ...and y is null, x is greater.
                    Return 1
                Else
                    ' ...and y is not null, compare the 
                    ' Part Numbers of the two strings.
                    '
                    Return ListItemMembers.PartNumberStringSort(x.ToString, y.ToString)
                End If
            End If
        End Function
        Public Shared Function PartNumberStringSort(ByVal pOriginal As String, ByVal pAgainst As String) As Integer
            'Returns 1 if pOriginal is greater than pAgainst, -1 if less, and 0 if equal.

            Dim lLimiter As Integer
            Dim lReturnCheck As Integer
            Dim lOriginalLength As Integer
            Dim lAgainstLength As Integer
            Dim lLongerLength As Integer
            Dim lCurrentIndex As Integer

            Dim lOriginalSegmentType As Integer
            Dim lAgainstSegmentType As Integer

            Dim lOriginalStrings() As String
            Dim lAgainstStrings() As String


            '-Convert strings to lower case
            '-Get longer length so we know when we hit end of shorter
            '   string.
            '-Call functions and make determinations based on
            '   what values are returned.

            If pOriginal = pAgainst Then
                PartNumberStringSort = 0  'Strings are already equal.
                Exit Function
            End If

            'Convert all characters to lower case.
            pOriginal = pOriginal.ToLower
            pAgainst = pAgainst.ToLower

            'Insert token characters to break words and numbers into
            '   distinct, comparable parts.
            pOriginal = AddTokenToString(pOriginal)
            pAgainst = AddTokenToString(pAgainst)

            lOriginalStrings = pOriginal.Split(CChar(TOKEN))
            lAgainstStrings = pAgainst.Split(CChar(TOKEN))

            lOriginalLength = lOriginalStrings.Length - 1
            lAgainstLength = lAgainstStrings.Length - 1

            For lCurrentIndex = 0 To lOriginalLength
                lOriginalSegmentType = GetStringSegmentType(lOriginalStrings(lCurrentIndex), 0)
                lAgainstSegmentType = GetStringSegmentType(lAgainstStrings(lCurrentIndex), 0)

                '-If we've hit this point, we will either have two numeric comparisons,
                '   or two string comparisons.  Make the determination and
                '   perform the operation.
                '       If one is a string and the other is a number, the
                '       number is less than the string.
                If ((lOriginalSegmentType = SEG_TEXT) And (lAgainstSegmentType = SEG_TEXT)) Then
                    lReturnCheck = CompareStrings(lOriginalStrings(lCurrentIndex), lAgainstStrings(lCurrentIndex))
                ElseIf ((lOriginalSegmentType = SEG_NUMBER) And (lAgainstSegmentType = SEG_NUMBER)) Then
                    lReturnCheck = CompareNumbers(lOriginalStrings(lCurrentIndex), lAgainstStrings(lCurrentIndex))
                ElseIf ((lOriginalSegmentType = SEG_AMBIGUOUS) And (lAgainstSegmentType = SEG_AMBIGUOUS)) Then
                    lReturnCheck = CompareStrings(lOriginalStrings(lCurrentIndex), lAgainstStrings(lCurrentIndex))
                ElseIf ((lOriginalSegmentType = SEG_TEXT) And (lAgainstSegmentType = SEG_NUMBER)) Then
                    lReturnCheck = -1
                ElseIf ((lOriginalSegmentType = SEG_TEXT) And (lAgainstSegmentType = SEG_AMBIGUOUS)) Then
                    lReturnCheck = -1
                ElseIf ((lOriginalSegmentType = SEG_NUMBER) And (lAgainstSegmentType = SEG_TEXT)) Then
                    lReturnCheck = 1
                ElseIf ((lOriginalSegmentType = SEG_NUMBER) And (lAgainstSegmentType = SEG_AMBIGUOUS)) Then
                    lReturnCheck = -1
                ElseIf ((lOriginalSegmentType = SEG_AMBIGUOUS) And (lAgainstSegmentType = SEG_TEXT)) Then
                    lReturnCheck = 1
                ElseIf ((lOriginalSegmentType = SEG_AMBIGUOUS) And (lAgainstSegmentType = SEG_NUMBER)) Then
                    lReturnCheck = 1
                End If

                If lReturnCheck <> 0 Then
                    Exit For
                Else
                    '-Exit For the loop comparison if we've hit the end
                    '   of the shorter string.
                    lLimiter = lCurrentIndex + 1
                    If lLimiter > lOriginalLength AndAlso lLimiter > lAgainstLength Then
                        ' Both strings ended together and all segments were equal.
                        PartNumberStringSort = 0
                        Exit Function
                    ElseIf lLimiter > lOriginalLength Then    ' We're at the end of the original string, but still equal; the longer is greater.
                        'When original is equal, then original is less
                        'so return -1 because first string is always less
                        PartNumberStringSort = -1
                        Exit Function
                    ElseIf lLimiter > lAgainstLength Then
                        ' We're at the end of the against string, but still equal; the longer is greater.
                        PartNumberStringSort = 1
                        Exit Function
                    End If
                End If
            Next lCurrentIndex

            'We have a difference, so return whether it was greater or less.
            PartNumberStringSort = lReturnCheck
        End Function

        Private Const SEG_NUMBER As Integer = 1
        Private Const SEG_TEXT As Integer = 0
        Private Const SEG_AMBIGUOUS As Integer = 2
        Private Const TOKEN As String = "X"

        Private Shared Function CompareNumbers(ByVal pOriginal As String, ByVal pAgainst As String) As Integer
            Dim lOriginal As Double
            Dim lAgainst As Double

            lOriginal = Val(pOriginal)
            lAgainst = Val(pAgainst)

            If lOriginal > lAgainst Then
                CompareNumbers = 1
            ElseIf lAgainst > lOriginal Then
                CompareNumbers = -1
            Else
                CompareNumbers = 0
            End If
        End Function

        Private Shared Function CompareStrings(ByVal pOriginal As String, ByVal pAgainst As String) As Integer
            CompareStrings = StrComp(pOriginal, pAgainst, CompareMethod.Text)
        End Function

        Private Shared Function AddTokenToString(ByVal pString As String) As String
            Dim lIndex As Integer
            Dim lControl As Integer
            Dim lLoopLimiter As Integer
            Dim lGottenSegmentType As Integer

            lControl = GetStringSegmentType(pString, 0)

            Do
                lLoopLimiter = pString.Length - 1
                lGottenSegmentType = GetStringSegmentType(pString, lIndex)
                If lControl <> lGottenSegmentType Then
                    pString = pString.Insert(lIndex, TOKEN)
                    lIndex += 1
                    lControl = lGottenSegmentType
                End If
                If Not lIndex < lLoopLimiter Then
                    Exit Do
                End If
                lIndex += 1
            Loop

            Return pString
        End Function

        Private Shared Function GetStringSegmentType(ByVal pstring As String, ByVal Index As Integer) As Integer
            If Index >= pstring.Length Then
                GetStringSegmentType = SEG_TEXT
            ElseIf System.Char.IsLetter(pstring, Index) Then
                GetStringSegmentType = SEG_AMBIGUOUS
            ElseIf System.Char.IsDigit(pstring, Index) Then
                GetStringSegmentType = SEG_NUMBER
            Else
                GetStringSegmentType = SEG_TEXT
            End If
        End Function

        ''' <summary>
        '''   Adds a new ListItem to the list
        ''' </summary>
        ''' <param name="UID"></param>
        ''' <param name="Name"></param>
        ''' <remarks></remarks>
        Public Overloads Sub Add(ByVal UID As String, ByVal Name As String)
            Me.Add(New ListItem(UID, Name))
        End Sub
    End Class

    Public Class ListItem
        Private mUniqueID As String
        Private mName As String
        Public Tag As String = ""
        Public OrderIndex As Integer
        Public Sub New(ByVal UniqueID As String, ByVal Name As String, Optional ByVal TagValue As String = "")
            mUniqueID = UniqueID
            mName = Name
            Tag = TagValue
        End Sub
        Public ReadOnly Property UniqueID() As String
            Get
                Return mUniqueID
            End Get
        End Property
        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal Value As String)
                mName = Value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return mName
        End Function
    End Class

    Public Class ItemWithName
        Public Sub New(ByVal Name As String)
            mName = Name
        End Sub
        Private mName As String
        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property
    End Class

End Namespace
