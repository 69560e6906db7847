Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace DS
    ''' <summary>
    ''' A project's daily high and low temperatures, the DailyHighLowTemp rows, from which the five-day means are taken.
    ''' </summary>
    Public Class DailyHighLowTempItems
        Inherits ObjectCollectionWithOWner(Of DailyHighLowTempItem, pcToolsCore.IDailyHighLowTemp, pc07.IAmDaldaraProject)

        ''' <summary>
        ''' The base collection is given the DailyHighLowTemp table, UID_DailyHighLowTemp as each
        ''' row's key field, and UID_DailyHighLowTempProject, the field the item below exposes as
        ''' its project link; the owning project is passed in as Owner.
        ''' </summary>
        Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData)
            MyBase.New(Owner, DataAdapter, "DailyHighLowTemp", "UID_DailyHighLowTemp", "", "UID_DailyHighLowTempProject", "", "")
        End Sub
    End Class

    ''' <summary>
    ''' One day's high and low, stored in degrees Celsius.
    ''' </summary>
    Public Class DailyHighLowTempItem
        Inherits pc07.ORMappingLight.CollectionMemberPCASE(Of pc07.IAmDaldaraProject)
        Implements pcToolsCore.IDailyHighLowTemp

        ''' <summary>
        ''' Each of the first five properties is a plain copy of its column through the base's typed
        ''' accessors, with no unit conversion.
        ''' </summary>
        Public Property UID_DailyHighLowTemp As String Implements pcToolsCore.IDailyHighLowTemp.UID_DailyHighLowTemp
            Get
                Return StringValue("UID_DailyHighLowTemp")
            End Get
            Set(ByVal value As String)
                StringValue("UID_DailyHighLowTemp") = value
            End Set
        End Property

        ''' <summary>
        ''' The row's project UID, kept in the same field that the collection's constructor names.
        ''' </summary>
        Public Property UID_DailyHighLowTempProject As String Implements pcToolsCore.IDailyHighLowTemp.UID_DailyHighLowTempProject
            Get
                Return StringValue("UID_DailyHighLowTempProject")
            End Get
            Set(ByVal value As String)
                StringValue("UID_DailyHighLowTempProject") = value
            End Set
        End Property

        Public Property DateOfTemp As Date Implements pcToolsCore.IDailyHighLowTemp.DateOfTemp
            Get
                Return DateValue("DateOfTemp")
            End Get
            Set(ByVal value As Date)
                DateValue("DateOfTemp") = value
            End Set
        End Property

        ''' <summary>
        ''' High and Low are the stored column values themselves; every u and eng property below
        ''' reads and writes one of these same two columns.
        ''' </summary>
        Public Property High As Double Implements pcToolsCore.IDailyHighLowTemp.High
            Get
                Return DoubleValue("High")
            End Get
            Set(ByVal value As Double)
                DoubleValue("High") = value
            End Set
        End Property

        Public Property Low As Double Implements pcToolsCore.IDailyHighLowTemp.Low
            Get
                Return DoubleValue("Low")
            End Get
            Set(ByVal value As Double)
                DoubleValue("Low") = value
            End Set
        End Property

        ''' <summary>
        ''' The u pair routes High and Low through the uFarenheight2Celsius accessor, and the eng
        ''' pair through engFarenheight2Celsius. All of them share the stored column, so setting
        ''' uHigh changes High, and with it what engHigh returns.
        ''' </summary>
        Public Property uHigh As Double Implements pcToolsCore.IDailyHighLowTemp.uHigh
            Get
                Return uFarenheight2Celsius("High")
            End Get
            Set(ByVal value As Double)
                uFarenheight2Celsius("High") = value
            End Set
        End Property

        ''' <summary>
        ''' Low works like uHigh but on the Low column, so uLow and High stay independent of each
        ''' other.
        ''' </summary>
        Public Property uLow As Double Implements pcToolsCore.IDailyHighLowTemp.uLow
            Get
                Return uFarenheight2Celsius("Low")
            End Get
            Set(ByVal value As Double)
                uFarenheight2Celsius("Low") = value
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the same High column as uHigh and High, but through the eng accessor
        ''' rather than the u one.
        ''' </summary>
        Public Property engHigh As Double Implements pcToolsCore.IDailyHighLowTemp.engHigh
            Get
                Return engFarenheight2Celsius("High")
            End Get
            Set(ByVal value As Double)
                engFarenheight2Celsius("High") = value
            End Set
        End Property

        ''' <summary>
        ''' Shares the Low column with Low and uLow, so a value set here shows in both.
        ''' </summary>
        Public Property engLow As Double Implements pcToolsCore.IDailyHighLowTemp.engLow
            Get
                Return engFarenheight2Celsius("Low")
            End Get
            Set(ByVal value As Double)
                engFarenheight2Celsius("Low") = value
            End Set
        End Property
    End Class
End Namespace
