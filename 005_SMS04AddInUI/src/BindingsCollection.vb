' Assigns tab order and accessibility text to the controls of bindings, spacing tab indexes 100
' apart. BindingsCollection does this as each binding is added, keeping its counter across Add
' calls and passing each index to the binding's own Set508ComplianceItems; the helper class
' applies the same numbering to a whole list at once.
Imports System.Windows.Forms
Imports SMS04AddIn.ORMapping
Public NotInheritable Class BindingHelpers508Compliance
    Private Sub New()

    End Sub

    Public Sub set508Compliance(ByVal L As List(Of BindingBase))
        Dim TabIndex As Integer = 100
        For Each it As BindingBase In L
            If it.rawctl IsNot Nothing Then
                Dim Ctl As Control = it.rawctl
                Ctl.TabStop = True
                Ctl.TabIndex = TabIndex
                Ctl.AccessibleDefaultActionDescription = it.ToolTipText
                Ctl.AccessibleName = ""
                Ctl.AccessibleDescription = ""
            End If
            ' Advances even when a binding has no control, so the third binding always gets 300.
            TabIndex += 100
        Next
    End Sub

    Public Sub set508Compliance(ByVal F As Form)
    End Sub
End Class

Public Class BindingsCollection
    Private mMembers As New List(Of BindingBase)
    Private TabIndex As Integer = 100 'We'll add 100 each time, in case we need to add in a tabstop or two between later without breaking the previous TabIndexes

    Public Sub Add(ByVal item As BindingBase)
        If item.rawctl IsNot Nothing Then
            Dim Ctl As Control = item.rawctl
            Ctl.TabStop = True
            Ctl.TabIndex = TabIndex
            If Ctl.AccessibleDefaultActionDescription = "" Then Ctl.AccessibleDefaultActionDescription = item.ToolTipText
            If Ctl.AccessibleDescription = "" Then Ctl.AccessibleDescription = ""
            Ctl = Nothing
        End If
        ' Runs even without a raw control, so every binding receives its index.
        item.Set508ComplianceItems(TabIndex)
        TabIndex += 100
        mMembers.Add(item)
    End Sub

    Public ReadOnly Property Members As List(Of BindingBase)
        Get
            Return mMembers
        End Get
    End Property
End Class
