' Gives the data services one error sink, backed by a logger supplied from outside. Static Write
' logs a message and exception and also prints it to the console, and the lazily created singleton
' exposes the same sink as an ICollection(Of String) whose Add logs the string. SetAddIn must run
' before Write or Add, because both call the stored logger, which starts as Nothing.
Imports SMS04.DW.User
Imports SMS04.ApplicationAddIns
Imports WelleRia.pcFORTRAN

Namespace DS
    ''' <summary>
    ''' The private constructor means the only instance is the one Instance creates.
    ''' </summary>
    Public NotInheritable Class pcErrors
        Implements ICollection(Of String)

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Shared by every caller in the process, along with the logger below.
        ''' </summary>
        Private Shared mInstance As pcErrors = Nothing
        Private Shared mAddIn As SMS04.ApplicationAddIns.ILogErrors = Nothing

        ''' <summary>
        ''' Created on first read; callers see only the ICollection(Of String) interface, since all
        ''' members are implemented privately.
        ''' </summary>
        Public Shared ReadOnly Property Instance As ICollection(Of String)
            Get
                If mInstance Is Nothing Then
                    mInstance = New pcErrors
                End If
                Return mInstance
            End Get
        End Property


        ''' <summary>
        ''' Replaces the logger used by Write and Add for all callers.
        ''' </summary>
        Public Shared Sub SetAddIn(logger As SMS04.ApplicationAddIns.ILogErrors)
            mAddIn = logger
        End Sub

        ''' <summary>
        ''' The console line reads "Exception: " plus msg, followed by the exception's message when
        ''' ex is not Nothing.
        ''' </summary>
        Public Shared Sub Write(msg As String, ex As System.Exception)
            mAddIn.LogError(msg, ex)

            Dim s As String = "Exception: " + msg
            If ex IsNot Nothing Then
                s &= " Exception message:" & ex.Message
            End If
            Console.WriteLine(s)

        End Sub

        Private ReadOnly Property Count As Integer Implements ICollection(Of String).Count
            Get
                Throw New NotImplementedException
            End Get
        End Property

        Private ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of String).IsReadOnly
            Get
                Throw New NotImplementedException
            End Get
        End Property

        ''' <summary>
        ''' Each added string is logged with a new Exception whose message is pc07dsservices, so
        ''' these entries can be told apart in the log.
        ''' </summary>
        Private Sub Add(item As String) Implements ICollection(Of String).Add
            mAddIn.LogError(item, New Exception("pc07dsservices"))
        End Sub

        Private Sub Clear() Implements ICollection(Of String).Clear
            Throw New NotImplementedException
        End Sub

        Private Sub CopyTo(array() As String, arrayIndex As Integer) Implements ICollection(Of String).CopyTo
            Throw New NotImplementedException
        End Sub

        Private Function Contains(item As String) As Boolean Implements ICollection(Of String).Contains
            Throw New NotImplementedException
        End Function

        Private Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of String) Implements IEnumerable(Of String).GetEnumerator
            Throw New NotImplementedException
        End Function

        Private Function Remove(item As String) As Boolean Implements ICollection(Of String).Remove
            Throw New NotImplementedException
        End Function

        Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Throw New NotImplementedException
        End Function
    End Class
End Namespace
