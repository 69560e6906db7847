Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

''' <summary>
''' A project's on-the-fly PCI evaluations: its Evaluation rows of type CalcPCI.
''' </summary>
Public Class CalcPCIEvaluations
    Inherits ORMappingLight.Evaluations(Of CalcPCIEvaluation, ICalcPCI_Evaluation, IHaveCalcPCIData)

    Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
        MyBase.New(Owner, DataAdapter, Evaluation_Test_Types.CalcPCI, "")
        ' The project keeps one child collection for each table, the first of its kind of evaluations that was opened:
        ' kept under a name of its own as well, these are saved with the project whichever was first.
        CType(Owner, IHaveChildCollections).AddChildCollection("Evaluation." & Evaluation_Test_Types.CalcPCI.ToString, Me)
    End Sub
End Class

''' <summary>
''' The on-the-fly PCI of one location. Its frames, distresses and samples are the tables of one data set, kept in the
''' evaluation's XMLtabularData; the host calculates the PCI from that data set, and the result is the location's PCI.
''' </summary>
Public Class CalcPCIEvaluation
    Inherits ORMappingLight.Evaluation(Of IHaveCalcPCIData)
    Implements ICalcPCI_Evaluation

    Private mData As DataSet = Nothing
    Private mFrames As ChildCollection(Of ICalcPCI_Evaluation, PCIFrame) = Nothing
    Private mDistresses As ChildCollection(Of ICalcPCI_Evaluation, PCIDistress) = Nothing
    Private mSamples As ChildCollection(Of ICalcPCI_Evaluation, PCISample) = Nothing

    Protected Overrides ReadOnly Property EvaluationFilterName As String
        Get
            Return Evaluation_Test_Types.CalcPCI.ToString
        End Get
    End Property

    Protected Overrides ReadOnly Property MemberCount As Integer
        Get
            Return Distresses.Items.Count
        End Get
    End Property

    Private ReadOnly Property Data As DataSet
        Get
            If mData Is Nothing Then
                mData = New DataSet("CalcPCI")
                If XMLtabularData <> "" Then mData.ReadXml(New IO.StringReader(XMLtabularData), XmlReadMode.ReadSchema)
            End If
            Return mData
        End Get
    End Property

    ''' <summary>
    ''' Frames, distresses and samples changed since the last save are first written into XMLtabularData, so that saving
    ''' the evaluation saves them.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            If mData IsNot Nothing AndAlso mData.HasChanges AndAlso RowState <> DataRowState.Deleted Then
                mData.AcceptChanges()
                Using Writer As New IO.StringWriter
                    mData.WriteXml(Writer, XmlWriteMode.WriteSchema)
                    XMLtabularData = Writer.ToString
                End Using
            End If
            Return MyBase.HasChanges
        End Get
    End Property

    Public ReadOnly Property Frames As IChildCollection(Of PCIFrame) Implements ICalcPCI_Evaluation.Frames
        Get
            If mFrames Is Nothing Then mFrames = New ChildCollection(Of ICalcPCI_Evaluation, PCIFrame)(Data, Me, DataAdapter)
            Return mFrames
        End Get
    End Property

    Public ReadOnly Property Distresses As IChildCollection(Of PCIDistress) Implements ICalcPCI_Evaluation.Distresses
        Get
            If mDistresses Is Nothing Then mDistresses = New ChildCollection(Of ICalcPCI_Evaluation, PCIDistress)(Data, Me, DataAdapter)
            Return mDistresses
        End Get
    End Property

    Public ReadOnly Property Samples As IChildCollection(Of PCISample) Implements ICalcPCI_Evaluation.Samples
        Get
            If mSamples Is Nothing Then mSamples = New ChildCollection(Of ICalcPCI_Evaluation, PCISample)(Data, Me, DataAdapter)
            Return mSamples
        End Get
    End Property

    Public Sub CalculateContingencyPCI() Implements ICalcPCI_Evaluation.CalculateContingencyPCI
        ContingencyPCI = CType(DataAdapter, DS.IAmDaldaraDataContext).CalculateContingencyPCI(Data)
    End Sub

    Public Property ContingencyPCI As Double Implements ICalcPCI_Evaluation.ContingencyPCI
        Get
            Return FDR.PCI
        End Get
        Set(value As Double)
            FDR.PCI = value
            FDR.SaveChanges()
        End Set
    End Property

    ''' <summary>
    ''' The distress codes of the open database's [Distress Codes] table, in code order.
    ''' </summary>
    Public ReadOnly Property Distress_Codes As Distress_Codes Implements ICalcPCI_Evaluation.Distress_Codes
        Get
            Return New Distress_Codes(DataAdapter.OpenPAVERDataset("SELECT * FROM [Distress Codes] ORDER BY [Distress Code]").Tables(0))
        End Get
    End Property

    Public WriteOnly Property FDRUniqueID As String Implements ICalcPCI_Evaluation.FDRUniqueID
        Set(value As String)
            UID_EvaluationFDR = value
        End Set
    End Property

    Public ReadOnly Property LocationName As String Implements ICalcPCI_Evaluation.LocationName
        Get
            Return FDR.LocationName
        End Get
    End Property

    Public ReadOnly Property IsRigid As Boolean Implements ICalcPCI_Evaluation.IsRigid
        Get
            Return FDR.IsRigidSurface
        End Get
    End Property

    Public ReadOnly Property IsFlexible As Boolean Implements ICalcPCI_Evaluation.IsFlexible
        Get
            Return FDR.IsFlexibleSurface
        End Get
    End Property

    Public ReadOnly Property IsAirfield As Boolean Implements ICalcPCI_Evaluation.IsAirfield
        Get
            Return FDR.SYS_FDRUseCategory = IFeatureDataRecord.PavementUseCategories.Airfield
        End Get
    End Property
End Class

''' <summary>
''' A frame of an on-the-fly PCI evaluation, a row of its Frames table.
''' </summary>
Public Class PCIFrame
    Inherits TableMemberBase(Of ICalcPCI_Evaluation)

    Public Sub New()
        MyBase.New("Frames", "UID_FRMUniqueID", "FrameNumber")
    End Sub

    Protected Overrides Sub AddAdditionalFields(tbl As DataTable)
    End Sub
