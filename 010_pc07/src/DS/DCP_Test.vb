' Represents one DCP test row, read and written through typed field accessors, and exposes it to
' both the data layer's test interface and the engineering module's test interface. The test
' lazily creates and owns a DCPReadings collection. CalcCBRData first numbers the readings by
' penetration. It then walks the readings that have blows in depth order and turns each interval's
' penetration per blow into CBR, modulus, bearing capacity and k-value, then saves once. The "u"
' properties pick the stored value or its converted "eng" form from the adapter's units setting.
' SurfaceDepth and TestNumber compute fallback values when the stored one is zero or out of range.
Imports EngineeringModule
Imports SMS04

Namespace DS
Public Class DCP_Test
    Inherits pc07.ORMappingLight.CollectionMemberPCASE(Of IAmADCPTestEvaluation)
    Implements IAmADCPTest, EngineeringModule.DCP.IAmADCPTest

#Region "Public Class Members"

    ''' <summary>
    ''' New records start with zeroed coordinates and depths, the "0 - Large" hammer, the "0 - All
    ''' Soils" correlation, today's short date and representative set. A TestNumber of 0 lets its
    ''' getter derive the number from the name later.
    ''' </summary>
    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        MyBase.InitializeCreateNewItemDefaultProperties()
        Me.UID_SurfaceTypeID = "0"
        Me.TestDate = Date.Now.ToShortDateString
        Me.TestNumber = 0
        Me.Latitude = 0.0
        Me.Longitude = 0.0
        Me.Altitude = 0.0

        Me.StartDepth = 0.0
        Me.UID_HammerSize = "0 - Large"
        Me.UID_SoilCorrelation = "0 - All Soils"
        Me.SurfaceDepth = 0
        Me.RepresentativeTest = True
        Me.XMLtabularData = ""
        Me.Comments = ""
    End Sub

#End Region

#Region "IHaveAnFDR Implementation"

    ''' <summary>
    ''' Returns Nothing while the owning evaluation has an empty UID_EvaluationFDR, otherwise the
    ''' owner's FDR. The owner must implement both cast interfaces, or DirectCast throws
    ''' InvalidCastException.
    ''' </summary>
    Private ReadOnly Property FDR As pcToolsCore.IFeatureDataRecord Implements pcToolsCore.IHaveAnFDR.FDR
        Get
            If DirectCast(MyBase.Owner, SMS04AddIn.ORMapping.IHaveCommonEvaluationFields).UID_EvaluationFDR = "" Then
                Return Nothing
            Else
                Return DirectCast(MyBase.Owner, pcToolsCore.IHaveAnFDR).FDR
            End If
        End Get
    End Property


#End Region


#Region "IAmADCPTest Implementation"

    ''' <summary>
    ''' Adds a reading to this test's own collection and returns its engineering-module view; the
    ''' arguments go unchanged to AddNewItem.
    ''' </summary>
    Private Function AddNewReading() As DCP.IAmADCPReading Implements DCP.IAmADCPTest.AddNewReading
        Return ReadingsCollection.AddNewItem("", True).EngineeringReading
    End Function

    Private Sub ClearReadings() Implements DCP.IAmADCPTest.ClearReadings
        Me.ReadingsCollection.Clear()
    End Sub

    Private Sub SaveChanges() Implements DCP.IAmADCPTest.SaveChanges
        MyBase.SaveChanges()
    End Sub

#End Region

#Region "Debug Checks"
    ''' <summary>
    ''' Deletion goes through the owner's DCP_TestsCollection rather than this object, so that
    ''' collection decides how the row and its membership are removed.
    ''' </summary>
    Public Sub Delete() Implements IAmADCPTest.Delete
        MyBase.Owner.DCP_TestsCollection.Delete(Me, True)
    End Sub
#End Region

#Region "Eng Units"


    Public Property Altitude As Double Implements IAmADCPTest.Altitude
        Get
            Return DoubleValue("Altitude")
        End Get
        Set(value As Double)
            DoubleValue("Altitude") = value
        End Set
    End Property
    ''' <summary>
    ''' Reads convert the stored Altitude from feet to meters, and writes convert meters back to
    ''' feet. For example, a stored 100 reads as about 30.48.
    ''' </summary>
    Public Property engAltitude As Double Implements IAmADCPTest.engAltitude
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, Me.Altitude)
        End Get
        Set(value As Double)
            Me.Altitude = Main.Measurements.Length.Convert(pcLengthUnits.Meter, pcLengthUnits.Foot, value)
        End Set
    End Property

#End Region

