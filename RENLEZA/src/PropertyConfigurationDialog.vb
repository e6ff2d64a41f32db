' A Windows Forms dialog for choosing and ordering properties, where every list change goes
' through the view model rather than the list boxes. The two list boxes show the view model's
' available and selected collections, and the button handlers pass the highlighted item to the
' view model's select, unselect and move methods. Control texts are translated on load, and OK or
' Cancel records the outcome before closing.
Imports RENLEZA.ViewModels
Imports Lordalia.Presentation.Translation
Public Class PropertyConfigurationDialog
    Private ReadOnly _translator As Translator
    Private ReadOnly _propertyConfigurationViewModel As PropertyConfigurationViewModel


    Public Sub New(translator As Translator, propertyConfigurationViewModel As PropertyConfigurationViewModel)
        InitializeComponent()
        _translator = translator
        _propertyConfigurationViewModel = propertyConfigurationViewModel

        '-----Databind handling----
        ListBoxAvailableProperties.DataSource = propertyConfigurationViewModel.AvailableProperties
        ListBoxSelectedProperties.DataSource = propertyConfigurationViewModel.SelectedProperties
        ' Binding SelectedItem to SelectedProperty keeps the view model's current property in step
        ' with the item highlighted in the selected list.
        ListBoxSelectedProperties.DataBindings.Add("SelectedItem", _propertyConfigurationViewModel, "SelectedProperty")

    End Sub


#Region "Databind handling"

#Region "List box button handling"

    Private Sub ButtonSelectAttribute_Click(sender As Object, e As EventArgs) Handles ButtonSelectAttribute.Click
        ' With nothing highlighted, SelectedItem is Nothing and CType passes Nothing on to the
        ' view model.
        _propertyConfigurationViewModel.SelectProperty(CType(ListBoxAvailableProperties.SelectedItem, Data.BaseProperty))
    End Sub

    Private Sub ButtonUnselectAttribute_Click(sender As Object, e As EventArgs) Handles ButtonUnselectAttribute.Click
        _propertyConfigurationViewModel.UnselectProperty(CType(ListBoxSelectedProperties.SelectedItem, Data.BaseProperty))
    End Sub

    Private Sub ButtonMoveAttributeUp_Click(sender As Object, e As EventArgs) Handles ButtonMoveAttributeUp.Click
        _propertyConfigurationViewModel.MovePropertyUp(CType(ListBoxSelectedProperties.SelectedItem, Data.BaseProperty))
    End Sub

    Private Sub ButtonMoveAttributeDown_Click(sender As Object, e As EventArgs) Handles ButtonMoveAttributeDown.Click
        _propertyConfigurationViewModel.MovePropertyDown(CType(ListBoxSelectedProperties.SelectedItem, Data.BaseProperty))
    End Sub
#End Region

#End Region

    Private Sub PropertyConfigurationDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Translation runs at load, after InitializeComponent has created every control it walks.
        Dim controlTranslator = New ControlTranslator(_translator)
        controlTranslator.TranslateControl(Me)
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        ' The caller of ShowDialog reads this value to tell OK from Cancel.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
