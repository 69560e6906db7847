' Binds the controls of the Edit_Feature_Data_Record_Properties form to one FDR record held by an
' EditFeatureDataRecordController. EditFDRFormHelper registers the top-level bindings, and several
' of those register child bindings in their own constructors, so the whole tree exists once the
' helper is built. Each binding reads and writes controller.FDR directly from its value property
' or click and selection handlers, and redraws its control in OnNotificationOfChange. Changes
' spread through NotifyInterestedParties: for example, a use-category click writes the FDR and
' then notifies, so PavementUses reloads its list. Start runs the helper's own notification, which
' pushes the initial values into the bindings.
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI
Imports pc07DS
Imports pcToolsCore
Imports SMS04

''' <summary>
''' Shared state for every binding on the form: the record being edited, the collection used to find
''' and save differences from the sections assigned to it, and a flag for whether a refresh saved
''' anything.
''' </summary>
Public Class EditFeatureDataRecordController
    Inherits pcFormControllerBase(Of IDataContext)
    ''' <summary>
    ''' Every binding in this file reads or writes this record. It must already be set before
    ''' EditFDRFormHelper is constructed, because that constructor reads AllowChanges and AdHoc from
    ''' it.
    ''' </summary>
    Friend Property FDR As IFeatureDataRecord
    ''' <summary>
    ''' RefreshPropertiesButtonHelper uses this collection both to compute differences for FDR and
    ''' to save the chosen differences back.
    ''' </summary>
    Friend Property FDRCollection As ICollectFeatureDataRecords
    ''' <summary>
    ''' Set to True only after a refresh saves at least one change. Nothing in this file sets it
    ''' back to False.
    ''' </summary>
    Friend Property PropertiesRefreshed As Boolean = False
End Class

Public Class EditFDRFormHelper
    Inherits BindingHelperForm(Of EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)

    Friend Sub New(ByVal Controller As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties)
        ' Besides the controller and form, the base class receives the window title and the form
        ' key string that the other bindings also pass.
        MyBase.New(Controller, Form, "Manage Section / Location properties", "Edit_Feature_Data_Record_Properties")

        ' More bindings are added from the constructors of these top-level ones.
        ' PavementUseCategory adds PavementUses, which adds AnalysisLoadFrequency and
        ' TrafficAreas. PavementsurfaceCategory adds PavementSurfaceTypes and
        ' AnalysisStructureType. RefreshPropertiesButtonHelper adds PercentLoad, and ConditionPCI
        ' adds SCI, Cb and Cr.
        Controller.AddBinding(Of Name)(New Name(Controller, Form, Me))
        Controller.AddBinding(Of PavementUseCategory)(New PavementUseCategory(Controller, Form, Me))
        Controller.AddBinding(Of PavementsurfaceCategory)(New PavementsurfaceCategory(Controller, Form, Me))
        Controller.AddBinding(Of EvidenceOfFrost)(New EvidenceOfFrost(Controller, Form, Me))
        Controller.AddBinding(Of RefreshPropertiesButtonHelper)(New RefreshPropertiesButtonHelper(Controller, Form, Me))
        Controller.AddBinding(Of ConditionPCI)(New ConditionPCI(Controller, Form, Me))

        ' The subgrade controls are always hidden, and no binding in this file drives them.
        Form.lblSubgradeCategory.Visible = False
        Form.cmbSubgradeCategory.Visible = False

        ' The name, use and surface groups can be edited only when the record both allows changes
        ' and is AdHoc. For example, AllowChanges True with AdHoc False disables all three groups.
        ' RefreshPropertiesButtonHelper applies the same rule again whenever it finds no
        ' differences.
        Dim blnAllowChanges As Boolean = Controller.FDR.AllowChanges AndAlso Controller.FDR.AdHoc

        Form.grpName.Enabled = blnAllowChanges
        Form.grpPavementUse.Enabled = blnAllowChanges
        Form.grpSurfaceType.Enabled = blnAllowChanges


    End Sub

    ''' <summary>
    ''' Call this after the constructor. It raises the helper's notification so the bindings that
    ''' listen to it load their values.
    ''' </summary>
    Friend Sub Start()
        MyBase.NotifyInterestedParties()
    End Sub

End Class