#Region "Data Properties"

    Public Property Latitude As Double Implements IAmADCPTest.Latitude
        Get
            Return DoubleValue("Latitude")
        End Get
        Set(value As Double)
            DoubleValue("Latitude") = value
        End Set
    End Property

    Public Property Longitude As Double Implements IAmADCPTest.Longitude
        Get
            Return DoubleValue("Longitude")
        End Get
        Set(value As Double)
            DoubleValue("Longitude") = value
        End Set
    End Property


    Public ReadOnly Property LayerSets() As IEnumerable(Of IAmADCPLayerSet) Implements IAmADCPTest.LayerSets
        Get
            Dim myLayerSets As New List(Of IAmADCPLayerSet)
            Dim sTableName = "DCPTestToLayerModelMapping"
            Dim sFieldName_Test = "UID_DCPTst2LayerModelTestUID"
            Dim sFieldName_LayerModel = "UID_DCPTst2LayerModelLayerModelUID"

            Dim sSql As String

            Dim myDataSet As DataSet
            Dim myDataRow As DataRow

            ' Single quotes in UniqueID are doubled so the value stays inside the SQL literal,
            ' e.g. a'b becomes 'a''b'.
            sSql = String.Format("select [{0}] from [{1}] where [{2}] = '{3}'", sFieldName_LayerModel, sTableName, sFieldName_Test, Replace(UniqueID, "'", "''"))
            myDataSet = DataAdapter.OpenDataset(sSql)


            For Each myDataRow In myDataSet.Tables(0).Rows
                Dim UID_LayerSet = myDataRow(sFieldName_LayerModel).ToString
            Next
            Return myLayerSets
        End Get
    End Property

    ''' <summary>
    ''' True when the test-to-layer-model mapping table has at least one row for this test's
    ''' UniqueID; it runs the same query as LayerSets and uses only the row count.
    ''' </summary>
    Public ReadOnly Property IsUsedInLayerset As Boolean Implements IAmADCPTest.IsUsedInLayerset
        Get
            Dim sTableName = "DCPTestToLayerModelMapping"
            Dim sFieldName_Test = "UID_DCPTst2LayerModelTestUID"
            Dim sFieldName_LayerModel = "UID_DCPTst2LayerModelLayerModelUID"

            Dim sSql As String
            Dim myDataSet As DataSet

            sSql = String.Format("select [{0}] from [{1}] where [{2}] = '{3}'", sFieldName_LayerModel, sTableName, sFieldName_Test, Replace(UniqueID, "'", "''"))
            myDataSet = DataAdapter.OpenDataset(sSql)

            If myDataSet.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    ''' <summary>
    ''' Returns this object, which already implements the engineering test interface.
    ''' </summary>
    Public ReadOnly Property EngineeringTest As DCP.IAmADCPTest Implements IAmADCPTest.EngineeringTest
        Get
            Return Me
        End Get
    End Property
    ''' <summary>
    ''' Numbers every reading's SortNumber from 0 in ascending uPenetration, then runs the
    ''' calculation on this test. For example, uPenetration 30, 10, 20 gives SortNumber 2, 0, 1.
    ''' </summary>
    Public Sub CalcCBRData(ErrorLoggingKey As Object) Implements IAmADCPTest.CalcCBRData
        '*****Add Sort Order 
        Dim intSortOrder As Integer = 0
        For Each oDCPReading In Readings.OrderBy(Function(r) r.uPenetration)
            oDCPReading.SortNumber = intSortOrder
            intSortOrder += 1
        Next

        ' The cast makes the call bind to the overload that takes a test, rather than back to this
        ' one.
        CalcCBRData(DirectCast(Me, IAmADCPTest), ErrorLoggingKey)
    End Sub


    ''' <summary>
    ''' The first baseline is the lowest-uPenetration reading, which may be a zero-blow reading and
    ''' so supplies the starting penetration. After that, each reading with blows serves as the
    ''' baseline for the next.
    ''' </summary>
    Public Sub CalcCBRData(myDCPTest As IAmADCPTest, ErrorLoggingKey As Object)
        Dim myHammerSize As DCP.Hammer.Types = 0
        Dim mySoilCorrelation As DCP.SoilCorrelation.Types = 0
        Dim PenetrationRate As Double = 0
        Dim myDCPPriorReading As IAmADCPReading

        myDCPPriorReading = myDCPTest.Readings.FirstOrDefault
        ' Zero-blow readings are skipped here, which also keeps the division below from dividing
        ' by zero blows; the order is by Depth, not by penetration.
        For Each myDCPReading In myDCPTest.ReadingsCollection.Members.Where(Function(x) x.Blows > 0).OrderBy(Function(x) x.Depth)
            myHammerSize = DCP.Hammer.Convert(myDCPReading.UID_HammerSize)
            mySoilCorrelation = DCP.SoilCorrelation.Convert(myDCPReading.UID_SoilCorrelation)
            ' Penetration gained since the prior reading, per blow: a prior of 10 and a current of
            ' 40 with 5 blows gives 6.
            PenetrationRate = (myDCPReading.Penetration - myDCPPriorReading.Penetration) / myDCPReading.Blows
            ' A rate of zero or below skips the calculation and copies the prior reading's
            ' results, so a stalled interval repeats the last values.
            If PenetrationRate > 0 Then
                Me.CalculateCBRData(myDCPReading, myHammerSize, mySoilCorrelation, PenetrationRate, ErrorLoggingKey)
            Else
                If myDCPPriorReading IsNot Nothing Then
                    myDCPReading.CBR = myDCPPriorReading.CBR
                    myDCPReading.engModulus = myDCPPriorReading.engModulus
                    myDCPReading.engBearingCapacity = myDCPPriorReading.engBearingCapacity
                    myDCPReading.engKValue = myDCPPriorReading.engKValue
                End If
            End If
            ' Each processed reading becomes the baseline for the next interval.
            myDCPPriorReading = myDCPReading
        Next
        ' Results are saved once after every reading is updated; myDCPTest must also implement
        ' ISaveChanges or the cast throws.
        Call DirectCast(myDCPTest, SMS04AddIn.ORMapping.ISaveChanges).SaveChanges()
    End Sub

    ''' <summary>
    ''' CBR comes from the hammer, the soil correlation and the rate, and the other three values
    ''' come from that CBR alone. An exception is logged with this method's full name and the
    ''' caller's key; values set before the failure stay on the reading.
    ''' </summary>
    Private Sub CalculateCBRData(ByVal myDCPReading As IAmADCPReading, ByVal InHammer As DCP.Hammer.Types, ByVal InSoilCorrelation As DCP.SoilCorrelation.Types, ByVal PenetrationRate As Double, ErrorLoggingKey As Object)

        Try

            myDCPReading.CBR = DCP.CBR.CalculateReadingCBRFromDCPData(InHammer, InSoilCorrelation, PenetrationRate)

            Dim myVariable As Double = myDCPReading.CBR
            myDCPReading.engModulus = DCP.CBR.CalculateModulusFromDCPCBR(myVariable)
            myDCPReading.engBearingCapacity = DCP.CBR.CalculateBearingCapacityFromDCPCBR(myVariable)
            myDCPReading.engKValue = DCP.CBR.CalculateKValueFromDCPCBR(myVariable)

        Catch ex As Exception
            SMS.LogErrorToUser(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ErrorLoggingKey, ex)
        End Try
    End Sub

    Public Property StartDepth As Double Implements IAmADCPTest.StartDepth, DCP.IAmADCPTest.StartDepth
        Get
            Return DoubleValue("StartDepth")
        End Get
        Set(value As Double)
            DoubleValue("StartDepth") = value
        End Set
    End Property

    ''' <summary>
    ''' The stored value is used only when it is above zero and no deeper than StartDepth plus the
    ''' zero-blow penetration; otherwise that sum is returned. With StartDepth 50 and zero-blow 20,
    ''' a stored 60 is returned, while 0 or 80 gives 70.
    ''' </summary>
    Public Property SurfaceDepth As Double Implements IAmADCPTest.SurfaceDepth, DCP.IAmADCPTest.SurfaceDepth
        Get

            Dim myDepth As Double = DoubleValue("SurfaceDepth")
            Dim myReading As Double = StartDepth + ZeroBlowReading

            If myDepth > 0 And myDepth <= myReading Then
                Return myDepth
            Else
                Return StartDepth + ZeroBlowReading
            End If

        End Get
        Set(value As Double)
            DoubleValue("SurfaceDepth") = value
        End Set
    End Property

    ''' <summary>
    ''' The getter converts SurfaceDepth, so its fallback applies, from inch to millimeter units.
    ''' The setter instead writes the stored field through the Inch2Millimeter helper.
    ''' </summary>
    Public Property engSurfaceDepth As Double Implements IAmADCPTest.engSurfaceDepth
        Get
            Dim dTempValue As Double = SurfaceDepth

            Return Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, dTempValue)
        End Get
        Set(value As Double)
            Inch2Millimeter("SurfaceDepth") = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the eng form when the data adapter reports an English-units user and the stored form
    ''' otherwise; start depth and altitude follow the same pattern.
    ''' </summary>
    Public Property uSurfaceDepth As Double Implements IAmADCPTest.uSurfaceDepth
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return engSurfaceDepth
            Else
                Return SurfaceDepth
            End If
        End Get
        Set(value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                Me.engSurfaceDepth = value
            Else
                SurfaceDepth = value
            End If
        End Set
    End Property

    Public Property uStartDepth As Double Implements IAmADCPTest.uStartDepth
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return engStartDepth
            Else
                Return StartDepth
            End If
        End Get
        Set(value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                Me.engStartDepth = value
            Else
                StartDepth = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both directions go through the Inch2Millimeter helper on the stored StartDepth field.
    ''' </summary>
    Public Property engStartDepth As Double Implements IAmADCPTest.engStartDepth
        Get
            Return Inch2Millimeter("StartDepth")
        End Get
        Set(value As Double)
            Inch2Millimeter("StartDepth") = value
        End Set
    End Property

    Public Property TestDate As String Implements IAmADCPTest.TestDate, DCP.IAmADCPTest.Date
        Get
            Return StringValue("TestDate")
        End Get
        Set(value As String)
            StringValue("TestDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a name resets TestNumber to 0, so the next TestNumber read derives it again from the
    ''' new name.
    ''' </summary>
    Public Property TestName As String Implements IAmADCPTest.TestName, DCP.IAmADCPTest.Name
        Get
            Return StringValue("TestName")
        End Get
        Set(value As String)
            StringValue("TestName") = value
            TestNumber = 0
        End Set
    End Property

    ''' <summary>
    ''' A stored 0 means not yet derived. The last run of digits in TestName is parsed, so "DCP
    ''' 12b3" gives 3. No digits, a parse of 0, or digits too long for Int32 give -1. The result is
    ''' written back, so reading this property changes the record and the lookup is not repeated.
    ''' </summary>
    Public Property TestNumber As Integer Implements IAmADCPTest.TestNumber, DCP.IAmADCPTest.Number
        Get
            ' Used to regex a test number based on the existing name or a starting number.
            Dim iTestNumber As Integer = IntegerValue("TestNumber")
            If iTestNumber = 0 Then
                ' First look at the end of the name and grab the number
                Dim match As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(TestName, "\d+", System.Text.RegularExpressions.RegexOptions.RightToLeft)
                If match.Success Then
                    Int32.TryParse(match.Value, iTestNumber)
                End If

                If iTestNumber = 0 Then
                    iTestNumber = -1
                End If

                IntegerValue("TestNumber") = iTestNumber
            End If

            Return iTestNumber
        End Get
        Set(value As Integer)
            IntegerValue("TestNumber") = value
        End Set
    End Property

    ''' <summary>
    ''' Rounds to two decimals only on read; written values are stored unrounded.
    ''' </summary>
    Public Property uAltitude As Double Implements IAmADCPTest.uAltitude
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(engAltitude, 2)
            Else
                Return Math.Round(Altitude, 2)
            End If
        End Get
        Set(value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engAltitude = value
            Else
                Altitude = value
            End If
        End Set
    End Property

    Public ReadOnly Property UID_DCPTestID As String Implements IAmADCPTest.UID_DCPTestID
        Get
            Return StringValue("UID_DCPTestID")
        End Get
    End Property

    Public Property UID_DCPTestIDDCP_Evaluation As String Implements IAmADCPTest.UID_DCPTestIDDCP_Evaluation
        Get
            Return StringValue("UID_DCPTestIDDCP_Evaluation")
        End Get
        Set(value As String)
            StringValue("UID_DCPTestIDDCP_Evaluation") = value
        End Set
    End Property

    Public Property UID_HammerSize As String Implements IAmADCPTest.UID_HammerSize
        Get
            Return StringValue("UID_HammerSize")
        End Get
        Set(value As String)
            StringValue("UID_HammerSize") = value
        End Set
    End Property

    Public Property UID_SoilCorrelation As String Implements IAmADCPTest.UID_SoilCorrelation
        Get
            Return StringValue("UID_SoilCorrelation")
        End Get
        Set(value As String)
            StringValue("UID_SoilCorrelation") = value
        End Set
    End Property

    Public Property UID_SurfaceTypeID As String Implements IAmADCPTest.UID_SurfaceTypeID
        Get
            Return StringValue("UID_SurfaceTypeID")
        End Get
        Set(value As String)
            StringValue("UID_SurfaceTypeID") = value
        End Set
    End Property

    ''' <summary>
    ''' For English-units users, the zero-blow penetration is converted from inch to millimeter
    ''' units.
    ''' </summary>
    Public ReadOnly Property uZeroBlowReading As Double Implements IAmADCPTest.uZeroBlowReading
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, ZeroBlowReading)
            Else
                Return ZeroBlowReading
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives the penetration of the lowest-penetration reading with zero blows, or 0 when there are
    ''' no readings or none with zero blows.
    ''' </summary>
    Public ReadOnly Property ZeroBlowReading As Double Implements IAmADCPTest.ZeroBlowReading
        Get
            If Me.Readings.Count = 0 Then Return 0
            Dim myReading As IAmADCPReading = Readings.Where(Function(r) r.Blows = 0).OrderBy(Function(r) r.Penetration).FirstOrDefault
            If myReading Is Nothing Then
                Return 0
            Else
                Return myReading.Penetration
            End If
        End Get
    End Property

#End Region

#Region "IAmADCPTest Setup Collections"

    ''' <summary>
    ''' Converts in both directions between the enum and the stored UID_HammerSize string through
    ''' DCP.Hammer.Convert.
    ''' </summary>
    Public Property Hammer As DCP.Hammer.Types Implements DCP.IAmADCPTest.Hammer
        Get
            Return DCP.Hammer.Convert(Me.UID_HammerSize)
        End Get
        Set(value As DCP.Hammer.Types)
            UID_HammerSize = DCP.Hammer.Convert(value)
        End Set
    End Property

    ''' <summary>
    ''' Converts in both directions between the enum and the stored UID_SoilCorrelation string.
    ''' </summary>
    Public Property Correlation As DCP.SoilCorrelation.Types Implements DCP.IAmADCPTest.Correlation
        Get
            Return DCP.SoilCorrelation.Convert(Me.UID_SoilCorrelation)
        End Get
        Set(value As DCP.SoilCorrelation.Types)
            UID_SoilCorrelation = DCP.SoilCorrelation.Convert(value)
        End Set
    End Property

    ''' <summary>
    ''' Created on first use with this test as owner and reused afterwards, so every readings view
    ''' shares one collection.
    ''' </summary>
    Private mReadings As DCPReadings = Nothing
    ''' <summary>
    ''' OrderBy is deferred, so the members are sorted again each time the result is enumerated.
    ''' </summary>
    Public ReadOnly Property Readings As IEnumerable(Of IAmADCPReading) Implements IAmADCPTest.Readings
        Get
            Return Me.ReadingsCollection.Members.OrderBy(Function(r) r.uPenetration)
        End Get
    End Property

    Private ReadOnly Property ReadingsCollectionObject As DCPReadings
        Get
            If mReadings Is Nothing Then mReadings = New DCPReadings(Me, Me.DataAdapter)
            Return mReadings
        End Get
    End Property

    Private ReadOnly Property ReadingsCollection As SMS04AddIn.ORMapping.ICollectItems(Of IAmADCPReading) Implements IAmADCPTest.ReadingsCollection
        Get
            Return Me.ReadingsCollectionObject
        End Get
    End Property


    ''' <summary>
    ''' Gives XML read and write code in the assembly the same collection instance the readings
    ''' views use.
    ''' </summary>
    Friend ReadOnly Property ReadingsCollectionForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML
        Get
            Return Me.ReadingsCollectionObject
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on each call: adding to or removing from it does not change the
    ''' collection, though the reading objects in it are the same.
    ''' </summary>
    Private ReadOnly Property ReadingsEngineeringInterface As IList(Of DCP.IAmADCPReading) Implements DCP.IAmADCPTest.Readings
        Get
            Return ReadingsCollection.Members.Select(Function(r) DirectCast(r, DCP.IAmADCPReading)).ToList
        End Get
    End Property


#End Region

    Public Property RepresentativeTest As Boolean Implements IAmADCPTest.RepresentativeTest
        Get
            Return BooleanValue("RepresentativeTest")
        End Get
        Set(value As Boolean)
            BooleanValue("RepresentativeTest") = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the same UID_DCPTestIDDCP_Evaluation field, passing "OwnerUID" as the
    ''' second argument. Because this property returns only a string, code in this class reaches the
    ''' owning object through MyBase.Owner.
    ''' </summary>
    Public Property Owner As String
        Get
            Return StringValue("UID_DCPTestIDDCP_Evaluation", "OwnerUID")
        End Get
        Set(value As String)
            StringValue("UID_DCPTestIDDCP_Evaluation", "OwnerUID") = value
        End Set
    End Property

End Class
End Namespace
