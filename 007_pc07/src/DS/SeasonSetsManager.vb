' Gives a project access to its season sets through a collection created on first use. It also
' copies season sets from another project while recording how the old unique IDs map to the new
' ones. Creating the all-year set saves the project first and then saves the new set. Copying
' reuses the existing all-year set instead of duplicating it, copies every other set, and matches
' seasons by number to fill both ID mappings.
Imports pcToolsCore
Imports pc07.DD
Namespace DS
  Public Class SeasonSetsManager
    Implements pcToolsCore.IManageSeasonSets

#Region "Private Members"
    Private mProject As SMS04AddIn.ORMapping.ISaveChanges
    Private mDataAdapter As SMS04AddIn.ORMapping.IUpdateData
    Private mSeasonsets As pcToolsCore.ICollectSeasonSets = Nothing
#End Region

#Region "Constructor"
    Public Sub New(Project As SMS04AddIn.ORMapping.ISaveChanges, DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
      mProject = Project
      mDataAdapter = DataAdapter
    End Sub
#End Region

#Region "Implementation of My Needed Methods from Inteface"
    Private Function CreateAllYearSeasonset() As ISeasonSet Implements IManageSeasonSets.CreateAllYearSeasonset
      mProject.SaveChanges()
      Dim ss As ISeasonSet = SeasonSetsCollection.newSeasonSetObject("All Year", False, True, True)
      ss.SaveChanges()
      Return ss
    End Function

    Private ReadOnly Property SeasonSetsCollection As ICollectSeasonSets Implements IManageSeasonSets.SeasonSetsCollection
      Get
        If mSeasonsets Is Nothing Then
          mSeasonsets = New SeasonSets(mProject, mDataAdapter)
        End If
        Return mSeasonsets
      End Get
    End Property

    ReadOnly Property SeasonSets As IEnumerable(Of ISeasonSet) Implements IManageSeasonSets.SeasonSets
      Get
        Return Me.SeasonSetsCollection.Members
      End Get
    End Property

    Public Sub CopyFromOtherCollection(otherSSCollection As System.Collections.Generic.IEnumerable(Of pcToolsCore.ISeasonSet), SeasonSetUIDMapping As System.Collections.Generic.IDictionary(Of String, String), SeasonUIDMapping As System.Collections.Generic.IDictionary(Of String, String)) Implements pcToolsCore.IManageSeasonSets.CopyFromOtherCollection

      For Each ss As pcToolsCore.ISeasonSet In otherSSCollection
        If ss.SYS_IsAllYear Then
          'No Need to copy the all year SS as every project has one created at startup
          For Each newSS As pcToolsCore.ISeasonSet In Me.SeasonSets
            If newSS.SYS_IsAllYear Then
              ' Add rejects a source ID already in the mapping, so each source set and season must
              ' appear only once.
              SeasonSetUIDMapping.Add(ss.UniqueID, newSS.UniqueID)
              ' Only the first season of each all-year set is mapped.
              SeasonUIDMapping.Add(ss.SeasonsCollection.First.UniqueID, newSS.SeasonsCollection.First.UniqueID)
              ' Exit For leaves only the inner search, so the outer loop continues with the next
              ' source set.
              Exit For
            End If
          Next
        Else
          Dim newSS As pcToolsCore.ISeasonSet = Me.SeasonSetsCollection.CopyAndAddNewItem(ss.SeasonSetName, ss)
          newSS.SeasonSetName = ss.SeasonSetName
          SeasonSetUIDMapping.Add(ss.UniqueID, newSS.UniqueID)
          For Each s As pcToolsCore.ISeason In ss.SeasonsCollection
            ' Copied seasons are matched by season number. First throws if the copy lacks a season
            ' with that number.
            Dim sNew As pcToolsCore.ISeason = newSS.SeasonsCollection.Where(Function(a) a.SeasonNumber = s.SeasonNumber).First
            SeasonUIDMapping.Add(s.UniqueID, sNew.UniqueID)
          Next
          ' Saved after the name and both mappings are set, so the copy is written with the source
          ' set's name.
          newSS.SaveChanges()
        End If
      Next
    End Sub

#End Region

  End Class
End Namespace
