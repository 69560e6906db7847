' Maps season sets and their seasons onto data-backed collection objects: a project owns a
' SeasonSets collection, each SeasonSet creates its Seasons collection on first use, and each
' Season does the same for its seasonal values. CreateOrAdjustSeasonsets takes a DataSet of season
' rows and matches it against a set's existing seasons by season number. It then saves the set and
' has the affected design layersets check their seasonal values against the season IDs of all
' sets. GetSeasonSetData goes the other way, exporting one set's seasons into a single-table
' DataSet. Field values go through the base class's typed accessors keyed by column name, and
' changes reach storage through SaveChanges.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports pcToolsCore

Namespace DS
''' <summary>
''' Collection of the season sets belonging to one project; the owner is cast to project interfaces
''' for the change lock, designs and the all-year set.
''' </summary>
Public Class SeasonSets
    Inherits ObjectCollectionWithOWner(Of SeasonSet, ISeasonSet, IAmDaldaraProject)
    Implements pcToolsCore.ICollectSeasonSets
    Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData)
        ' Gives the base collection the table name and the ID, name and owner-link column names it
        ' works with.
        MyBase.New(Owner, DataAdapter, "SeasonSets", "UID_SEASNSETUniqueID", "SeasonSetName", "UID_SEASNSETProject", "", "")
    End Sub
    ''' <summary>
    ''' Does nothing for an empty ID, an ID not in the collection, or the all-year set; otherwise
    ''' the new name is saved at once.
    ''' </summary>
    Public Sub RenameSeasonSet(ByVal UID_SeasonSet As String, ByVal NewName As String) Implements pcToolsCore.ICollectSeasonSets.RenameSeasonSet
        If UID_SeasonSet = "" Then Exit Sub
        Dim theSeasonSet = Item(UID_SeasonSet)
        If theSeasonSet Is Nothing Then Exit Sub
        If theSeasonSet.SYS_IsAllYear Then Exit Sub
        theSeasonSet.SeasonSetName = NewName
        DirectCast(theSeasonSet, SeasonSet).SaveChanges()
    End Sub
    Public Function newSeasonSetObject(ByVal name As String, ByVal deletable As Boolean, ByVal IsAllYear As Boolean, ByVal includeDefaultSeason As Boolean) _
        As ISeasonSet Implements ICollectSeasonSets.newSeasonSetObject
        ' Adds a new item to the collection, then fills and saves it before any season is
        ' attached.
        Dim retval = AddNewItem("", True)
        retval.UID_SEASNSETProject = Owner.UniqueID
        retval.SeasonSetName = name
        ' A new set's verify ID starts out equal to its own unique ID.
        retval.UID_VerifyId = retval.UID_SEASNSETUniqueID
        retval.Deleteable = deletable
        retval.SYS_IsAllYear = IsAllYear
        ' Saved before the default season is added, so the season is created under a set that is
        ' already stored; CopyPropertiesFromSource saves first for the same reason.
        retval.SaveChanges()
        If includeDefaultSeason Then retval.newDefaultSeason()
        Return retval
    End Function
    ''' <summary>
    ''' With a layerset given, only that layerset is checked; without one, every layerset of every
    ''' design in the project is checked. Nothing is checked while the project's PreventChanges is
    ''' set.
    ''' </summary>
    Public Sub VerifySeasonalValues(Optional ByVal LayerSet As IDesignLayerset = Nothing) Implements ICollectSeasonSets.VerifySeasonalValues
        If CType(Owner, IHaveProjectProperties).PreventChanges Then Exit Sub
        ' The ID set is built once and shared by all the layerset checks below.
        Dim seasonuids = Me.SeasonUIDs()
        If LayerSet IsNot Nothing Then
            LayerSet.VerifySeasonalValues(seasonuids)
        Else
            For Each design In CType(Owner, IHaveDesigns).Design.Designs
                For Each designLayerset In design.Layersets
                    designLayerset.VerifySeasonalValues(seasonuids)
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Gathers the season IDs of every set in the collection into one HashSet, so a layerset can
    ''' test membership quickly and repeated IDs count once.
    ''' </summary>
    Private Function SeasonUIDs() As HashSet(Of String) Implements ICollectSeasonSets.SeasonUIDs
        Dim retval As New HashSet(Of String)
        For Each theSeasonSet In Me.Members
            For Each item As pcToolsCore.ISeason In theSeasonSet.SeasonItems
                retval.Add(item.UniqueID)
            Next
        Next
        Return retval
    End Function
    ''' <summary>
    ''' Makes the set's seasons match the rows of the first table. For example, with stored seasons
    ''' 1, 2, 3 and rows for 2, 3, 4: season 1 is deleted, 2 and 3 are updated in place, and 4 is
    ''' created with number 4. Day and point values are then copied from each row.
    ''' </summary>
    Public Sub CreateOrAdjustSeasonsets(ByVal UID_SeasonSet As String, ByVal currentData As DataSet, ByVal affectedLayersets As IList(Of pcToolsCore.IDesignLayerset)) Implements pcToolsCore.ICollectSeasonSets.CreateOrAdjustSeasonsets
        Dim theSeasonSet = Item(UID_SeasonSet)
        'easily see if we already have a season with that season number in the data set
        Dim datarowsBySeasonNumber As New Dictionary(Of Integer, System.Data.DataRow)
        For Each row As DataRow In currentData.Tables(0).Rows
            Dim seasonnumber As Integer = AllowNull.IntegerValue(row("SeasonNumber"))
            ' Assigning by key means a later row with the same season number replaces an earlier
            ' one, so each number yields one season.
            datarowsBySeasonNumber(seasonnumber) = row
        Next
        'check whether the existing seasons can be matched with a season with the same seasonnumber
        Dim seasonsInCollectionBySeasonNumber As New Dictionary(Of Integer, pcToolsCore.ISeason)
        Dim seasonsNoLongerToBeHere As New List(Of pcToolsCore.ISeason)
        For Each datasetSeason In theSeasonSet.SeasonItems
            ' A stored season survives only if some row carries its season number; the rest are
            ' collected for deletion.
            If datarowsBySeasonNumber.ContainsKey(datasetSeason.SeasonNumber) Then
                seasonsInCollectionBySeasonNumber(datasetSeason.SeasonNumber) = datasetSeason
            Else
                seasonsNoLongerToBeHere.Add(datasetSeason)
            End If
        Next
        With DirectCast(theSeasonSet, SeasonSet)
            ' Deletions run before new seasons are added.
            For Each oldseason In seasonsNoLongerToBeHere
                .SeasonsCollection.Delete(oldseason, True)
            Next
            For Each keyvaluepair In datarowsBySeasonNumber
                Dim theSeason As pcToolsCore.ISeason
                If seasonsInCollectionBySeasonNumber.ContainsKey(keyvaluepair.Key) Then
                    theSeason = seasonsInCollectionBySeasonNumber(keyvaluepair.Key)
                Else
                    ' Only new seasons get their number from the row key; matched seasons already
                    ' carry it.
                    theSeason = .SeasonsCollection.AddNewItem("", True)
                    theSeason.SeasonNumber = keyvaluepair.Key
                End If
                Dim seasonDataRow As DataRow = keyvaluepair.Value
                ' These four fields are written for both matched and new seasons, read through the
                ' AllowNull helpers.
                theSeason.EndingDay = AllowNull.IntegerValue(seasonDataRow("EndingDay"))
                theSeason.EndingPoint = AllowNull.DoubleValue(seasonDataRow("EndingPoint"))
                theSeason.StartingDay = AllowNull.IntegerValue(seasonDataRow("StartingDay"))
                theSeason.StartingPoint = AllowNull.DoubleValue(seasonDataRow("StartingPoint"))
            Next
        End With
        'since 20161213 it appears that the seasonset must have been saved already in order for this to give correct results
        'It may be because the seasonitems count looks in collection base and not deeper
        DirectCast(theSeasonSet, SeasonSet).SaveChanges()
        ' Runs after the save, so each affected layerset is checked against the season IDs as they
        ' are after this change.
        For Each layerset In affectedLayersets
            VerifySeasonalValues(layerset)
        Next

    End Sub
    ''' <summary>
    ''' Always returns a DataSet holding one "Seasons" table; an unknown set ID yields that table
    ''' with no rows.
    ''' </summary>
    Public Function GetSeasonSetData(ByVal UID_SeasonSet As String) As DataSet Implements pcToolsCore.ICollectSeasonSets.GetSeasonSetData
        Dim retval As New DataSet("SeasonsetData")

        Dim dtSeasons As New DataTable("Seasons")

        ' Only SeasonNumber is typed; the other columns get the DataTable default type, String, so
        ' their values are converted to text when rows are added.
        With dtSeasons.Columns
            .Add("EndingDay")
            .Add("EndingPoint")
            .Add("SeasonNumber", GetType(System.Int32))
            .Add("StartingDay")
            .Add("StartingPoint")
            .Add("UID_SEASNUniqueID")
            .Add("UID_SEASNSETUniqueID")
        End With
        Dim theSeasonSet = Item(UID_SeasonSet)
        ' Rows are ordered by starting day, not by season number.
        Dim seasonset_seasonitems = If(theSeasonSet Is Nothing, Nothing, (From x In theSeasonSet.SeasonItems Order By x.StartingDay).ToList)
        Dim allItems = seasonset_seasonitems
        If allItems Is Nothing Then allItems = New List(Of pcToolsCore.ISeason)
        For Each item As pcToolsCore.ISeason In allItems
            ' The values must follow the column order declared above.
            dtSeasons.Rows.Add(item.EndingDay, item.EndingPoint, item.SeasonNumber, item.StartingDay, item.StartingPoint,
                               item.UID_SEASNUniqueID, item.UID_SEASNSETUniqueID)
        Next

        retval.Tables.Add(dtSeasons)

        Return retval

    End Function
    ''' <summary>
    ''' Returns the first set flagged as all-year; if none is flagged, the owner project's
    ''' SeasonSets is asked to create one.
    ''' </summary>
    Private ReadOnly Property AllYear As pcToolsCore.ISeasonSet Implements ICollectSeasonSets.AllYear
        Get
            For Each theSeasonSet In Members
                If theSeasonSet.SYS_IsAllYear Then Return theSeasonSet
            Next
            Return CType(Owner, pcToolsCore.IHaveSeasonSets).SeasonSets.CreateAllYearSeasonset
        End Get
    End Property