End Class

''' <summary>
''' A distress in a frame, a row of the evaluation's Distresses table.
''' </summary>
Public Class PCIDistress
    Inherits TableMemberBase(Of ICalcPCI_Evaluation)

    Public Sub New()
        MyBase.New("Distresses", "UID_FDUniqueID", "", "", "UID_FDFRMUniqueID")
    End Sub

    Protected Overrides Sub AddAdditionalFields(tbl As DataTable)
        tbl.Columns.Add("Distress", GetType(Integer))
        tbl.Columns.Add("Severity")
        tbl.Columns.Add("Quantity", GetType(Double))
        tbl.Columns.Add("SYS_QuantityUnits")
        tbl.Columns.Add("NoDistresses", GetType(Boolean))
    End Sub

    Public Property Distress As Integer
        Get
            Return IntegerValue("Distress")
        End Get
        Set(value As Integer)
            IntegerValue("Distress") = value
        End Set
    End Property

    Public Property Severity As String
        Get
            Return StringValue("Severity")
        End Get
        Set(value As String)
            StringValue("Severity") = value
        End Set
    End Property

    Public Property Quantity As Double
        Get
            Return DoubleValue("Quantity")
        End Get
        Set(value As Double)
            DoubleValue("Quantity") = value
        End Set
    End Property

    Public Property SYS_QuantityUnits As String
        Get
            Return StringValue("SYS_QuantityUnits")
        End Get
        Set(value As String)
            StringValue("SYS_QuantityUnits") = value
        End Set
    End Property

    Public Property NoDistresses As Boolean
        Get
            Return Me("NoDistresses")
        End Get
        Set(value As Boolean)
            Me("NoDistresses") = value
        End Set
    End Property

    Public Property Frame As PCIFrame
        Get
            Dim FrameUID As String = StringValue(OwnerUIDFieldName)
            Return Owner.Frames.Items.FirstOrDefault(Function(f) f.UniqueID = FrameUID)
        End Get
        Set(value As PCIFrame)
            StringValue(OwnerUIDFieldName) = If(value Is Nothing, "", value.UniqueID)
        End Set
    End Property
End Class

''' <summary>
''' A sample of an on-the-fly PCI evaluation, a row of its Samples table.
''' </summary>
Public Class PCISample
    Inherits TableMemberBase(Of ICalcPCI_Evaluation)

    Public Sub New()
        MyBase.New("Samples", "UID_SMPUniqueID", "SAMPLENR")
    End Sub

    Protected Overrides Sub AddAdditionalFields(tbl As DataTable)
    End Sub
End Class
