' Holds one reading of a DCP test and reads and writes each stored value by name through the base
' class's typed accessors (IntegerValue, StringValue, DoubleValue). Each eng property is a
' converted view of the same stored field rather than separate storage, and each u property picks
' the eng or plain value from DataAdapter.IsEnglishUnitsUser, often rounding on read. Depth is
' never stored: it is rebuilt from the owning test's start depth plus this reading's penetration.
' Hammer and Correlation turn stored UID strings into engineering enum values and back.
' Implementing both reading interfaces lets this one object also act as the engineering reading.
Imports EngineeringModule

Namespace DS

  Public Class DCP_Reading
    Inherits ORMappingLight.CollectionMemberPCASE(Of IAmADCPTest)
    Implements IAmADCPReading, EngineeringModule.DCP.IAmADCPReading


    ''' <summary>
    ''' Gives a short text of the key values, e.g. Blows 3, Penetration 25 and SortNumber 1 give
    ''' "Reading Blows:3 Penetration:25 SortNumber:1".
    ''' </summary>
    Public Overrides Function ToString() As String
      Return String.Format("Reading Blows:{0} Penetration:{1} SortNumber:{2}", Blows, Penetration, SortNumber)
    End Function

    ''' <summary>
    ''' Returns the same instance, because this class itself implements the engineering interface,
    ''' so values changed through either view are the same stored values.
    ''' </summary>
    Public ReadOnly Property EngineeringReading As EngineeringModule.DCP.IAmADCPReading Implements IAmADCPReading.EngineeringReading
      Get
        Return Me
      End Get
    End Property

    Public Property Blows As Integer Implements EngineeringModule.DCP.IAmADCPReading.Blows,
      IAmADCPReading.Blows
      Get
        Return Me.IntegerValue("Blows", "Blows")
      End Get
      Set(value As Integer)
        Me.IntegerValue("Blows", "Blows") = value
      End Set
    End Property
    ''' <summary>
    ''' Uses the same stored field, UID_DCPTestID, as the UID_DCPTestID property, so setting either
    ''' one changes what the other returns. It also hides the base Owner, which is why the depth
    ''' properties call MyBase.Owner.
    ''' </summary>
    Public Property Owner As String
      Get
        Return Me.StringValue("UID_DCPTestID", "OwnerUID")
      End Get
      Set(value As String)
        Me.StringValue("UID_DCPTestID", "OwnerUID") = value
      End Set
    End Property
    Public Property SortNumber As Integer Implements EngineeringModule.DCP.IAmADCPReading.SortNumber, IAmADCPReading.SortNumber
      Get
        Return Me.IntegerValue("SortNumber", "SortNumber")
      End Get
      Set(value As Integer)
        Me.IntegerValue("SortNumber", "SortNumber") = value
      End Set
    End Property
    Public Property [Strength] As String Implements IAmADCPReading.Strength
      Get
        Return Me.StringValue("Strength", "Strength")
      End Get
      Set(value As String)
        Me.StringValue("Strength", "Strength") = value
      End Set
    End Property
    Public Property TotalPenetration As Double Implements IAmADCPReading.TotalPenetration
      Get
        Return Me.DoubleValue("TotalPenetration", "TotalPenetration")
      End Get
      Set(ByVal value As Double)
        Me.DoubleValue("TotalPenetration", "TotalPenetration") = value
      End Set
    End Property
    ''' <summary>
    ''' Has no setter here, so the reading's own id can only be changed through the base class's
    ''' storage.
    ''' </summary>
    Public ReadOnly Property UID_DCPReadingID As String Implements IAmADCPReading.UID_DCPReadingID
      Get
        Return Me.StringValue("UID_DCPReadingID", "UID_DCPReadingID")
      End Get
    End Property
    Public Property UID_DCPTestID As String Implements IAmADCPReading.UID_DCPTestID
      Get
        Return Me.StringValue("UID_DCPTestID", "UID_DCPTestID")
      End Get
      Set(value As String)
        Me.StringValue("UID_DCPTestID", "UID_DCPTestID") = value
      End Set
    End Property
    Public Property UID_HammerSize As String Implements IAmADCPReading.UID_HammerSize
      Get
        Return Me.StringValue("UID_HammerSize", "UID_HammerSize")
      End Get
      Set(value As String)
        Me.StringValue("UID_HammerSize", "UID_HammerSize") = value
      End Set
    End Property

    ''' <summary>
    ''' Only the UID string is stored. The getter converts it to the enum on every read, and the
    ''' setter writes the converted UID back, so Hammer and UID_HammerSize always agree.
    ''' </summary>
    Public Property Hammer As EngineeringModule.DCP.Hammer.Types Implements EngineeringModule.DCP.IAmADCPReading.Hammer
      Get
        Return EngineeringModule.DCP.Hammer.Convert(Me.UID_HammerSize)
      End Get
      Set(value As EngineeringModule.DCP.Hammer.Types)
        Me.UID_HammerSize = EngineeringModule.DCP.Hammer.Convert(value)
      End Set
    End Property
    Public Property UID_SoilCorrelation As String Implements IAmADCPReading.UID_SoilCorrelation
      Get
        Return Me.StringValue("UID_SoilCorrelation", "UID_SoilCorrelation")
      End Get
      Set(value As String)
        Me.StringValue("UID_SoilCorrelation", "UID_SoilCorrelation") = value
      End Set
    End Property

    ''' <summary>
    ''' Works the same way as Hammer: the enum is derived from UID_SoilCorrelation on each read, and
    ''' the setter stores the UID.
    ''' </summary>
    Public Property Correlation As EngineeringModule.DCP.SoilCorrelation.Types Implements EngineeringModule.DCP.IAmADCPReading.Correlation
      Get
        Return EngineeringModule.DCP.SoilCorrelation.Convert(Me.UID_SoilCorrelation)
      End Get
      Set(value As EngineeringModule.DCP.SoilCorrelation.Types)
        Me.UID_SoilCorrelation = EngineeringModule.DCP.SoilCorrelation.Convert(value)
      End Set
    End Property
    Public Property UID_SurfaceTypeID As String Implements IAmADCPReading.UID_SurfaceTypeID
      Get
        Return Me.StringValue("UID_SurfaceTypeID", "UID_SurfaceTypeID")
      End Get
      Set(value As String)
        Me.StringValue("UID_SurfaceTypeID", "UID_SurfaceTypeID") = value
      End Set
    End Property

    Public Property BearingCapacity As Double Implements IAmADCPReading.BearingCapacity
      Get
        Return Me.DoubleValue("BearingCapacity", "BearingCapacity")
      End Get
      Set(value As Double)
        Me.DoubleValue("BearingCapacity", "BearingCapacity") = value
      End Set
    End Property
    ''' <summary>
    ''' Reads and writes the stored BearingCapacity field through a unit-converting accessor.
    ''' Setting this value therefore overwrites BearingCapacity with the converted-back number.
    ''' </summary>
    Public Property engBearingCapacity As Double Implements EngineeringModule.DCP.IAmADCPReading.engBearingCapacity, IAmADCPReading.engBearingCapacity
      Get
        Return Me.PoundForcePerSquareInch2MegaPascal("BearingCapacity", "engBearingCapacity")
      End Get
      Set(value As Double)
        Me.PoundForcePerSquareInch2MegaPascal("BearingCapacity", "engBearingCapacity") = value
      End Set
    End Property
    ''' <summary>
    ''' Chooses the unit view from the user's unit setting. Unlike the depth, penetration and
    ''' K-value properties, it returns the value unrounded.
    ''' </summary>
    Public Property uBearingCapacity As Double Implements IAmADCPReading.uBearingCapacity
      Get
        If Me.DataAdapter.IsEnglishUnitsUser Then
          Return Me.engBearingCapacity
        Else
          Return Me.BearingCapacity
        End If
      End Get
      Set(value As Double)
        If Me.DataAdapter.IsEnglishUnitsUser Then
          Me.engBearingCapacity = value
        Else
          Me.BearingCapacity = value
        End If
      End Set
    End Property

    Public Property CBR As Double Implements EngineeringModule.DCP.IAmADCPReading.CBR, IAmADCPReading.CBR
      Get
        Return Me.DoubleValue("CBR", "CBR")
      End Get
      Set(value As Double)
        Me.DoubleValue("CBR", "CBR") = value
      End Set
    End Property
    Public Property uCBR As Double Implements IAmADCPReading.uCBR
      Get
        ' The rounding happens only on read, while the setter stores the full value, e.g. setting
        ' 12.34 reads back here as 12.3 but CBR keeps 12.34.
        Return Math.Round(Me.CBR, 1)
      End Get
      Set(value As Double)
        Me.CBR = value
      End Set
    End Property

    ''' <summary>
    ''' Private, so it is reachable only through the engineering interface. For example, with a
    ''' start depth of 100, a penetration of 25 and a surface depth of 50, Depth is 125 and this
    ''' returns 75.
    ''' </summary>
    Private ReadOnly Property DepthBelowSurface As Double Implements EngineeringModule.DCP.IAmADCPReading.DepthBelowSurface
      Get
        Return Me.Depth - MyBase.Owner.SurfaceDepth
      End Get
    End Property
    Public ReadOnly Property Depth As Double Implements EngineeringModule.DCP.IAmADCPReading.Depth, IAmADCPReading.Depth
      'Depth = Top depth of test + Penetration
      Get
        ' Recomputed on each read, so changing the owner's StartDepth or this reading's
        ' Penetration shifts it at once.
        Return MyBase.Owner.StartDepth + Me.Penetration
      End Get
    End Property
    Public ReadOnly Property engDepth As Double Implements IAmADCPReading.engDepth
      Get
        ' Converts the derived Depth with the shared length converter. It has no setter because
        ' Depth itself is not stored.
        Return SMS04.Main.Measurements().Length.Convert(SMS04.pcLengthUnits.Inch, SMS04.pcLengthUnits.Millimeter, Me.Depth)
      End Get
    End Property
    Public ReadOnly Property uDepth As Double Implements IAmADCPReading.uDepth
      Get
        ' Only the English-unit branch is rounded to 2 places; the metric branch returns Depth
        ' unrounded.
        If Me.DataAdapter.IsEnglishUnitsUser Then
          Return Math.Round(Me.engDepth, 2)
        Else
          Return Me.Depth
        End If
      End Get
    End Property

    Public Property KValue As Double Implements IAmADCPReading.KValue
      Get
        Return Me.DoubleValue("KValue", "KValue")
      End Get
      Set(value As Double)
        Me.DoubleValue("KValue", "KValue") = value
      End Set
    End Property
    Public Property engKValue As Double Implements EngineeringModule.DCP.IAmADCPReading.engKValue, IAmADCPReading.engKValue
      Get
        ' Like engBearingCapacity, this is a converted view of the stored KValue field, not its
        ' own storage.
        Return Me.engPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue", "engKValue")
      End Get
      Set(value As Double)
        Me.engPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue", "engKValue") = value
      End Set
    End Property
    Public Property uKValue As Double Implements IAmADCPReading.uKValue
      Get
        If Me.DataAdapter.IsEnglishUnitsUser Then
          ' Both branches round to whole numbers on read, while the setter stores whatever
          ' precision it is given.
          Return Math.Round(Me.engKValue, 0)
        Else
          Return Math.Round(Me.KValue, 0)
        End If
      End Get
      Set(value As Double)
        If Me.DataAdapter.IsEnglishUnitsUser Then
          Me.engKValue = value
        Else
          Me.KValue = value
        End If
      End Set
    End Property
    Public Property Modulus As Double Implements IAmADCPReading.Modulus
      Get
        ' Delegates to the base class's modulus members instead of a named-field accessor, so its
        ' storage and conversion live in the base class.
        Return Me.ModulusValue
      End Get
      Set(value As Double)
        Me.ModulusValue = value
      End Set
    End Property
    Public Property engModulus As Double Implements EngineeringModule.DCP.IAmADCPReading.engModulus, IAmADCPReading.engModulus
      Get
        Return Me.engModulusValue
      End Get
      Set(value As Double)
        Me.engModulusValue = value
      End Set
    End Property
    Public Property uModulus As Double Implements IAmADCPReading.uModulus
      Get
        Return Me.uModulusValue
      End Get
      Set(value As Double)
        Me.uModulusValue = value
      End Set
    End Property
    Public Property Penetration As Double Implements EngineeringModule.DCP.IAmADCPReading.Penetration, IAmADCPReading.Penetration
      Get
        Return Me.DoubleValue("Penetration", "Penetration")
      End Get
      Set(value As Double)
        Me.DoubleValue("Penetration", "Penetration") = value
      End Set
    End Property
    Public Property engPenetration As Double Implements IAmADCPReading.engPenetration
      Get
        ' A converted view of the stored Penetration field; writing it updates Penetration through
        ' the reverse conversion.
        Return Me.Inch2Millimeter("Penetration", "engPenetration")
      End Get
      Set(value As Double)
        Me.Inch2Millimeter("Penetration", "engPenetration") = value
      End Set
    End Property
    Public Property uPenetration As Double Implements IAmADCPReading.uPenetration
      Get
        ' Both branches round to 2 places, so repeated reads and writes through this property can
        ' drop precision below a hundredth.
        If Me.DataAdapter.IsEnglishUnitsUser Then
          Return Math.Round(Me.engPenetration, 2)
        Else
          Return Math.Round(Me.Penetration, 2)
        End If
      End Get
      Set(value As Double)
        If Me.DataAdapter.IsEnglishUnitsUser Then
          Me.engPenetration = value
        Else
          Me.Penetration = value
        End If
      End Set
    End Property
  End Class
End Namespace