End Class
''' <summary>
''' One season set record; its seasons live in a Seasons collection created on first access.
''' </summary>
Public Class SeasonSet
    Inherits pc07.ORMappingLight.CollectionMemberPCASE(Of IAmDaldaraProject)
    Implements pcToolsCore.ISeasonSet
    Public Sub New()
    End Sub
    Private Sub ISeasonSet_Delete() Implements pcToolsCore.ISeasonSet.Delete
        ' Removes this set through the owner project's season set collection rather than through a
        ' reference held here.
        CType(Owner, pcToolsCore.IHaveSeasonSets).SeasonSets.SeasonSetsCollection.Delete(Me, True)
    End Sub
    Public Sub DeleteSeason(ByVal Season As pcToolsCore.ISeason) Implements pcToolsCore.ISeasonSet.DeleteSeason
        ' The Seasons collection is saved right after the delete.
        SeasonsCollection.Delete(Season, True)
        SeasonsCollection.SaveChanges()
    End Sub
    ''' <summary>
    ''' Stays Nothing until SeasonsCollection is first read.
    ''' </summary>
    Private mSeasons As Seasons = Nothing
    Public Function newSeason() As pcToolsCore.ISeason Implements pcToolsCore.ISeasonSet.newSeason
        Return SeasonsCollection.AddNewItem("", True)
    End Function
    ''' <summary>
    ''' Builds one season in memory with number 1, covering day 1 to day 365 and point 0 to point
    ''' 100, then adds it to the collection. The NewItemInMemoryOnly arguments are passed as they
    ''' stand.
    ''' </summary>
    Public Function newDefaultSeason() As ISeason Implements ISeasonSet.newDefaultSeason
        Dim retval = SeasonsCollection.NewItemInMemoryOnly("Default", Nothing, 50, "")
        retval.SeasonNumber = 1
        retval.StartingDay = 1
        With retval
            .StartingPoint = 0
            .EndingDay = 365
            .EndingPoint = 100
        End With
        SeasonsCollection.AddItem(retval, True)
        Return retval
    End Function
    ''' <summary>
    ''' Marks the set that AllYear returns and RenameSeasonSet refuses to rename.
    ''' </summary>
    Public Property SYS_IsAllYear As Boolean Implements pcToolsCore.ISeasonSet.SYS_IsAllYear
        Get
            Return BooleanValue("SYS_IsAllYear")
        End Get
        Set(ByVal value As Boolean)
            BooleanValue("SYS_IsAllYear") = value
        End Set
    End Property
    Public Property UID_SEASNSETUniqueID() As String Implements pcToolsCore.ISeasonSet.UID_SEASNSETUniqueID
        Get
            Return StringValue("UID_SEASNSETUniqueID")
        End Get
        Set(ByVal value As String)
            StringValue("UID_SEASNSETUniqueID") = value
        End Set
    End Property
    Public Property UID_SEASNSETProject() As String Implements pcToolsCore.ISeasonSet.UID_SEASNSETProject
        Get
            Return StringValue("UID_SEASNSETProject")
        End Get
        Set(ByVal value As String)
            StringValue("UID_SEASNSETProject") = value
        End Set
    End Property
    Public Property SeasonSetName() As String Implements pcToolsCore.ISeasonSet.SeasonSetName
        Get
            Return StringValue("SeasonSetName")
        End Get
        Set(ByVal value As String)
            StringValue("SeasonSetName") = value
        End Set
    End Property
    ''' <summary>
    ''' Set to the set's own unique ID when newSeasonSetObject creates it.
    ''' </summary>
    Public Property UID_VerifyId() As String Implements pcToolsCore.ISeasonSet.UID_VerifyId
        Get
            Return StringValue("UID_VerifyId")
        End Get
        Set(ByVal value As String)
            StringValue("UID_VerifyId") = value
        End Set
    End Property
    Public Property Deleteable() As Boolean Implements pcToolsCore.ISeasonSet.Deleteable
        Get
            Return BooleanValue("Deleteable")
        End Get
        Set(ByVal value As Boolean)
            BooleanValue("Deleteable") = value
        End Set
    End Property
    Public ReadOnly Property SeasonItems() As IEnumerable(Of pcToolsCore.ISeason) Implements pcToolsCore.ISeasonSet.SeasonItems
        Get
            ' Reading this creates the Seasons collection if it does not exist yet.
            Return SeasonsCollection.Members
        End Get
    End Property
    Friend ReadOnly Property SeasonsCollection() As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.ISeason) Implements pcToolsCore.ISeasonSet.SeasonsCollection
        Get
            ' The collection is owned by this set and uses the same data adapter.
            If mSeasons Is Nothing Then mSeasons = New Seasons(Me, DataAdapter)
            Return mSeasons
        End Get
    End Property
    ''' <summary>
    ''' Unlike SeasonSets.SeasonUIDs, covers only the seasons of this one set.
    ''' </summary>
    Private ReadOnly Property SeasonUIDs As HashSet(Of String) Implements pcToolsCore.ISeasonSet.SeasonUIDs
        Get
            Dim retval As New HashSet(Of String)
            For Each item In SeasonsCollection
                retval.Add(item.UniqueID)
            Next
            Return retval
        End Get
    End Property
    Protected Overrides Sub CopyPropertiesFromSource(srcDataRow As DataRow, srcObject As IHaveIdentity)
        ' The base class copies the set's own fields first.
        MyBase.CopyPropertiesFromSource(srcDataRow, srcObject)
        ' After the save, each season copied below is added under this set's stored ID.
        Me.SaveChanges() 'so that seasons know the correct UID
        ' Each season of the source set is copied into this set's collection, one new item per
        ' source season.
        CType(SeasonsCollection, Seasons).CopyFromOtherCollection(CType(srcObject, pcToolsCore.ISeasonSet).SeasonsCollection)
    End Sub
    Public Function ValueEquals(ByVal OtherSeasonSet As ISeasonSet) As Boolean Implements pcToolsCore.ISeasonSet.ValueEquals
        ' Names and season counts must match before any season is compared.
        If SeasonSetName <> OtherSeasonSet.SeasonSetName Or
            SeasonsCollection.Count <> OtherSeasonSet.SeasonsCollection.Count Then
            Return False
        Else
            ' Seasons are compared by position, so the same seasons held in a different order make
            ' the sets unequal.
            For index = 0 To SeasonsCollection.Members.Count - 1
                If Not SeasonsCollection.Members(index).ValueEquals(OtherSeasonSet.SeasonsCollection.Members(index)) Then Return False
            Next
            Return True
        End If
    End Function
