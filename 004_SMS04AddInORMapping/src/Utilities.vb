' Shared helpers that are never instantiated. They read text files, locate files beside this
' assembly, make IDs and fill nulls in a DataRow. They also turn loosely typed row values into
' Double, Integer or DateTime. For null or unreadable input, the three conversion functions return
' a marker value instead of throwing: NaN, Integer.MinValue or DateTime.MinValue. Callers must
' test the result for that marker before using it.
Imports System.IO
Imports System.Reflection
Imports SMS04
Imports SMS04.ApplicationAddIns
Imports SMS04.Main

Public NotInheritable Class Utilities

#Region " private constructor "

    ''' <summary>
    ''' The private constructor, together with NotInheritable, keeps the class from being
    ''' instantiated or derived from.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

    Public Shared Function GetTextFromFile(ByVal FilePath As String) As String
        Dim _text As String
        ' Any failure, such as a missing file or denied access, yields an empty string, so callers
        ' cannot tell it apart from an empty file.
        Try
            _text = File.ReadAllText(FilePath)
        Catch ex As Exception
            _text = ""
        End Try
        Return _text
    End Function

    Public Shared Function GetFilePathInExecutingDirectory(ByVal Whichone As String) As String
        Return Path.Combine(GetExecutingDirectory(), Whichone)
    End Function

    Public Shared Function GetExecutingDirectory() As String
        ' Location is the file of this assembly, so the folder returned is where this library
        ' sits, which need not be the host program's folder.
        Return Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
    End Function

    Public Shared Function MakeUniqueID() As String
        ' IDs come from the add-in framework, not from this class.
        Return AddInBase.MakeUniqueID
    End Function

    ''' <summary>
    ''' This is a separate pcMeasurements instance from the one held by Units.
    ''' </summary>
    Private Shared mMeasurements As New pcMeasurements
    Public Shared ReadOnly Property Measurements As pcMeasurements
        Get
            Return mMeasurements
        End Get
    End Property

    Public Shared Sub PreventNulls(ByVal R As DataRow)
        ' Only String, Integer, Double, Single, Date and Boolean columns are filled; nulls in
        ' other types, such as Decimal or Long, are left as they are. Date columns get the current
        ' local time, not a fixed value.
        For Each _column As DataColumn In R.Table.Columns
            If R(_column.ColumnName) Is Nothing OrElse IsDBNull(R(_column.ColumnName)) Then
                Select Case _column.DataType
                    Case GetType(String)
                        R(_column.ColumnName) = ""
                    Case GetType(Integer), GetType(Double), GetType(Single)
                        R(_column.ColumnName) = 0
                    Case GetType(Date), GetType(DateTime)
                        R(_column.ColumnName) = Now
                    Case GetType(Boolean)
                        R(_column.ColumnName) = False
                End Select
            End If
        Next
    End Sub

#Region " Data Table Access Utilities "

    ''' <summary>
    ''' Parse a row item to a double using the invariant culture, or NaN if it fails
    ''' </summary>
    ''' <param name="rowValue">An item from a datarow</param>
    Public Shared Function DoubleFromRowItemInvariant(ByVal rowValue As Object) As Double
        ' A DBNull item maps to NaN, so arithmetic on it carries NaN forward instead of throwing.
        If IsDBNull(rowValue) Then
            Return Double.NaN
        End If
        ' A boxed value of any of these numeric types is widened to Double. Other types, such as
        ' Boolean or Byte, fall through to NaN.
        If TypeOf rowValue Is Double Or TypeOf rowValue Is Single Or TypeOf rowValue Is Decimal Or TypeOf rowValue Is Integer Or TypeOf rowValue Is Long Or TypeOf rowValue Is Short Then
            Return CType(rowValue, Double)
        End If
        If TypeOf rowValue Is String Then
            Dim _double As Double
            ' NumberStyles.Any with the invariant culture accepts signs, thousands separators,
            ' currency symbols and exponents, so "1,234.5" gives 1234.5 and "1.5E3" gives 1500.
            If Double.TryParse(CType(rowValue, String), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, _double) Then
                Return _double
            Else
                Return Double.NaN
            End If
        Else
            Return Double.NaN
        End If
    End Function

    ''' <summary>
    ''' Parse a row item to an Integer using the invariant culture, or min value if it fails
    ''' </summary>
    ''' <param name="rowValue">An item from a datarow</param>
    Public Shared Function IntegerFromRowItemInvariant(ByVal rowValue As Object) As Integer
        If IsDBNull(rowValue) Then
            ' Integer.MinValue marks a missing value, so a real stored value equal to it cannot be
            ' told apart from one.
            Return Integer.MinValue
        End If
        If TypeOf rowValue Is Double Or TypeOf rowValue Is Single Or TypeOf rowValue Is Decimal Or TypeOf rowValue Is Integer Or TypeOf rowValue Is Long Or TypeOf rowValue Is Short Then
            ' Conversion to Integer rounds to the nearest whole number, with halves going to the
            ' even one, so 2.5 gives 2 and 3.5 gives 4. A number outside the Integer range throws
            ' instead of returning the marker.
            Return CType(rowValue, Integer)
        End If
        If TypeOf rowValue Is String Then
            Dim _int As Integer
            ' With NumberStyles.Any a decimal point is allowed only when the fraction digits are
            ' zero: "12.0" gives 12, while "12.5" fails and yields Integer.MinValue.
            If Integer.TryParse(CType(rowValue, String), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, _int) Then
                Return _int
            Else
                Return Integer.MinValue
            End If
        Else
            Return Integer.MinValue
        End If
    End Function

    ''' <summary>
    ''' Parse a row item to a DateTime using the invariant culture, or DateTime.MinValue if it fails
    ''' </summary>
    ''' <param name="rowValue">An item from a datarow</param>
    Public Shared Function DateFromRowItemInvariant(ByVal rowValue As Object) As DateTime
        If IsDBNull(rowValue) Then
            Return DateTime.MinValue
        End If
        If TypeOf rowValue Is DateTime Or TypeOf rowValue Is DateTimeOffset Then
            If TypeOf rowValue Is DateTimeOffset Then
                ' A DateTimeOffset keeps its clock time and loses its offset.
                Return DirectCast(rowValue, DateTimeOffset).DateTime
            End If
            Return CType(rowValue, DateTime)
        End If
        If TypeOf rowValue Is String Then
            Dim _date As DateTime
            ' The invariant culture reads numeric dates with the month before the day, whatever
            ' the machine's own settings.
            If DateTime.TryParse(CType(rowValue, String), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, _date) Then
                Return _date
            Else
                Return DateTime.MinValue
            End If
        Else
            Return DateTime.MinValue
        End If
    End Function


#End Region

End Class
