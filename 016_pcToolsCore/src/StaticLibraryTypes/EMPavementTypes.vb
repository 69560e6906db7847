' Holds a fixed catalogue of pavement types that is built once and shared, and serves it as a
' list, as a lookup by unique ID, as ID/name pairs filtered by pavement use category, and as a
' DataTable built on first request. The shared field mPavementTypes is created when the class is
' first touched, and its private constructor fills mList. The DataTable property calls CreateTable
' and then LoadTable, in that order, because LoadTable writes rows into the table that CreateTable
' assigns. Each catalogue entry is a nested subclass of EMPavementType that passes a fixed ID,
' name, number and optional unsupported use categories.
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
   Public NotInheritable Class EMPavementTypes
#Region "Public Shared Methods"

      ''' <summary>
      ''' Keeps catalogue order and drops each type whose unsupported list holds the given UID; for
      ''' "Roadway/Parking" the two shoulder types are dropped, leaving 8 of the 10 entries.
      ''' </summary>
      Public Shared Function DesignPavementTypesList(pavementUseCategoryUID As String) As ListItemMembers
         Dim le As New ListItemMembers
         For Each pt As EMPavementType In List()
            If pt.SupportsPavementUseCategory(pavementUseCategoryUID) Then
               le.Add(pt.UniqueID, pt.Name)
            End If
         Next
         Return le
      End Function

#End Region

