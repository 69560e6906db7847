' Holds a fixed set of three analysis load frequency records, created together when the shared
' instance is first initialized and reached through Members. Each record passes an identifier, a
' description and an ordinal to DefCommon, and exposes a load frequency in hertz through
' IAmAnAnalysisLoadFrequency; ToString returns the base Name for display.
Namespace pcToolsCore.StaticLibraryTypes
''' <summary>
''' enumerated list of analysis types
''' </summary>
Public NotInheritable Class AnalysisLoadFrequencies
    Inherits DefICollectObjectsWithAReadonlyName(Of IAmAnAnalysisLoadFrequency)
    Private Shared _members As New AnalysisLoadFrequencies

#Region " Constructor "
    Public Shared ReadOnly Property Members As AnalysisLoadFrequencies
        Get
            Return _members
        End Get
    End Property

    ''' <summary>
    ''' Each call adds three new records to that instance, in ordinal order 0, 1, 2. Because the
    ''' constructor is Friend, other code in the assembly can build further collections besides the
    ''' shared one.
    ''' </summary>
    Friend Sub New()
        MyBase.Add(New RunwayLoadFrequency)
        MyBase.Add(New OverrunTaxiwayApronLoadFrequency)
        MyBase.Add(New OtherLoadFrequency)
    End Sub
#End Region

#Region "Public Classes"

    Public MustInherit Class EMAnalysisLoadFrequency
        Inherits DefCommon
        Implements IAmAnAnalysisLoadFrequency

        ''' <summary>
        ''' Set only in the constructor. Two records share 2 Hz and differ only by identifier,
        ''' description and ordinal, so the frequency alone cannot pick a record.
        ''' </summary>
        Private ReadOnly _loadFrequencyInHz As Integer

        Public Sub New(UniqueID As String, Description As String, Enumeration As Integer, loadFrequencyInHz As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
            _loadFrequencyInHz = loadFrequencyInHz
        End Sub

#Region " ToString Override"
        Public Overrides Function ToString() As String
            Return MyBase.Name
        End Function
#End Region

        Public ReadOnly Property LoadFrequencyInHz As Integer Implements IAmAnAnalysisLoadFrequency.LoadFrequencyInHz
            Get
                Return _loadFrequencyInHz
            End Get
        End Property
    End Class
#End Region

#Region "Public Classes as a CoreObject"

    Private Class RunwayLoadFrequency : Inherits EMAnalysisLoadFrequency
        Public Sub New()
            MyBase.New("10 - Runways", "10 Hz - Runways", 0, 10)
        End Sub
    End Class

    Private Class OverrunTaxiwayApronLoadFrequency : Inherits EMAnalysisLoadFrequency
        Friend Sub New()
            MyBase.New("2 - Overruns, Taxi, and Aprons", "2 Hz - Overruns, Taxiways, Aprons", 1, 2)
        End Sub
    End Class

    Private Class OtherLoadFrequency : Inherits EMAnalysisLoadFrequency
        Public Sub New()
            MyBase.New("2 - Everything Else", "2 Hz - Other", 2, 2)
        End Sub
    End Class
#End Region

End Class
End Namespace
