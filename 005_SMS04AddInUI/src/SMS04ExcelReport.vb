' Builds an Excel workbook report through the C1Excel library, one sheet at a time, and offers it
' to the user as a saved file. `SheetAdd` creates a sheet and makes it `CurrentSheet`, and every
' writing, sizing and styling helper acts on that current sheet, so one must be called before the
' others. The shared styles are created against the workbook in `ClearBook`, which the constructor
' runs before anything else. The usual order is: fill cells through the helpers, call
' `AutoSizeColumns`, then `AutoSizeTableHeaderRows`, which reads the widths just set. Last,
' `SaveFileDialog` writes the file and tries to open it.
Imports System.Globalization
Imports System.Windows.Forms
Public Class SMS04ExcelReport

    Private C1XLBook As New pc7pvr7ExcelReportForm
    Protected XLBook As C1.C1Excel.C1XLBook
    Public CurrentSheet As C1.C1Excel.XLSheet = Nothing
    Public Const FontName As String = "Arial"
    Dim mReportWidthInColumns As Integer
    Dim mReportHeaderHeightInRows As Integer
    Private ReadOnly mReportContext As IOpenExcelReportData
    Private m10PointBoldStyle As C1.C1Excel.XLStyle
    Private mStyleWithDashedTopBorder As C1.C1Excel.XLStyle
    Private mStyleWithSolidTopBorder As C1.C1Excel.XLStyle
    Public mSectionHeaderStyle As C1.C1Excel.XLStyle
    Private mTableHeaderStyle As C1.C1Excel.XLStyle
    Private mFilledHeaderStyle As C1.C1Excel.XLStyle
    Private mRightAlignStyle As C1.C1Excel.XLStyle
    Private mLeftAlignStyle As C1.C1Excel.XLStyle
    Private mBorderStyle As C1.C1Excel.XLStyle
    Private mGrayBackgroundStyle As C1.C1Excel.XLStyle
    Protected mLayerStartingColumn As Integer = 2
    Sub New(ReportContext As IOpenExcelReportData, ReportWidthInColumns As Integer, Optional ReportHeaderHeightInRows As Integer = 2)
        mReportWidthInColumns = ReportWidthInColumns
        mReportHeaderHeightInRows = ReportHeaderHeightInRows
        mReportContext = ReportContext
        ' Runs last so the workbook and all shared styles exist before any sheet helper is used.
        ClearBook()
    End Sub
    ''' <summary>
    ''' Empties the workbook taken from the form and rebuilds every shared style. The styles are
    ''' recreated because each `XLStyle` is constructed for this particular book.
    ''' </summary>
    Protected Overridable Sub ClearBook()
        XLBook = C1XLBook.XLBook
        XLBook.Sheets.Clear()
        m10PointBoldStyle = New C1.C1Excel.XLStyle(XLBook) With {.Font = New Font(FontName, 10, FontStyle.Bold), .WordWrap = True}
        mStyleWithDashedTopBorder = New C1.C1Excel.XLStyle(XLBook) With {.Font = New Font(FontName, 10), .BorderTop = C1.C1Excel.XLLineStyleEnum.MediumDashed, .BorderColorTop = Color.Black}
        mStyleWithSolidTopBorder = New C1.C1Excel.XLStyle(XLBook) With {.Font = New Font(FontName, 10), .BorderTop = C1.C1Excel.XLLineStyleEnum.Thick, .BorderColorTop = Color.Black}
        mFilledHeaderStyle = New C1.C1Excel.XLStyle(XLBook) With {.Font = New Font(FontName, 10, FontStyle.Bold), .BackColor = Color.Black, .ForeColor = Color.White, .WordWrap = True}
        mBorderStyle = New C1.C1Excel.XLStyle(XLBook) With {.BorderBottom = C1.C1Excel.XLLineStyleEnum.Medium, .BorderTop = C1.C1Excel.XLLineStyleEnum.Medium, .BorderLeft = C1.C1Excel.XLLineStyleEnum.Medium, .BorderRight = C1.C1Excel.XLLineStyleEnum.Medium}
        mSectionHeaderStyle = New C1.C1Excel.XLStyle(XLBook) With {.Font = New Font(FontName, 11, FontStyle.Bold)}
        mTableHeaderStyle = New C1.C1Excel.XLStyle(XLBook) With {.Font = New Font(FontName, 10, FontStyle.Bold), .BorderBottom = C1.C1Excel.XLLineStyleEnum.Medium, .BorderColorBottom = Color.Black, .AlignVert = C1.C1Excel.XLAlignVertEnum.Center, .WordWrap = True}
        mRightAlignStyle = New C1.C1Excel.XLStyle(XLBook) With {.AlignHorz = C1.C1Excel.XLAlignHorzEnum.Right}
        mLeftAlignStyle = New C1.C1Excel.XLStyle(XLBook) With {.AlignHorz = C1.C1Excel.XLAlignHorzEnum.Left}
        mGrayBackgroundStyle = New C1.C1Excel.XLStyle(XLBook) With {.BackColor = System.Drawing.Color.DarkGray}
    End Sub

    Protected ReadOnly Property ReportContext As IOpenExcelReportData
        Get
            Return mReportContext
        End Get
    End Property

    Protected ReadOnly Property BorderStyle As C1.C1Excel.XLStyle
        Get
            Return mBorderStyle
        End Get
    End Property

    Protected ReadOnly Property FilledHeaderStyle As C1.C1Excel.XLStyle
        Get
            Return mFilledHeaderStyle
        End Get
    End Property

    Protected ReadOnly Property EnglishUnitsSelected As Boolean
        Get
            Return mReportContext.EnglishUnitsSelected
        End Get
    End Property

    Protected Function OpenDataset(SQL As String) As DataSet
        Return mReportContext.OpenDataset(SQL)
    End Function
    ''' <summary>
    ''' Writes `Value`, and `Value2` if given, into two neighbouring cells at `Col` and `Col + 1`,
    ''' both right-aligned. A Nothing `Value2` leaves the second cell untouched.
    ''' </summary>
    Public Sub AddRightAlignedItem(Row As Integer, Col As Integer, Value As Object, Optional Value2 As Object = Nothing)
        CurrentSheet.Item(Row, Col).Value = Value
        CurrentSheet.Item(Row, Col).Style = mRightAlignStyle
        If Value2 IsNot Nothing Then
            CurrentSheet.Item(Row, Col + 1).Value = Value2
            CurrentSheet.Item(Row, Col + 1).Style = mRightAlignStyle
        End If
    End Sub
    ''' <summary>
    ''' The caller passes the row pair first, then the column pair. The range is merged before any
    ''' style or value is applied, and the range is returned so the caller can change it further.
    ''' </summary>
    Protected Function MergedCellRangeOnCurrentSheet(startRow As Integer, endRow As Integer, startCol As Integer, endCol As Integer, Optional style As C1.C1Excel.XLStyle = Nothing, Optional value As Object = Nothing) As C1.C1Excel.XLCellRange
        Dim CL = New C1.C1Excel.XLCellRange(startRow, endRow, startCol, endCol)
        CurrentSheet.MergedCells.Add(CL)
        If style IsNot Nothing Then CL.Style = style
        If value IsNot Nothing Then CL.Value = value
        Return CL
    End Function
    Protected Sub SetCellValueOnCurrentSheet(row As Integer, col As Integer, value As Object, Optional styleToApply As C1.C1Excel.XLStyle = Nothing)
        With Me.CurrentSheet.Item(row, col)
            .Value = value
            If styleToApply IsNot Nothing Then .Style = styleToApply
        End With
    End Sub

    Protected ReadOnly Property ThicknessText As String
        Get
            Return mReportContext.ThicknessText
        End Get
    End Property
    ''' <summary>
    ''' Sheet names lose the characters Excel forbids in them. The forward slash becomes a dash and
    ''' the other forbidden characters are removed.
    ''' </summary>
    Public Function SheetAdd(Header As String, Optional PrintHeader As String = "") As C1.C1Excel.XLSheet
        If PrintHeader = "" Then PrintHeader = Header
        'this needs to clean the header string
        Header = Header.Replace("*", "")
        Header = Header.Replace("[", "")
        Header = Header.Replace("]", "")
        Header = Header.Replace("/"c, "-"c)
        Header = Header.Replace("\", "")
        Header = Header.Replace("?", "")
        Header = Header.Replace(":", "")
        ' 27 characters leaves room for the three-digit suffix added below.
        If Header.Length > 27 Then Header = Header.Substring(0, 27)       'trim
        Dim s As String = ""
        ' The suffix counts existing sheets whose name contains the cleaned header, including
        ' substring matches. For example, with "Summary" and "Summary001" already present, the
        ' first match gives "001" and the second gives "002", so the new sheet is "Summary002". No
        ' match leaves the name unsuffixed.
        For Each existingSheet As C1.C1Excel.XLSheet In XLBook.Sheets
            If existingSheet.Name.Contains(Header) Then
                If s <> "" Then
                    Dim l As Integer = Integer.Parse(s)
                    l = l + 1
                    s = l.ToString("000")
                Else
                    s = "001"
                End If
            End If
        Next
        ' The new sheet becomes `CurrentSheet`, so all later helpers write to it. The unshortened
        ' print header goes to the printed page header.
        Dim Sheet As C1.C1Excel.XLSheet = XLBook.Sheets.Add
        Sheet.PrintSettings.Header = PrintHeader
        Sheet.Name = Header & s
        CurrentSheet = Sheet
        Return Sheet
    End Function
    ''' <summary>
    ''' When both flags are set, `Underline` wins over `fill`. With neither flag, the cell gets
    ''' plain 10-point bold with word wrap.
    ''' </summary>
    Protected Sub AddColumnHeader(Row As Integer, Col As Integer, Header As String, Optional Underline As Boolean = False, Optional fill As Boolean = False)
        With CurrentSheet(Row, Col)
            .Value = Header
            If Underline Then
                .Style = mTableHeaderStyle
            ElseIf fill Then
                .Style = mFilledHeaderStyle
            Else
                .Style = m10PointBoldStyle
            End If
        End With
    End Sub

    Public Sub AddSectionHeader(Row As Integer, Col As Integer, Header As String)
        With CurrentSheet(Row, Col)
            .Value = Header
            .Style = mSectionHeaderStyle
        End With
    End Sub

    ''' <summary>
    ''' `Row` is ByRef and moves down one row after the headers are written, so the caller continues
    ''' on the next free row. A Nothing list leaves `Row` unchanged.
    ''' </summary>
    Public Sub AddColumnHeaders(ByRef Row As Integer, Col As Integer, Headers As List(Of Object), Optional Underline As Boolean = False)
        If Headers IsNot Nothing Then
            For Each s As String In Headers
                AddColumnHeader(Row, Col, s, Underline)
                Col += 1
            Next
            Row += 1
        End If
    End Sub
    ''' <summary>
    ''' Linear scan of the current sheet's merged ranges. `AutoSizeColumns` uses it to skip merged
    ''' cells, whose text spans several columns.
    ''' </summary>
    Private Function cellIsInARange(row As Integer, col As Integer) As Boolean
        For Each R As C1.C1Excel.XLCellRange In CurrentSheet.MergedCells
            If R.Contains(CurrentSheet, row, col) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Measures cell text with a screen graphics context. It uses the cell's font, or the book's
    ''' default font when the cell has none.
    ''' </summary>
    Public Sub AutoSizeColumns(Optional specialTreatmentForTableHeaders As Boolean = False)
        ' tries to size the columns so that all contents can be seen. 
        'try and get formatted text in text excel cells. Should get formatted text, even for dates
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            'set column width from the largest cell

            For c As Integer = 0 To CurrentSheet.Columns.Count - 1
                ' Holds the widest measured pixel width in this column so far. It is reset for
                ' each column, and -1 means nothing has been measured yet.
                Dim wThis As Double = -1
                For r As Integer = 0 To CurrentSheet.Rows.Count - 1
                    If Not cellIsInARange(r, c) Then
                        Dim o As Object = CurrentSheet.Item(r, c).Value
                        Dim s As String
                        If o IsNot Nothing Then
                            Dim S_ As String = o.ToString()
                            Dim FmtSpec As C1.C1Excel.XLStyle = CurrentSheet.Item(r, c).Style
                            If FmtSpec IsNot Nothing Then
                                ' When the cell style has an Excel number format and the value is
                                ' formattable, the Excel format is converted to a .NET format. The
                                ' value is then measured as it will be displayed, for example a
                                ' date rather than its raw value.
                                If FmtSpec.Format.Length() > 0 Then
                                    Dim o_ = TryCast(o, IFormattable)
                                    If o_ IsNot Nothing Then
                                        Dim s__ = C1.C1Excel.XLStyle.FormatXLToDotNet(FmtSpec.Format)
                                        S_ = o_.ToString(s__, CultureInfo.CurrentCulture)
                                    End If
                                End If
                            End If

                            Dim ft As Font = XLBook.DefaultFont
                            If FmtSpec IsNot Nothing Then
                                If FmtSpec.Font IsNot Nothing Then ft = FmtSpec.Font
                            End If
                            ' With the special treatment on, table header cells get no "XX"
                            ' padding, because they are sized by their widest word below.
                            If specialTreatmentForTableHeaders And FmtSpec IsNot Nothing AndAlso FmtSpec Is mTableHeaderStyle Then
                                s = S_
                            Else
                                s = S_ & "XX"          'slack factor for column width
                            End If
                            Dim sz As Size
                            If specialTreatmentForTableHeaders And FmtSpec IsNot Nothing AndAlso FmtSpec Is mTableHeaderStyle Then
                                sz = New Size(0, 0)
                                'Interpreting myself I believe, that the extra "slack factor" is between words separated by space, and not at all at end of cell.
                                If s <> "" Then
                                    ' worksheet has headers behaving like cell in a proportional fond.
                                    ' the slack factor will be the width of two chars in this font
                                    Dim szPlus As Size
                                    ' Each space-separated word is measured with one extra "X",
                                    ' and the widest word sets the width. For example, "Layer
                                    ' Thickness" is sized to "ThicknessX", so the header wraps
                                    ' onto two lines instead of forcing a wide column.
                                    For Each sbit As String In s.Split(CType(New String() {" "}, String()), StringSplitOptions.None)
                                        szPlus = Size.Ceiling(g.MeasureString(sbit + "X", ft))
                                        If szPlus.Width > sz.Width Then sz.Width = szPlus.Width
                                    Next
                                End If

                            Else
                                sz = Size.Ceiling(g.MeasureString(s, ft))
                            End If
                            If sz.Width > wThis Then wThis = sz.Width
                        End If
                        ' This runs for every non-merged row, so the column width follows the
                        ' running maximum. After the last row it equals the widest cell. Rows
                        ' before the first value leave the width alone.
                        If wThis > -1 Then CurrentSheet.Columns(c).Width = C1.C1Excel.C1XLBook.PixelsToTwips(wThis)

                    End If
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Must run after the column widths are final, because it measures each header against the
    ''' width now stored for its column.
    ''' </summary>
    Public Sub AutoSizeTableHeaderRows()
        ' makes taller the table header rows, if the first line has overflowed the column width
        'assumes wordwrap, when MeasureString returns a Width that is a multiple of the column behind it
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Dim wThis As Double
            For r As Integer = 0 To CurrentSheet.Rows.Count - 1
                wThis = -1
                For c As Integer = 0 To CurrentSheet.Columns.Count - 1
                    Dim o As Object = CurrentSheet.Item(r, c).Value
                    Dim s As String
                    If CurrentSheet.Item(r, c).Style Is mTableHeaderStyle Then
                        If o IsNot Nothing Then
                            s = o.ToString()
                            If s.Length > 0 Then
                                Dim sz As Size = Size.Ceiling(g.MeasureString(s, mTableHeaderStyle.Font))
                                Dim ct As Double = C1.C1Excel.C1XLBook.TwipsToPixels(CurrentSheet.Columns(c).Width)
                                If sz.Width > ct Then
                                    'overflowing. what should be height, if wordwrap?
                                    Dim ht As Double = Math.Ceiling(sz.Width / ct) * sz.Height
                                    If ht > wThis Then wThis = ht
                                End If
                            End If
                        End If
                    End If
                Next
                ' A row's height changes only if at least one of its table-header cells
                ' overflowed. The tallest estimate in that row is used.
                If wThis > 0 Then CurrentSheet.Rows(r).Height = C1.C1Excel.C1XLBook.PixelsToTwips(wThis)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' `spacing` leaves that many empty columns between values. For example, `spacing` 1 from
    ''' column 2 writes to columns 2, 4, 6 and so on.
    ''' </summary>
    Public Sub AddValues(Row As Integer, Col As Integer, Values As List(Of Object), Optional spacing As Integer = 0)
        For Each o As Object In Values
            CurrentSheet.Item(Row, Col).Value = o
            Col += 1 + spacing
        Next
    End Sub

    ''' <summary>
    ''' Same placement as `AddValues`, but every written cell also gets the dashed top border.
    ''' </summary>
    Protected Sub AddValuesWithTopBorder(Row As Integer, Col As Integer, Values As List(Of Object), Optional spacing As Integer = 0)
        For Each o As Object In Values
            CurrentSheet.Item(Row, Col).Value = o
            CurrentSheet.Item(Row, Col).Style = mStyleWithDashedTopBorder
            Col += 1 + spacing
        Next
    End Sub


    Protected Sub SaveFileDialog(ToolID As String)
        Using sfd As New SaveFileDialog With {.Filter = "Excel Worksheets|*.xls", .FileName = ToolID & ".xls", .RestoreDirectory = True}
            If sfd.ShowDialog() = DialogResult.OK Then
                If Not String.IsNullOrEmpty(sfd.FileName) Then
                    Try
                        ' If the save fails, a message is shown and the method returns, so there
                        ' is no attempt to open a file that was not written.
                        XLBook.Save(sfd.FileName)
                    Catch ex As Exception
                        MessageBox.Show("Is the selected file open or in use?", "Can't Save Report File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    End Try
                    Try
                        ' this opens Excel with the saved file
                        System.Diagnostics.Process.Start(sfd.FileName)
                    Catch ex As Exception
                        MessageBox.Show("Excel was not found on your machine, so it could not be automatically opened.", "Cannot Open Excel", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If

            End If
        End Using
    End Sub


    Public Sub RowDarkGray(RowNumber As Integer)
        ' Applies the gray background as the style of the whole row.
        CurrentSheet.Rows(RowNumber).Style = mGrayBackgroundStyle
    End Sub


End Class