#Region "Private Fields"

      ''' <summary>
      ''' Stays Nothing until the DataTable property is first read.
      ''' </summary>
      Private Shared mDataTable As DataTable
      Private Shared mList As New List(Of EMPavementType)
      ''' <summary>
      ''' Shared initialisers run in declaration order, so mList must stay above this line or the
      ''' constructor would add to a list that does not yet exist.
      ''' </summary>
      Private Shared mPavementTypes As New EMPavementTypes
#End Region
#Region "Contructors / Destructors"

      ''' <summary>
      ''' The add order fixes the order of List() and of the table rows; it is not sorted by
      ''' Enumeration (0, 1, 5, 9, 10, 4, 8, 7, 3, 2).
      ''' </summary>
      Private Sub New()
         mList.Add(New FlexiblePavementType())
         mList.Add(New RigidPavementType())
         mList.Add(New MatPavementType())
         mList.Add(New ShouldersFlexibleType())
         mList.Add(New ShouldersRigidType())
         mList.Add(New UnsurfacedPavementType())
         mList.Add(New ACOverlayOverACPavementType())
         mList.Add(New PCCOverlayOverACPavementType())
         mList.Add(New OverlayOverPCCPavementType())
         mList.Add(New ACOverlayOverPCCPavementType())
      End Sub
#End Region

#Region "Public Properties"

      Public Shared ReadOnly Property PavementTypes As EMPavementTypes
         Get
            Return mPavementTypes
         End Get
      End Property
#End Region
#Region "Private Methods"

      Private Sub CreateTable()
         Dim dt As New DataTable("PavementTypes")
         mDataTable = dt
         With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            ' DataColumn enforces MaxLength, so an ID longer than 32 or a name longer than 40
            ' characters would make LoadTable throw.
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
         End With
      End Sub
      Private Sub LoadTable()
         Dim dr As DataRow
         Dim dt As DataTable
         dt = mDataTable
         ' Writes one row per catalogue entry, in mList order.
         For Each pt As EMPavementType In mList
            dr = dt.NewRow
            dr("Enumeration") = pt.Enumeration
            dr("UniqueId") = pt.UniqueID
            dr("Description") = pt.Name
            dt.Rows.Add(dr)
         Next
         dt = Nothing
      End Sub

#End Region

#Region "Public Shared Properties"

      Public Shared ReadOnly Property DataTable As DataTable
         Get
            ' The table is built only on the first read; later reads return the same instance.
            If mDataTable Is Nothing Then
               mPavementTypes.CreateTable()
               mPavementTypes.LoadTable()
            End If
            Return mDataTable
         End Get
      End Property

#End Region

#Region "Public Shared Methods"

      ''' <summary>
      ''' Returns the shared list itself, not a copy, so any change a caller makes is seen by every
      ''' other user.
      ''' </summary>
      Public Shared Function List() As List(Of EMPavementType)
         Return mList
      End Function
      ''' <summary>
      ''' Scans in catalogue order with an exact string match and returns Nothing when no UniqueID
      ''' matches.
      ''' </summary>
      Public Shared Function List(Id As String) As EMPavementType
         For Each pt As EMPavementType In mList
            If pt.UniqueID = Id Then Return pt
         Next
         Return Nothing
      End Function

#End Region

      Public MustInherit Class EMPavementType
         Inherits DefCommon

         ''' <summary>
         ''' Nothing means the type supports every pavement use category.
         ''' </summary>
         Protected mUnsupportedPavementUseCategoryUIDs As IList(Of String)

         Public Sub New(UniqueID As String,
                        Description As String,
                        Enumeration As Integer,
                        Optional unsupportedPavementUseCategoryUIDs As IList(Of String) = Nothing
                       )
            MyBase.New(UniqueID, Description, Enumeration)
            ' The entries are copied into a new list, so later changes to the caller's collection
            ' do not affect this type.
            If unsupportedPavementUseCategoryUIDs Is Nothing Then
               mUnsupportedPavementUseCategoryUIDs = Nothing
            Else
               mUnsupportedPavementUseCategoryUIDs = New List(Of String)
               For Each item In unsupportedPavementUseCategoryUIDs

                  mUnsupportedPavementUseCategoryUIDs.Add(item)
               Next
            End If
         End Sub

         Public Overridable Function SupportsPavementUseCategory(pavementUseCategoryUID As String) As Boolean
            If mUnsupportedPavementUseCategoryUIDs Is Nothing Then
               Return True
            End If
            ' An empty list behaves like Nothing; for a shoulder type, "Roadway/Parking" returns
            ' False and any other UID returns True.
            Return Not mUnsupportedPavementUseCategoryUIDs.Contains(pavementUseCategoryUID)
         End Function
      End Class
      Private Class FlexiblePavementType
         Inherits EMPavementType

         Public Sub New()
            MyBase.New("0 - flexible", "Flexible", 0, Nothing)
         End Sub
      End Class

      Private Class RigidPavementType
         Inherits EMPavementType

         Public Sub New()
            MyBase.New("1 - rigid", "Rigid", 1, Nothing)
         End Sub
      End Class

      Private Class UnsurfacedPavementType
         Inherits EMPavementType

         Public Sub New()
            MyBase.New("4 - unsurfaced", "Unsurfaced", 4, Nothing)
         End Sub
      End Class
      Private Class MatPavementType
         Inherits EMPavementType

         Public Sub New()
            MyBase.New("5 - mat", "Mat", 5, Nothing)
         End Sub
      End Class

      Private Class ACOverlayOverACPavementType
         Inherits EMPavementType

         Public Sub New()
            MyBase.New("8 - AC overlay Over AC", "AC Overlay Over AC", 8, Nothing)
         End Sub
      End Class
      Private Class PCCOverlayOverACPavementType
         Inherits EMPavementType

         Public Sub New()
            MyBase.New("7 - PCC Overlay Over AC", "PCC Overlay Over AC", 7, Nothing)
         End Sub
      End Class
      Private Class OverlayOverPCCPavementType
         Inherits EMPavementType

         Public Sub New()
            MyBase.New("3 - PCC overlay over PCC", "PCC Overlay Over PCC", 3, Nothing)
         End Sub
      End Class
      Private Class ShouldersFlexibleType
         Inherits EMPavementType

         Public Sub New()
            ' The string array is passed as the IList(Of String) of unsupported categories; the
            ' constructor then copies it.
            MyBase.New("9 - Shoulders Flexible", "Shoulders Flexible", 9, {"Roadway/Parking"})
         End Sub
      End Class
      Private Class ShouldersRigidType
         Inherits EMPavementType

         Public Sub New()
            MyBase.New("10 - Shoulders Rigid", "Shoulders Rigid", 10, {"Roadway/Parking"})
         End Sub
      End Class
      Private Class ACOverlayOverPCCPavementType
         Inherits EMPavementType

         Public Sub New()
            MyBase.New("2 - AC Overlay Over PCC", "AC Overlay Over PCC", 2, Nothing)
         End Sub
      End Class
      Private Class UnsurfacedStabilizedPavementType
         Inherits EMPavementType

         Public Sub New()
            MyBase.New("6 - Unsurfaced Stabilized", "Unsurfaced Stabilized", 6, Nothing)
         End Sub
      End Class

   End Class
End Namespace
