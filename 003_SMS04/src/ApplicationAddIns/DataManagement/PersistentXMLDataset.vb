Option Explicit On
Option Strict On


Namespace ApplicationAddIns.DataManagement
    ''' <summary>
    ''' Stores a whole DataSet in one file, either as XML with its schema or through
    ''' BinaryFormatter, and reads it back the same way; the flag chosen at construction must match
    ''' the one used when the file was written.
    ''' </summary>
    Public Class PersistentXMLDataset
        Inherits PersistentDatasetManager

        Private mUseBinarySerializer As Boolean
        Private mFileName As String

        Public Sub New(FileName As String, Optional UseBinarySerializer As Boolean = False)
            Me.mUseBinarySerializer = UseBinarySerializer
            Me.mFileName = FileName
        End Sub

        ''' <summary>
        ''' Only checks that the file is present; its contents are not examined.
        ''' </summary>
        Protected Overrides ReadOnly Property DatasetExists() As Boolean
            Get
                Return System.IO.File.Exists(Me.mFileName)
            End Get
        End Property
        Protected Overrides Sub Save(ByVal DS As DataSet)
            ' Commits pending changes first, so rows are written as unchanged and the caller's
            ' DataSet also ends with no pending edits.
            DS.AcceptChanges()
            If Me.mUseBinarySerializer Then
                ' With the Binary remoting format, the formatter stores table data in binary form
                ' instead of embedded XML.
                DS.RemotingFormat = SerializationFormat.Binary
                Dim formatter As System.Runtime.Serialization.IFormatter
                formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                Dim stream As System.IO.Stream = Nothing
                Try
                    stream = New IO.FileStream(Me.mFileName, System.IO.FileMode.Create)
                    formatter.Serialize(stream, DS)
                Finally
                    ' Closes the file even when serialization throws, so the file is not left
                    ' locked.
                    If stream IsNot Nothing Then
                        stream.Flush()
                        stream.Close()
                        stream.Dispose()
                    End If
                End Try
            Else
                DS.WriteXml(Me.mFileName, XmlWriteMode.WriteSchema)
            End If

        End Sub
        Protected Overrides Function Open() As DataSet
            If Me.mUseBinarySerializer Then
                Dim DS As New DataSet()
                DS.RemotingFormat = SerializationFormat.Binary
                Dim formatter As System.Runtime.Serialization.IFormatter
                formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                Dim stream As System.IO.Stream = Nothing
                Try
                    ' Open throws if the file is missing, so callers check DatasetExists first, as
                    ' AddInPreferences does.
                    stream = New IO.FileStream(Me.mFileName, System.IO.FileMode.Open)
                    DS = DirectCast(formatter.Deserialize(stream), DataSet)
                Finally
                    If stream IsNot Nothing Then
                        stream.Flush()
                        stream.Close()
                        stream.Dispose()
                    End If
                End Try
                Return DS
            Else
                Dim DS As New DataSet()
                ' ReadSchema restores the column types and lengths that Save wrote with
                ' WriteSchema.
                DS.ReadXml(Me.mFileName, XmlReadMode.ReadSchema)
                Return DS
            End If
        End Function
    End Class
End Namespace
