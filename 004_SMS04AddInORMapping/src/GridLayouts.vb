Imports System.IO

''' <summary>
''' The user's saved grid layouts, one for each tool and table, kept as XML in a file of the client
''' data directory. Saving or deleting a layout writes the file at once.
''' </summary>
Public Class GridLayouts
    Implements ICollectGridLayouts

    ''' <summary>
    ''' ReadUserData joins this name to the client data directory to give mFilePath, so each user's
    ''' layouts live in one file.
    ''' </summary>
    Private Const LayoutsFileName As String = "GridLayouts.xml"
    ''' <summary>
    ''' Stays empty until ReadUserData runs. WriteUserData checks for the empty path and writes
    ''' nothing in that case.
    ''' </summary>
    Private mFilePath As String = ""
    ''' <summary>
    ''' Starts with the empty schema, so Item and Delete work before ReadUserData is called, with
    ''' changes kept only in memory.
    ''' </summary>
    Private mData As DataSet = NewLayoutData()

    ''' <summary>
    ''' Builds two unrelated tables. Layouts holds one row per tool and table pair, and Columns
    ''' holds one row per grid column. The two are linked only by matching ToolName and TableName
    ''' strings.
    ''' </summary>
    Private Shared Function NewLayoutData() As DataSet
        Dim ds As New DataSet("GridLayouts")
        With ds.Tables.Add("Layouts").Columns
            .Add("ToolName") : .Add("TableName")
            .Add("HeaderHeight", GetType(Integer)) : .Add("RowHeight", GetType(Integer))
            .Add("VerticalLineColor") : .Add("HorizontalLineColor")
            .Add("WrapColumns", GetType(Boolean)) : .Add("ColsFrozen", GetType(Integer))
            .Add("FontName") : .Add("FontSize", GetType(Single)) : .Add("FontStyle", GetType(Integer))
        End With
        With ds.Tables.Add("Columns").Columns
            .Add("ToolName") : .Add("TableName") : .Add("UniqueID") : .Add("Caption")
            .Add("Width", GetType(Integer)) : .Add("Visible", GetType(Boolean)) : .Add("Order", GetType(Integer))
            .Add("SortOrder", GetType(Integer)) : .Add("SortDirection", GetType(Integer))
        End With
        Return ds
    End Function

    Public Sub ReadUserData(ClientDataDirectory As String) Implements ICollectGridLayouts.ReadUserData
        mFilePath = Path.Combine(ClientDataDirectory, LayoutsFileName)
        ' Resets to an empty schema before reading. A missing file therefore leaves no layouts,
        ' and a second call replaces the earlier data rather than merging with it. IgnoreSchema
        ' loads the file into the columns defined here.
        mData = NewLayoutData()
        If File.Exists(mFilePath) Then mData.ReadXml(mFilePath, XmlReadMode.IgnoreSchema)
    End Sub

    Public Sub WriteUserData() Implements ICollectGridLayouts.WriteUserData
        ' Before ReadUserData there is no file to write to, so the layouts stay in memory. The data folder
        ' need not exist yet for a new user.
        If mFilePath = "" Then Exit Sub
        Directory.CreateDirectory(Path.GetDirectoryName(mFilePath))
        mData.WriteXml(mFilePath)
    End Sub

    Private Function LayoutRows(Table As String, ToolName As String, TableName As String) As List(Of DataRow)
        ' Keys are compared as strings through ToString, so a DBNull key matches an empty name.
        ' ToList copies the matches, which lets RemoveLayout delete rows while looping over them.
        Return mData.Tables(Table).Rows.Cast(Of DataRow).Where(Function(r) r("ToolName").ToString = ToolName AndAlso r("TableName").ToString = TableName).ToList
    End Function

    Private Sub RemoveLayout(ToolName As String, TableName As String)
        ' Clears both the layout row and all of its column rows. A layout saved first with five
        ' columns and then with three ends up with exactly three column rows.
        For Each Table As String In {"Layouts", "Columns"}
            For Each r As DataRow In LayoutRows(Table, ToolName, TableName)
                mData.Tables(Table).Rows.Remove(r)
            Next
        Next
    End Sub

    Public Sub Delete(ToolName As String, TableName As String) Implements ICollectGridLayouts.Delete
        RemoveLayout(ToolName, TableName)
        WriteUserData()
    End Sub

    Default Public Property Item(ToolName As String, TableName As String) As IDescribeAGridLayout Implements ICollectGridLayouts.Item
        Get
            ' If the file holds more than one row for the pair, only the first is used.
            Dim r As DataRow = LayoutRows("Layouts", ToolName, TableName).FirstOrDefault
            If r Is Nothing Then Return Nothing
            ' Colours come back as the stored colour names. FontStyle is rebuilt from the integer
            ' that the setter stored.
            Dim Layout As New DefIDescribeAGridLayout(CInt(r("HeaderHeight")), CInt(r("RowHeight")), r("VerticalLineColor").ToString, r("HorizontalLineColor").ToString,
                                                      CBool(r("WrapColumns")), CInt(r("ColsFrozen")), r("FontName").ToString, CSng(r("FontSize")), CType(r("FontStyle"), FontStyle))
            For Each c As DataRow In LayoutRows("Columns", ToolName, TableName)
                Layout.Columns.Add(New DefIDescribeAGridColumn(c("UniqueID").ToString, c("Caption").ToString, CInt(c("Width")), CBool(c("Visible")), CInt(c("Order")),
                                                               CInt(c("SortOrder")), CType(c("SortDirection"), IDescribeAGridColumn.SortDirectionEnum)))
            Next
            Return Layout
        End Get
        Set(value As IDescribeAGridLayout)
            ' Removing first makes the setter a replace. Without it, old column rows would remain
            ' beside the new ones.
            RemoveLayout(ToolName, TableName)
            With value
                ' Rows.Add fills values by position, so this order must match the column order in
                ' NewLayoutData. Colours are stored by Name and font size in points.
                mData.Tables("Layouts").Rows.Add(ToolName, TableName, .HeaderHeight, .RowHeight, .VerticalLineColor.Name, .HorizontalLineColor.Name,
                                                 .WrapColumns, .ColsFrozen, .Font.Name, .Font.SizeInPoints, CInt(.Font.Style))
                For Each c As IDescribeAGridColumn In .Columns
                    mData.Tables("Columns").Rows.Add(ToolName, TableName, c.UniqueID, c.Caption, c.Width, c.Visible, c.Order, c.SortOrder, CInt(c.SortDirection))
                Next
            End With
            ' Each save rewrites the whole file at once.
            WriteUserData()
        End Set
    End Property

End Class
