Imports System.IO
Imports System.IO.Compression

Namespace DD.StaticDataReader
    ''' <summary>
    ''' Reads a data set handed over as files: a folder, or a packed (.zip, .emsz) file holding the
    ''' same files, of DataSet XML files written with their schema (DataSet.WriteXml with
    ''' XmlWriteMode.WriteSchema). A path that is a single file is read as one such file.
    ''' </summary>
    Public Module Reader

        ''' <summary>
        ''' With IntoSchema the rows are read into Schema's tables under their own names. Otherwise
        ''' each file is one source database, and its tables are named by the file's name, an
        ''' underscore and the table's name: Network in pavement.xml is pavement_Network.
        ''' </summary>
        Public Function ReadData(ByVal Path As String, ByVal IsDirectory As Boolean, ByVal IntoSchema As Boolean, ByVal Schema As DataSet) As DataSet
            Dim Result As DataSet = If(IntoSchema, Schema, New DataSet)
            If Not IsDirectory Then
                Using Packed As ZipArchive = ZipFile.OpenRead(Path)
                    For Each Entry As ZipArchiveEntry In Packed.Entries
                        If Entry.Name.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) Then
                            Using Source As Stream = Entry.Open()
                                ReadFile(Source, IO.Path.GetFileNameWithoutExtension(Entry.Name), IntoSchema, Result)
                            End Using
                        End If
                    Next
                End Using
            Else
                Dim Files As String() = If(Directory.Exists(Path), Directory.GetFiles(Path, "*.xml"), {Path})
                For Each FileName As String In Files
                    Using Source As Stream = File.OpenRead(FileName)
                        ReadFile(Source, IO.Path.GetFileNameWithoutExtension(FileName), IntoSchema, Result)
                    End Using
                Next
            End If
            Return Result
        End Function

        Private Sub ReadFile(ByVal Source As Stream, ByVal DatabaseName As String, ByVal IntoSchema As Boolean, ByVal Result As DataSet)
            If IntoSchema Then
                Result.ReadXml(Source, XmlReadMode.IgnoreSchema)
            Else
                Dim Database As New DataSet
                Database.ReadXml(Source, XmlReadMode.ReadSchema)
                For Each Table As DataTable In Database.Tables
                    Dim Named As DataTable = Table.Copy()
                    Named.TableName = DatabaseName & "_" & Table.TableName
                    Result.Tables.Add(Named)
                Next
            End If
        End Sub
    End Module
End Namespace