End Class
''' <summary>
''' Collection of one set's seasons: no name column is given, and seasons are linked to their set
''' through UID_SEASNSETUniqueID.
''' </summary>
Public Class Seasons
    Inherits ObjectCollectionWithOWner(Of Season, pcToolsCore.ISeason, pcToolsCore.ISeasonSet)
    Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData)
        MyBase.New(Owner, DataAdapter, "Seasons", "UID_SEASNUniqueID", "", "UID_SEASNSETUniqueID", "", "")
    End Sub
    Friend Sub CopyFromOtherCollection(otherSeasons As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.ISeason))
        For Each item As pcToolsCore.ISeason In otherSeasons.Members
            ' Each copy is made from the source item through the base collection.
            Me.CopyAndAddNewItem("", item)
        Next
    End Sub

End Class
''' <summary>
''' One season record, holding its number, its day and point range, and a collection of seasonal
''' values.
''' </summary>
Public Class Season
    Inherits pc07.ORMappingLight.CollectionMemberPCASE(Of pcToolsCore.ISeasonSet)
    Implements pcToolsCore.ISeason

    Public Sub New()
    End Sub
    Public Property UID_SEASNUniqueID() As String Implements pcToolsCore.ISeason.UID_SEASNUniqueID
        Get
            Return StringValue("UID_SEASNUniqueID")
        End Get
        Set(ByVal value As String)
            StringValue("UID_SEASNUniqueID") = value
        End Set
    End Property
    Public Property UID_SEASNSETUniqueID() As String Implements pcToolsCore.ISeason.UID_SEASNSETUniqueID
        Get
            Return StringValue("UID_SEASNSETUniqueID")
        End Get
        Set(ByVal value As String)
            StringValue("UID_SEASNSETUniqueID") = value
        End Set
    End Property
    Public Property SeasonNumber() As Integer Implements pcToolsCore.ISeason.SeasonNumber
        Get
            Return IntegerValue("SeasonNumber")
        End Get
        Set(ByVal value As Integer)
            IntegerValue("SeasonNumber") = value
        End Set
    End Property
    ''' <summary>
    ''' Starting and ending points are doubles; newDefaultSeason sets them to 0 and 100.
    ''' </summary>
    Public Property StartingPoint() As Double Implements pcToolsCore.ISeason.StartingPoint
        Get
            Return DoubleValue("StartingPoint")
        End Get
        Set(ByVal value As Double)
            DoubleValue("StartingPoint") = value
        End Set
    End Property
    Public Property EndingPoint() As Double Implements pcToolsCore.ISeason.EndingPoint
        Get
            Return DoubleValue("EndingPoint")
        End Get
        Set(ByVal value As Double)
            DoubleValue("EndingPoint") = value
        End Set
    End Property
    Public Property StartingDay() As Integer Implements pcToolsCore.ISeason.StartingDay
        Get
            Return IntegerValue("StartingDay")
        End Get
        Set(ByVal value As Integer)
            IntegerValue("StartingDay") = value
        End Set
    End Property
    Public Property EndingDay() As Integer Implements pcToolsCore.ISeason.EndingDay
        Get
            Return IntegerValue("EndingDay")
        End Get
        Set(ByVal value As Integer)
            IntegerValue("EndingDay") = value
        End Set
    End Property
    Public ReadOnly Property SeasonalValueItems() As IEnumerable(Of pcToolsCore.ISeasonalValue) Implements pcToolsCore.ISeason.SeasonalValueItems
        Get
            Return SeasonalValues.Members
        End Get
    End Property
    Private mSeasonalValues As pc07.ORMappingLight.SeasonalValues = Nothing
    ''' <summary>
    ''' The seasonal values collection is created on first access, owned by this season and using
    ''' its data adapter.
    ''' </summary>
    Friend ReadOnly Property SeasonalValues() As pc07.ORMappingLight.SeasonalValues
        Get
            If mSeasonalValues Is Nothing Then
                mSeasonalValues = New pc07.ORMappingLight.SeasonalValues(Me, Me.DataAdapter)
            End If
            Return mSeasonalValues
        End Get
    End Property

    ''' <summary>
    ''' Compares only the number, days and points, so seasons with different IDs, such as a copy and
    ''' its source, can be equal. Points are compared as exact doubles.
    ''' </summary>
    Public Function ValueEquals(ByVal OtherSeason As ISeason) As Boolean Implements pcToolsCore.ISeason.ValueEquals
        Return SeasonNumber = OtherSeason.SeasonNumber AndAlso
        StartingDay = OtherSeason.StartingDay AndAlso
        EndingDay = OtherSeason.EndingDay AndAlso
        StartingPoint = OtherSeason.StartingPoint AndAlso
        EndingPoint = OtherSeason.EndingPoint

    End Function
End Class
End Namespace
