Partial Class PrintSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkSuppressDuplicateLabels As CheckBox
    Friend WithEvents LabelAssignments As Label
    Friend WithEvents cmbFontName As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rbAlignRight As RadioButton
    Friend WithEvents rbAlignCenter As RadioButton
    Friend WithEvents rbAlignLeft As RadioButton
    Friend WithEvents lblFont As Label
    Friend WithEvents txtFontSize As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents chkBold As CheckBox
    Friend WithEvents chkFitText As CheckBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents GroupBoxAdditionalLabelData As GroupBox
    Friend WithEvents GroupBoxMultiplePrintouts As GroupBox
    Friend WithEvents Label8 As Label
    Friend WithEvents NumericUpDownMultiply As NumericUpDown
    Friend WithEvents gc_RegEx As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewRep As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents chkRegEx As CheckBox
    Friend WithEvents ButtonEditPrintFileDefaultExportPath As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents GroupBoxMPrintPro As GroupBox
    Friend WithEvents LabelLocalMPrintProInstallationPath As Label
    Friend WithEvents TextBoxLocalMPrintProInstallationPath As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents TextBoxExportMPrintProInstallationPath As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LabelExportMPrintProInstallationPath As Label
    Friend WithEvents CheckEditDirectPrint As DevExpress.XtraEditors.CheckEdit
End Class
