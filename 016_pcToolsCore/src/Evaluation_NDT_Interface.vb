' Declares the pcToolsCore side of the NDT FWD data: file, test, drop, sensor, station, drop
' deflection and test station contracts. Each one inherits its Raw counterpart from
' pc07.NDT_FWD_Readers and adds identity, owner and name. Of the seven, only the file, test and
' drop declare members of their own, and only the test adds IHaveAnFDR.
Imports EngineeringModule
Imports pc07.NDT_FWD_Readers
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore
    Public Interface IAmAnNDTFWDFile
        Inherits pc07.NDT_FWD_Readers.IAmAnNDTFWDFileRaw,
            IHaveIdentity,
            IHaveAnOwner,
            IHaveAName
        ReadOnly Property DisplayName As String
        Property FileName() As String
        Property TestDate() As Date
        Property uLoadPlateRadius() As Double
    End Interface

    Public Interface IAmAnNDTFWDTest
        Inherits pc07.NDT_FWD_Readers.IAmAnNDTFWDTestRaw,
            IHaveIdentity,
            IHaveAnOwner,
            IHaveAName,
            IHaveAnFDR
        ReadOnly Property LocationName As String
        Property TestName() As String
    End Interface

    Public Interface IAmAnNDTFWDDrop
        Inherits IAmAnNDTFWDDropRaw,
            IHaveIdentity,
            IHaveAnOwner,
            IHaveAName
        ''' <summary>
        ''' The subgrade modulus comes in three read-only forms: one unprefixed, one with the eng
        ''' prefix and one with the u prefix. None of them can be set through this interface.
        ''' </summary>
        ReadOnly Property engEstimatedSubgradeModulus As Double
        ReadOnly Property uEstimatedSubgradeModulus As Double
        ReadOnly Property EstimatedSubgradeModulus As Double
    End Interface

    Public Interface IAmAnNDTFWDSensor
        Inherits IAmAnNDTFWDSensorRaw,
            IHaveIdentity,
            IHaveAnOwner,
            IHaveAName
    End Interface

    Public Interface IAmAnNDTFWDStation
        Inherits IAmAnNDTFWDStationRaw,
            IHaveIdentity,
            IHaveAnOwner,
            IHaveAName
    End Interface

    Public Interface IAmAnNDTFWDDropDeflection
        Inherits IAmAnNDTFWDDropDeflectionRaw,
            IHaveIdentity,
            IHaveAnOwner,
            IHaveAName
    End Interface

    Public Interface IAmAnNDTFWDTestStation
        Inherits IAmAnNDTFWDTestStationRaw,
            IHaveIdentity,
            IHaveAnOwner,
            IHaveAName
    End Interface

End Namespace
