' Lets a view say whether it is the open view of a given primary type and, if asked, subtype.
' DetectableViewDescriptor keeps the two type strings it is constructed with and answers that
' check. A subclass supplies ActivateView, which the check calls on a match unless ActivateIfFound
' is False.
Namespace DW.UI
    Public Interface IDetectableView
        Inherits IDetectAView

#Region "Contained Types"

        MustInherit Class DetectableViewDescriptor
            Implements IDetectableView

            Public Sub New(ByVal PrimaryType As String, _
                           ByVal SubType As String)
                mPrimaryType = PrimaryType
                mSubType = SubType
            End Sub

            Private mPrimaryType As String
            Private mSubType As String

            Protected MustOverride Sub ActivateView()

            ''' <summary>
            ''' Private but bound to IDetectAView.IsThisViewOpen, so it can be reached only through
            ''' the interface.
            ''' </summary>
            Private Function IsThisViewOpen(ByVal PrimaryType As String, ByRef MySubType As String, Optional ByVal ActivateIfFound As Boolean = True, Optional ByVal LimitToThisSubType As String = "") As Boolean Implements IDetectAView.IsThisViewOpen
                ' An empty LimitToThisSubType matches any stored subtype; otherwise the stored
                ' subtype must equal it. When there is no match, MySubType is set to "", so the
                ' caller does not keep its earlier value.
                If mPrimaryType = PrimaryType AndAlso (LimitToThisSubType = "" Or mSubType = LimitToThisSubType) Then
                    MySubType = mSubType
                    If ActivateIfFound Then ActivateView()
                    Return True
                Else
                    MySubType = ""
                    Return False
                End If
            End Function
        End Class

        Enum PrimaryTypes As Integer
            Selector
            EditInspections
            EditInventory
            EditWorkHistory
            EditPCIFamily
            AddInView
            [Other]
        End Enum

        Enum SubTypes As Integer
            treeSelector
            ListSelector
            GISSelector
        End Enum

#End Region

    End Interface

End Namespace