#Region "TextBoxes"
''' <summary>
''' Base class for the text boxes on this form. It fills in the form key string and the True flag so
''' subclasses pass only the control, tooltip and parent.
''' </summary>
MustInherit Class PropertiesTextBox
    Inherits SMS04AddIn.UI.TextBox(Of EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)

    Friend Sub New(ByVal C As EditFeatureDataRecordController, _
            ByVal ctl As TextBox, _
            ByVal ToolTip As String, _
            ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(C, ctl, ToolTip, "Edit_Feature_Data_Record_Properties", True, Parent)
    End Sub

End Class

MustInherit Class PropertiesCheckBox
    Inherits SMS04AddIn.UI.CheckBox(Of EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)
    Friend Sub New(ByVal C As EditFeatureDataRecordController, _
            ByVal ctl As CheckBox, _
            ByVal ToolTip As String, _
            ByVal errorString As String, _
            ByVal startsEnabled As Boolean, _
            ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(C, ctl, ToolTip, "Edit_Feature_Data_Record_Properties", True, Parent)
    End Sub
End Class

''' <summary>
''' Base class for check boxes whose behaviour is tied to the project's frost setting through
''' CheckBoxHelperDependentOnProjectFrost. EvidenceOfFrost is its only subclass here.
''' </summary>
MustInherit Class PropertiesCheckBoxDependentOnProjectFrost
    Inherits CheckBoxHelperDependentOnProjectFrost(Of _
        IDataContext, _
            EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)
    Friend Sub New(ByVal C As EditFeatureDataRecordController, _
    ByVal ctl As CheckBox, _
    ByVal ToolTip As String, _
    ByVal errorString As String, _
    ByVal startsEnabled As Boolean, _
    ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(C, ctl, ToolTip, "Edit_Feature_Data_Record_Properties", True, Parent)
    End Sub

End Class

''' <summary>
''' Binds txtName to FDR.LocationName.
''' </summary>
Friend Class Name
    Inherits PropertiesTextBox
    Friend Sub New(ByVal C As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(C, Form.txtName, "The user Identity", Parent)
        ' Limits typed names to 50 characters.
        MyBase.ctl.MaxLength = 50

        ' Asks for change notifications from the refresh button's binding, so a refreshed
        ' LocationName is shown again.
        MyBase.controller.RequestNotificationOnChangeWithPending(Of RefreshPropertiesButtonHelper)(Me)
    End Sub

    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        ' Replaces whatever the box shows with the record's current LocationName on each
        ' notification.
        Me.ctl.Text = Me.StringValue
    End Sub

    Protected Overrides Property StringValue() As String
        Get
            Return Me.controller.FDR.LocationName
        End Get
        Set(ByVal value As String)
            Me.controller.FDR.LocationName = value
        End Set
    End Property
End Class

''' <summary>
''' Binds chkEvidenceOfFrost to the record's frost-damage flag. RefreshPropertiesButtonHelper hides
''' this box for unsurfaced records.
''' </summary>
Friend Class EvidenceOfFrost
    Inherits PropertiesCheckBoxDependentOnProjectFrost

    Friend Sub New(ByVal C As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(C, Form.chkEvidenceOfFrost, "Evidence of Frost Damage", "", True, Parent)
    End Sub

    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        Me.ctl.Checked = Me.BooleanValue
    End Sub

    Protected Overrides Property BooleanValue() As Boolean
        Get
            ' The record must implement IHaveEvidenceOfFrost; otherwise DirectCast throws
            ' InvalidCastException in both the getter and the setter.
            Return DirectCast(Me.controller.FDR, pcToolsCore.IHaveEvidenceOfFrost).EvidenceOfFrostDamage
        End Get
        Set(ByVal value As Boolean)
            DirectCast(Me.controller.FDR, pcToolsCore.IHaveEvidenceOfFrost).EvidenceOfFrostDamage = value
        End Set
    End Property
End Class
#End Region

#Region "RadioButtons"
''' <summary>
''' Pair of Airfield and Roadway radio buttons for FDR.SYS_FDRUseCategory. A click may also reset
''' the use UID, and then the PavementUses list reloads for the new category.
''' </summary>
Friend Class PavementUseCategory
    Inherits NominalValueRadioButtons(Of EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)

    Friend Sub New(ByVal c As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        ' The radio buttons live in grpPavementUse, which the constructor of EditFDRFormHelper
        ' enables or disables.
        MyBase.New(c, ctls(Form), "Manage use", "use radio buttons", True, Parent, Form.grpPavementUse)
        MyBase.controller.AddBinding(Of PavementUses)(New PavementUses(c, Form, Me))

        ' Listens to the refresh button's binding, so a refresh that changes the use category
        ' moves the checked button.
        MyBase.controller.RequestNotificationOnChangeWithPending(Of RefreshPropertiesButtonHelper)(Me)
    End Sub

    Private Shared Function ctls(ByVal Form As Edit_Feature_Data_Record_Properties) As RadioButton()
        Return New List(Of System.Windows.Forms.RadioButton) From {Form.optAirfield, Form.optRoadway}.ToArray
    End Function

    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        Dim radiobutton As RadioButton = Nothing
        ' Categories other than Airfield and Roadway_Parking leave both buttons as they were.
        Select Case MyBase.Controller.FDR.SYS_FDRUseCategory
            Case IFeatureDataRecord.PavementUseCategories.Airfield
                radiobutton = Me.Form.optAirfield
            Case IFeatureDataRecord.PavementUseCategories.Roadway_Parking
                radiobutton = Me.Form.optRoadway
        End Select

        ' Peers are notified only when the check actually changes. For example, if the record is
        ' Airfield and optAirfield is already checked, nothing is raised, which stops repeated
        ' notifications from cascading.
        If radiobutton IsNot Nothing Then
            If radiobutton.Checked = False Then
                radiobutton.Checked = True
                Me.NotifyInterestedParties()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the category from the checked button, decides whether the existing use UID still
    ''' fits, and then notifies.
    ''' </summary>
    Protected Overrides Sub OnRadioButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim allow As Boolean = True
        Dim selecteditem As New ApplicationAddIns.ListItemMembers
        ' Takes a snapshot of the use UID and name before the category is overwritten, so the old
        ' UID can be looked up in the new category's list.
        selecteditem.Add(MyBase.Controller.FDR.SYS_FDRUseUID, _
                         MyBase.Controller.FDR.BranchUseName)
        Dim use As Global.System.Nullable(Of IFeatureDataRecord.PavementUseCategories)
        Dim defaultselection As String = Nothing
        ' If neither button is checked, use stays empty and the click changes nothing.
        If Me.Form.optAirfield.Checked Then
            use = IFeatureDataRecord.PavementUseCategories.Airfield
            defaultselection = "RUNWAY"
        ElseIf Me.Form.optRoadway.Checked Then
            use = IFeatureDataRecord.PavementUseCategories.Roadway_Parking
            defaultselection = "ROADWAY"
        End If
        If use.HasValue Then
            ' Clicking the category that is already stored does nothing, with no write and no
            ' notification.
            If Not MyBase.Controller.FDR.SYS_FDRUseCategory = use.Value Then
                MyBase.Controller.FDR.SYS_FDRUseCategory = use.Value
                ' Scans the use names of the new category. If the old UID appears there, allow
                ' becomes False and the UID is kept. For example, switching from Roadway_Parking
                ' to Airfield with a UID that is absent from the Airfield list sets SYS_FDRUseUID
                ' to "RUNWAY".
                For Each item In MyBase.Controller.DataContext.PavementUseNames(MyBase.Controller.FDR.SYS_FDRUseCategory)
                    If item.UniqueID = selecteditem(0).UniqueID Then
                        allow = False
                    End If
                Next

                If allow Then
                    If defaultselection IsNot Nothing Then
                        MyBase.Controller.FDR.SYS_FDRUseUID = defaultselection
                    End If
                End If

                ' Notifies so PavementUses reloads its list for the new category.
                MyBase.NotifyInterestedParties()
            End If
        End If

    End Sub

End Class

''' <summary>
''' Combo box of use names that belong to the record's current use category, bound to SYS_FDRUseUID.
''' Its constructor also adds AnalysisLoadFrequency and TrafficAreas as children.
''' </summary>
Public Class PavementUses
    Inherits Combobox(Of EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)
    Friend Sub New(ByVal c As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(c, Form.cmbUse, "", "PavementUses", Parent)
        MyBase.controller.AddBinding(Of AnalysisLoadFrequency)(New AnalysisLoadFrequency(c, Form, Me))
        MyBase.controller.AddBinding(Of TrafficAreas)(New TrafficAreas(c, Form, Me))
    End Sub

    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        ' The list is rebuilt from scratch on every notification, filtered by SYS_FDRUseCategory,
        ' with Name shown and UniqueID as the value.
        BindingBase.LoadComboBox("Name", "UniqueID", Me.ctl, MyBase.controller.DataContext.PavementUseNames(MyBase.controller.FDR.SYS_FDRUseCategory))

        ' An empty UID leaves the selection however the reload left it. Any other UID is selected
        ' by value.
        Select Case MyBase.controller.FDR.SYS_FDRUseUID
            Case ""
            Case Else
                Me.SelectedValue = MyBase.controller.FDR.SYS_FDRUseUID
        End Select
    End Sub


    Protected Overrides Sub OnSelectedIndexChanged()
        ' Acts only when the selection really differs from the stored UID. AnalysisLoadFrequency
        ' is flagged for recalculation before the UID is written. GetBinding finds it because the
        ' constructor added it.
        If MyBase.controller.FDR.SYS_FDRUseUID <> Me.SelectedListItemUniqueID Then
            MyBase.controller.GetBinding(Of AnalysisLoadFrequency).NeedsRecalc = True
            MyBase.controller.FDR.SYS_FDRUseUID = Me.SelectedListItemUniqueID
        End If
    End Sub

End Class

''' <summary>
''' Flexible, Rigid and Unsurfaced radio buttons for FDR.SYS_FDRSurfaceCategory. The chosen category
''' also decides whether grpInspection is shown.
''' </summary>
Public Class PavementsurfaceCategory
    Inherits NominalValueRadioButtons(Of _
        EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)
    Friend Sub New(ByVal c As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(c, ctls(Form), "Change the pavement surface of the selected section.", "surface category radio buttons", True, Parent, Form.grpSurfaceType)
        ' The surface type list and the analysis structure type hang under this binding.
        ' TrafficAreas also listens to it, through its own constructor.
        MyBase.controller.AddBinding(Of PavementSurfaceTypes)(New PavementSurfaceTypes(c, Form, Me))
        MyBase.controller.AddBinding(Of AnalysisStructureType)(New AnalysisStructureType(c, Form, Me))
        MyBase.controller.RequestNotificationOnChangeWithPending(Of RefreshPropertiesButtonHelper)(Me)

    End Sub

    Private Shared Function ctls(ByVal Form As Edit_Feature_Data_Record_Properties) As RadioButton()
        Return New List(Of System.Windows.Forms.RadioButton) From {Form.optFlexibleSurface, Form.optRigidSurface, Form.optUnsurfaced}.ToArray
    End Function

    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        ' Each known category checks its button, sets grpInspection visible only for Flexible and
        ' Rigid, and notifies every time, even when nothing changed. UNKNOWN hides the group
        ' without checking a button. Any other value does nothing.
        Select Case MyBase.controller.FDR.SYS_FDRSurfaceCategory
            Case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible
                Me.Form.optFlexibleSurface.Checked = True
                Me.Form.grpInspection.Visible = True
                Me.NotifyInterestedParties()
            Case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid
                Me.Form.optRigidSurface.Checked = True
                Me.Form.grpInspection.Visible = True
                Me.NotifyInterestedParties()
            Case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced
                Me.Form.optUnsurfaced.Checked = True
                Me.Form.grpInspection.Visible = False
                Me.NotifyInterestedParties()
            Case IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN
                Me.Form.grpInspection.Visible = False
                Me.NotifyInterestedParties()
        End Select
    End Sub

    ''' <summary>
    ''' Writes the category from the checked button. If no button is checked, the stored category
    ''' stays as it is, but the display logic still runs.
    ''' </summary>
    Protected Overrides Sub OnRadioButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.Form.optFlexibleSurface.Checked Then
            MyBase.controller.FDR.SYS_FDRSurfaceCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible
        ElseIf Me.Form.optRigidSurface.Checked Then
            MyBase.controller.FDR.SYS_FDRSurfaceCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid
        ElseIf Me.Form.optUnsurfaced.Checked Then
            MyBase.controller.FDR.SYS_FDRSurfaceCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced
        End If
        ' Calls the display logic directly, so grpInspection and the listening bindings, such as
        ' the surface type list and TrafficAreas, update at once.
        OnNotificationOfChange(Nothing)
    End Sub

End Class

''' <summary>
''' Combo box of surface type names for the record's current surface category, bound to
''' SYS_FDRSurfaceTypeUID.
''' </summary>
Public Class PavementSurfaceTypes
    Inherits Combobox(Of EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)
    Friend Sub New(ByVal c As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(c, Form.cmbSurfaceType, "", "Surfacetypes", Parent)

    End Sub

    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        ' Rebuilt on each notification from the names for SYS_FDRSurfaceCategory. True is passed
        ' as the second argument.
        BindingBase.LoadComboBox("Name", "UniqueID", Me.ctl, MyBase.controller.DataContext.PavementSurfaceTypeNames(MyBase.controller.FDR.SYS_FDRSurfaceCategory, True))

        ' An empty UID leaves the selection as the reload left it.
        Select Case MyBase.controller.FDR.SYS_FDRSurfaceTypeUID
            Case ""
            Case Else
                Me.SelectedValue = MyBase.controller.FDR.SYS_FDRSurfaceTypeUID
        End Select

    End Sub

    ''' <summary>
    ''' Writes both the UID and the display text of the selected item, so the two stay in step.
    ''' Unlike PavementUses, it writes even when the value has not changed.
    ''' </summary>
    Protected Overrides Sub OnSelectedIndexChanged()
        Me.controller.FDR.SYS_FDRSurfaceTypeUID = Me.SelectedListItemUniqueID
        Me.controller.FDR.SurfaceTypeName = Me.SelectedItem.ToString
    End Sub

End Class
#End Region

#Region "Buttons"
''' <summary>
''' Button that shows the differences between the record and its assigned sections and saves the
''' ones the user accepts. Its enable check also re-applies the editing lock.
''' </summary>
Class RefreshPropertiesButtonHelper
    Inherits SMS04AddIn.UI.Button(Of EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)
    ''' <summary>
    ''' Recomputed in every enable check and used by the next click, so a click works with the
    ''' differences as of the most recent check.
    ''' </summary>
    Private Property Differences As System.Data.DataSet
    Friend Sub New(ByVal Controller As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(Controller, Form.cmdRefreshSectionProperties, "Update the section properties from the pavement inventory", Parent)

        Controller.RequestNotificationOnChangeWithPending(Of ConditionPCI)(Me)

        Controller.AddBinding(Of PercentLoad)(New PercentLoad(Controller, Form, Me))

    End Sub

    ''' <summary>
    ''' Opens the refresh dialog on the cached differences. If saving the returned changes updates
    ''' at least one member, it notifies listeners, sets PropertiesRefreshed and updates the PCI
    ''' box.
    ''' </summary>
    Protected Overrides Function OnClickAsync(ByVal sender As Object, ByVal e As System.EventArgs) As System.Threading.Tasks.Task

        Dim controller As New RefreshSectionsController
        Dim changes = controller.ShowSectionRefresh(Me.Differences)


        If MyBase.controller.FDRCollection.SaveDifferencesToMembers(changes).Count > 0 Then

            MyBase.NotifyInterestedParties()
            MyBase.controller.PropertiesRefreshed = True

            ' The PCI box is rewritten only when it holds no number or its number differs from the
            ' refreshed record value.
            Dim currentPCI As Double
            ' For example, a box showing "abc", or "70" while the record holds 72, is rewritten to
            ' "72".
            If Not Double.TryParse(Me.Form.txtPCI.Text, currentPCI) OrElse currentPCI <> MyBase.controller.FDR.PCI Then
                Me.Form.txtPCI.Text = MyBase.controller.FDR.PCI.ToString
            End If

        End If

        ' The base click handler runs whether or not anything was saved.
        Return MyBase.OnClickAsync(sender, e)

    End Function

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()

        ' Table 0 of the result holds the differences, and its row count decides the button state
        ' below.
        Me.Differences = MyBase.controller.FDRCollection.DifferencesFromAssignedSections(MyBase.controller.FDR)

        ' With no differences, the button is disabled and the editing lock from the helper
        ' constructor is applied again. With differences, only the button is enabled, and the
        ' three groups keep whatever state they already had.
        If Me.Differences.Tables(0).Rows.Count = 0 Then
            MyBase.ctl.Enabled = False

            Dim blnAllowChanges As Boolean = MyBase.controller.FDR.AllowChanges AndAlso MyBase.Controller.FDR.AdHoc
            Me.Form.grpName.Enabled = blnAllowChanges
            Me.Form.grpPavementUse.Enabled = blnAllowChanges
            Me.Form.grpSurfaceType.Enabled = blnAllowChanges

        Else
            MyBase.ctl.Enabled = True
        End If

        ' The frost check box is hidden only for Unsurfaced records. Every other category,
        ' including UNKNOWN, shows it.
        If MyBase.controller.FDR.SYS_FDRSurfaceCategory <> pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced Then
            Me.Form.chkEvidenceOfFrost.Visible = True
        Else
            Me.Form.chkEvidenceOfFrost.Visible = False
        End If

    End Sub


End Class
#End Region

#Region "Pavement Condition"
''' <summary>
''' Numeric text box limited to the range 0 to 100, which redraws from StringValue on every
''' notification. ConditionPCI, SCI and PercentLoad share it.
''' </summary>
Public MustInherit Class zeroTo100
    Inherits TextBoxDouble(Of _
        EditFeatureDataRecordController, Form)
    Friend Sub New(ByVal Controller As EditFeatureDataRecordController, ByVal ctl As System.Windows.Forms.TextBox, ByVal TooltipText As String, ByVal BindingSource As SMS04AddIn.UI.BindingBase)
        MyBase.New(Controller, ctl, TooltipText, "FDR edit Form", True, BindingSource, 0.0, 100.0)
    End Sub

    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        MyBase.ctl.Text = Me.StringValue
    End Sub
End Class

''' <summary>
''' Binds txtPCI to FDR.PCI and owns the button that calculates SCI, Cb and Cr from PCI and the load
''' percent. Those three boxes are its children.
''' </summary>
Friend Class ConditionPCI
    Inherits zeroTo100
    Friend Sub New(ByVal C As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(C, Form.txtPCI, "condition", Parent)

        ' Assigning the WithEvents field connects the form's calculate button to CalculateCBCRSCI.
        Me.mButton = Form.cmdCalculateSCICbCr

        MyBase.controller.AddBinding(Of SCI)(New SCI(MyBase.controller, Form, Me))
        MyBase.controller.AddBinding(Of Cb)(New Cb(MyBase.controller, Form, Me))
        MyBase.controller.AddBinding(Of Cr)(New Cr(MyBase.controller, Form, Me))

    End Sub

    Protected Overrides Property StringValue() As String
        Get
            Return MyBase.controller.FDR.PCI.ToString
        End Get
        Set(ByVal value As String)
            ' The text is converted with AllowNull.IntegerValue, and the record is written only
            ' when the result differs. For example, with PCI 72 and text "72", no write happens.
            Dim PreviousValue As Double = MyBase.controller.FDR.PCI
            Dim myInt As Integer = SMS04.ApplicationAddIns.AllowNull.IntegerValue(value)
            If PreviousValue <> myInt Then
                MyBase.controller.FDR.PCI = myInt
            End If
        End Set
    End Property

    Private WithEvents mButton As Button

    ''' <summary>
    ''' Sends PCI and LoadDistress to CalculateCbCrSCI, which fills Cb, Cr and SCI through ByRef
    ''' arguments. Each result is rounded to 2 decimals with Math.Round's default to-even rule
    ''' before it is stored, so 0.8765 becomes 0.88.
    ''' </summary>
    Private Sub CalculateCBCRSCI() Handles mButton.Click
        Dim PCI As Double = MyBase.controller.FDR.PCI
        Dim LoadDistress As Double = MyBase.controller.FDR.LoadDistress
        Dim Cb As Double = 0.0
        Dim Cr As Double = 0.0
        Dim SCI As Double = 0.0
        ' The data context must implement that interface, or DirectCast throws. The record must
        ' likewise implement IHaveSCICrCb.
        DirectCast(MyBase.Controller.DataContext, pc07.DS.IAmDaldaraDataContextWithoutProjects).InspectionConditions.CalculateCbCrSCI(PCI, LoadDistress, Cb, Cr, SCI)
        DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveSCICrCb).SCIOverlay = Math.Round(SCI, 2)
        DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveSCICrCb).Cb = Math.Round(Cb, 2)
        DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveSCICrCb).Cr = Math.Round(Cr, 2)

        ' Notifies so the SCI, Cb and Cr child boxes redraw with the new values.
        Me.NotifyInterestedParties()
    End Sub

End Class

''' <summary>
''' Binds txtCB to the record's Cb, with allowed input from 0.5 to 1.0.
''' </summary>
Friend Class Cb
    Inherits TextBoxDouble(Of _
        EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)
    Friend Sub New(ByVal C As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(C, Form.txtCB, "Cb", "FDR edit Form", True, Parent, 0.5, 1.0)
    End Sub

    Protected Overrides Property StringValue() As String
        Get
            Return DirectCast(MyBase.Controller.FDR, pcToolsCore.IHaveSCICrCb).Cb.ToString
        End Get
        Set(ByVal value As String)
            DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveSCICrCb).Cb = SMS04.ApplicationAddIns.AllowNull.DoubleValue(value)
        End Set
    End Property

    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        MyBase.ctl.Text = Me.StringValue
    End Sub
End Class

''' <summary>
''' Binds txtCR to the record's Cr, with allowed input from 0.35 to 1.0.
''' </summary>
Friend Class Cr
    Inherits TextBoxDouble(Of _
        EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)
    Friend Sub New(ByVal C As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(C, Form.txtCR, "Cr", "FDR edit Form", True, Parent, 0.35, 1.0)
    End Sub

    Protected Overrides Property StringValue() As String
        Get
            Return DirectCast(MyBase.Controller.FDR, pcToolsCore.IHaveSCICrCb).Cr.ToString
        End Get
        Set(ByVal value As String)
            DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveSCICrCb).Cr = SMS04.ApplicationAddIns.AllowNull.DoubleValue(value)
        End Set
    End Property

    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        MyBase.ctl.Text = Me.StringValue
    End Sub
End Class

''' <summary>
''' Binds txtSCI to SCIOverlay, within the 0 to 100 range from zeroTo100.
''' </summary>
Friend Class SCI
    Inherits zeroTo100
    Friend Sub New(ByVal C As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(C, Form.txtSCI, "SCI", Parent)


    End Sub

    Protected Overrides Property StringValue() As String
        Get
            ' Shown with no decimals through "F0", so a stored 72.46 appears as "72" even though
            ' the calculation keeps 2 decimals.
            Return DirectCast(MyBase.Controller.FDR, pcToolsCore.IHaveSCICrCb).SCIOverlay.ToString("F0")
        End Get
        Set(ByVal value As String)
            DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveSCICrCb).SCIOverlay = SMS04.ApplicationAddIns.AllowNull.DoubleValue(value)
        End Set
    End Property


End Class

''' <summary>
''' Binds txtPercentLoad to FDR.LoadDistress, which CalculateCBCRSCI reads as its second input.
''' </summary>
Friend Class PercentLoad
    Inherits zeroTo100
    Friend Sub New(ByVal C As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(C, Form.txtPercentLoad, "percent load", Parent)
    End Sub

    Protected Overrides Property StringValue() As String
        Get
            Return MyBase.controller.FDR.LoadDistress.ToString
        End Get
        Set(ByVal value As String)
            MyBase.controller.FDR.LoadDistress = SMS04.ApplicationAddIns.AllowNull.DoubleValue(value)
        End Set
    End Property
End Class

''' <summary>
''' Radio buttons for SYS_FDRStructureCategory, which sets how the section is analyzed, separately
''' from the surface category.
''' </summary>
Friend Class AnalysisStructureType
    Inherits NominalValueRadioButtons(Of _
        EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)
    Friend Sub New(ByVal c As EditFeatureDataRecordController, ByVal Form As Edit_Feature_Data_Record_Properties, ByVal Parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(c, ctls(Form), "Change how the section is analyzed (does not change the surface type)", _
            "structure type radio buttons", True, Parent, Form.grpAnalysisData)

        ' All three structure buttons are hidden as soon as the binding is created.
        Form.optFlexibleStructure.Visible = False
        Form.optRigidStructure.Visible = False
        Form.optUnsurfacedStructure.Visible = False


    End Sub
    Private Shared Function ctls(ByVal Form As Edit_Feature_Data_Record_Properties) As RadioButton()
        Return New List(Of System.Windows.Forms.RadioButton) From {Form.optFlexibleStructure, Form.optRigidStructure, Form.optUnsurfacedStructure}.ToArray
    End Function
    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        ' Only Flexible, Rigid and Unsurfaced check a button. Any other value leaves the buttons
        ' as they were.
        Select Case Controller.FDR.SYS_FDRStructureCategory
            Case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible
                Me.Form.optFlexibleStructure.Checked = True
            Case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid
                Me.Form.optRigidStructure.Checked = True
            Case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced
                Me.Form.optUnsurfacedStructure.Checked = True
        End Select
    End Sub
    Protected Overrides Sub OnRadioButtonClick(sender As Object, e As EventArgs)

        If Me.Form.optFlexibleStructure.Checked Then
            Me.controller.FDR.SYS_FDRStructureCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible
        ElseIf Me.Form.optRigidStructure.Checked Then
            Me.controller.FDR.SYS_FDRStructureCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid
        Else
            Me.controller.FDR.SYS_FDRStructureCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced
        End If

        Me.NotifyInterestedParties()
    End Sub
End Class

''' <summary>
''' Combo box of the traffic areas the record allows, bound to UID_TrafficArea. It reloads when the
''' surface category changes.
''' </summary>
Public Class TrafficAreas
    Inherits Combobox(Of _
        EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)

    Friend Sub New(ByVal c As EditFeatureDataRecordController, _
            ByVal Form As Edit_Feature_Data_Record_Properties, _
            ByVal PavementUsesHelper As SMS04AddIn.UI.BindingBase)
        MyBase.New(c, Form.cmbTrafficArea, "Controls available traffic areas", "TrafficAreas", PavementUsesHelper)

        MyBase.controller.RequestNotificationOnChangeWithPending(Of PavementsurfaceCategory)(Me)

    End Sub
    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        'preset the options.
        MyBase.OnNotificationOfChange(ItemChanged)

        ' The allowed list comes from the record itself, which must implement IHaveTrafficArea.
        Dim traffictypes As IEnumerable(Of pcToolsCore.StaticLibraryTypes.ITrafficAreaType) _
            = DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveTrafficArea).AllowedTrafficArea
        MyBase.ctl.Items.Clear()
        MyBase.ctl.Items.AddRange(traffictypes.ToArray)

        ' An empty UID, or one missing from the allowed list, is replaced with the first allowed
        ' area, or with "" when none are allowed. For example, a stored UID that the new surface
        ' category does not allow is replaced by the first area in the list.
        If DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveTrafficArea).UID_TrafficArea = "" _
            Or traffictypes.Any(Function(tt) tt.UniqueID = DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveTrafficArea).UID_TrafficArea) = False Then
            DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveTrafficArea).UID_TrafficArea _
                = If(traffictypes.Count > 0, traffictypes.First.UniqueID, "")
        End If

        ' The selection is set only for a non-empty UID, after converting the UID to its traffic
        ' area type.
        If DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveTrafficArea).UID_TrafficArea <> "" Then
            MyBase.SelectedItem = pcToolsCore.StaticLibraryTypes.TrafficArea.ConvertTrafficAreaUIDtoTrafficAreaType(DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveTrafficArea).UID_TrafficArea)
        End If
    End Sub
    ''' <summary>
    ''' The selected item must be an ITrafficAreaType, and its UniqueID is written back to the
    ''' record.
    ''' </summary>
    Protected Overrides Sub OnSelectedIndexChanged()
        DirectCast(MyBase.controller.FDR, pcToolsCore.IHaveTrafficArea).UID_TrafficArea _
            = DirectCast(Me.SelectedItem, pcToolsCore.StaticLibraryTypes.ITrafficAreaType).UniqueID
    End Sub
End Class
#End Region
