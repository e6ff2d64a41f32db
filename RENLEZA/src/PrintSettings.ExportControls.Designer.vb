Partial Class PrintSettings
    Inherits System.Windows.Forms.Form


    Friend WithEvents DropDownButtonMPrintProExport As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents XtraTabPageProjectComplete As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BarButtonItemOpenMPrintPro As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents SimpleButtonPreview As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonToFile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DropDownButtonProjectComplete As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarButtonItemOpenProjectComplete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LabelExportLanguage As System.Windows.Forms.Label
    Friend WithEvents ComboBoxExportLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents PopupMenuMPrintPro As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarManagerMPrintPro As DevExpress.XtraBars.BarManager
    Friend WithEvents BarManagerProjectComplete As DevExpress.XtraBars.BarManager
    Friend WithEvents PopupMenuProjectComplete As DevExpress.XtraBars.PopupMenu
    Friend WithEvents GroupBoxProjectComplete As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxExportConfigurations As System.Windows.Forms.GroupBox
    Friend WithEvents GridControlExportConfigurations As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewExportConfigurations As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents TableLayoutPanelGroupBoxProjectComplete As TableLayoutPanel
    Friend WithEvents LabelLocalImportConfigurationPath As Label
    Friend WithEvents LabelLocalExportPath As Label
    Friend WithEvents ButtonEditLocalImportConfigurationPath As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LabelLocalInstallationPath As Label
    Friend WithEvents ButtonEditLocalInstallationPath As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents ButtonEditLocalExportPath As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents GridColumnExportGroup As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnImportConfiguration As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemLookUpEditExportGroup As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents RepositoryItemComboBoxImportConfiguration As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents TextBoxLocation As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents TextBoxAssignment As DevExpress.XtraEditors.ButtonEdit
End Class
