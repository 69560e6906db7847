' Grid form of a list with buttons. The optional create, edit, copy, delete and two auxiliary
' buttons are passed straight to ListWithButtons, and column creation is left to subclasses.
Imports SMS04.ModDWUserSupport


Public MustInherit Class DataGrid(Of ControllerType As FormControllerBase, ctltype As Control, Formtype As {Form})
    Inherits ListWithButtons(Of ControllerType, ctltype, Formtype)

    Public Sub New(ByVal Controller As ControllerType,
                   ctl As ctltype,
                   ByVal TooltipText As String,
                   ByVal UserVisibleErrorString As String,
                   StartsEnabled As Boolean,
                   Optional BindingSource As BindingBase = Nothing,
                   Optional CreateButton As Button = Nothing,
                   Optional EditButton As Button = Nothing,
                   Optional CopyButton As Button = Nothing,
                   Optional DeleteButton As Button = Nothing,
                   Optional Aux1 As Button = Nothing,
                   Optional Aux2 As Button = Nothing)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled,
            BindingSource, CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2)
    End Sub
    ''' <summary>
    ''' Subclasses build a column from its name, header text and bound property; RO is passed
    ''' through as the read-only flag.
    ''' </summary>
    Protected MustOverride Overloads Sub AddGridColumn(ByVal Name As String, ByVal HeaderText As String, ByVal DataPropertyName As String, ByVal tag As String, ByVal RO As Boolean)

    ''' <summary>
    ''' Defaults to True; subclasses return False to stop users from changing column visibility.
    ''' </summary>
    Protected Overridable ReadOnly Property AllowColumnVisibilityEdits As Boolean
        Get
            Return True
        End Get
    End Property

End Class
