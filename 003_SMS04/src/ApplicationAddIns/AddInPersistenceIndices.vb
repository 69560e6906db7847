' Holds a fixed set of identifying values for an add-in: a class name and four owner strings, with
' the owners normalized once in the constructor. The derived class adds a site identifier and
' passes the shared values to the base constructor.
Imports SMS04.SecurityControls
Imports SMS04.APIClasses
Imports SMS04.CommonFunctions
Imports SMS04.Persistence
Imports SMS04.ApplicationAddIns

Namespace ApplicationAddIns

    Public Class AddInPersistenceIndicesBase

        ''' <summary>
        ''' Marker that replaces any empty owner, so an owner property never returns an empty
        ''' string.
        ''' </summary>
        Public Const BlankFieldValue As String = "$BLANK$"

        Private mUID_AddInClassName As String
        Private mOwner_1 As String
        Private mOwner_2 As String
        Private mOwner_3 As String
        Private mOwner_4 As String

        Public Sub New(ByVal UID_AddInClassName As String, _
                      ByVal Owner_1 As String, _
                      ByVal Owner_2 As String, _
                      ByVal Owner_3 As String, _
                      ByVal Owner_4 As String)

            mUID_AddInClassName = UID_AddInClassName

            ' Only the owners are normalized; the class name is stored exactly as given.
            mOwner_1 = ForceNonEmpty(Owner_1)
            mOwner_2 = ForceNonEmpty(Owner_2)
            mOwner_3 = ForceNonEmpty(Owner_3)
            mOwner_4 = ForceNonEmpty(Owner_4)

        End Sub

        ''' <summary>
        ''' An empty input, or Nothing, which VB's = operator treats as equal to "", yields the
        ''' marker. Any other value is cut to at most 32 characters, so a 40-character owner keeps
        ''' its first 32 and a 10-character owner is unchanged.
        ''' </summary>
        Private Function ForceNonEmpty(ByVal s As String) As String
            If s = "" Then
                Return BlankFieldValue
            Else
                Return Left(s, 32)
            End If
        End Function

        Public ReadOnly Property UID_AddInClassName() As String
            Get
                Return mUID_AddInClassName
            End Get
        End Property

        Public ReadOnly Property Owner_1() As String
            Get
                Return mOwner_1
            End Get
        End Property

        Public ReadOnly Property Owner_2() As String
            Get
                Return mOwner_2
            End Get
        End Property

        Public ReadOnly Property Owner_3() As String
            Get
                Return mOwner_3
            End Get
        End Property

        Public ReadOnly Property Owner_4() As String
            Get
                Return mOwner_4
            End Get
        End Property

    End Class

    Public Class AddInPersistenceIndices
        Inherits AddInPersistenceIndicesBase

        Private mUID_AddInSite As String

        Public Sub New(ByVal UID_AddInSite As String, _
                       ByVal UID_AddInClassName As String, _
                       ByVal Owner_1 As String, _
                       ByVal Owner_2 As String, _
                       ByVal Owner_3 As String, _
                       ByVal Owner_4 As String)

            ' The base constructor runs first, so the owners are already normalized before the
            ' site identifier is stored; that identifier is kept unchanged.
            MyBase.New(UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4)

            mUID_AddInSite = UID_AddInSite

        End Sub

        Public ReadOnly Property UID_AddInSite() As String
            Get
                Return mUID_AddInSite
            End Get
        End Property

    End Class


End Namespace
