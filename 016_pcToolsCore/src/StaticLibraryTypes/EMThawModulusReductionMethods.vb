' Offers two thaw modulus reduction methods through a single shared instance, whose Items property
' builds the list on first read and returns the same list afterwards. Each record takes its
' identifier from EMModulusReductionMethodOptions.UniqueIDs, so it matches the identifiers used
' there. Each also carries a description and an ordinal of 0 or 1.
Imports System.Collections.Generic

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMThawModulusReductionMethods
    ''' <summary>
    ''' Unlike the sibling collections, this list belongs to the instance, and the constructor
    ''' leaves it Nothing until Items is first read.
    ''' </summary>
    Private mList As List(Of EMThawModulusReductionMethod)
    Private Shared mSingleton As New EMThawModulusReductionMethods

#Region " Constructor "

    Private Sub New()
        'no code required
    End Sub

#End Region

#Region "Public Shared Functions and Properties"

    Public Shared ReadOnly Property ThawModulusReductionMethods As EMThawModulusReductionMethods
        Get
            Return mSingleton
        End Get
    End Property

    Public ReadOnly Property Items As IEnumerable(Of EMThawModulusReductionMethod)
        Get
            ' The first read creates and fills the list; later reads return it unchanged, holding
            ' the factors method first, then the FASSI/FAIR values method.
            If mList Is Nothing Then
                mList = New List(Of EMThawModulusReductionMethod)
                mList.Add(New ThawModulusReductionFactors)
                mList.Add(New FASSIOrFAIRValues)
            End If
            Return mList
        End Get
    End Property

#End Region

#Region "Public MustInherit Class"

    Public MustInherit Class EMThawModulusReductionMethod : Inherits DefCommon
        Friend Sub New(uniqueID As String, description As String, enumValue As Integer)
            MyBase.New(uniqueID, description, enumValue)
        End Sub
    End Class

#End Region

#Region "Friend Common Classes"

    Private Class ThawModulusReductionFactors : Inherits EMThawModulusReductionMethod
        ' Common records have pre-defined primary keys that must be specified.
        Friend Sub New()
            MyBase.New(EMModulusReductionMethodOptions.UniqueIDs.UseModulusReductionFactors, _
                      "Use thaw modulus reduction factors", 0)
        End Sub
    End Class
    Private Class FASSIOrFAIRValues : Inherits EMThawModulusReductionMethod
        ' Common records have pre-defined primary keys that must be specified.
        Friend Sub New()
            MyBase.New(EMModulusReductionMethodOptions.UniqueIDs.UseFassiFairValues, _
                      "Use FASSI or FAIR values", 1)
        End Sub
    End Class

#End Region
 
End Class
End Namespace
