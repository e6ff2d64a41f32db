Partial Class PrintSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintSettings))
        Me.txtUpperSpace = New DevExpress.XtraEditors.ButtonEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtLowerSpace = New DevExpress.XtraEditors.ButtonEdit()
        Me.txtLeftSpace = New DevExpress.XtraEditors.ButtonEdit()
        Me.txtRightSpace = New DevExpress.XtraEditors.ButtonEdit()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtWidth = New DevExpress.XtraEditors.ButtonEdit()
        Me.txtHeight = New DevExpress.XtraEditors.ButtonEdit()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DropDownButtonProjectComplete = New DevExpress.XtraEditors.DropDownButton()
        Me.PopupMenuProjectComplete = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BarButtonItemOpenProjectComplete = New DevExpress.XtraBars.BarButtonItem()
        Me.BarManagerProjectComplete = New DevExpress.XtraBars.BarManager(Me.components)
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
        Me.pageMargin = New System.Windows.Forms.GroupBox()
        Me.labelSize = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_hori_distance = New DevExpress.XtraEditors.ButtonEdit()
        Me.txt_vert_distance = New DevExpress.XtraEditors.ButtonEdit()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbinch = New System.Windows.Forms.RadioButton()
        Me.rbmm = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.gc_AddidionalData = New DevExpress.XtraGrid.GridControl()
        Me.GridViewAddData = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.prgState = New System.Windows.Forms.ProgressBar()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItemFile = New System.Windows.Forms.MenuItem()
        Me.MenuItemLoadConfig = New System.Windows.Forms.MenuItem()
        Me.MenuItemSaveConfig = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItemExit = New System.Windows.Forms.MenuItem()
        Me.XtraTabControlMain = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPageData = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupBoxData = New System.Windows.Forms.GroupBox()
        Me.TextBoxLocation = New DevExpress.XtraEditors.ButtonEdit()
        Me.TextBoxAssignment = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelExportLanguage = New System.Windows.Forms.Label()
        Me.ComboBoxExportLanguage = New System.Windows.Forms.ComboBox()
        Me.rbPrintObjectsWithoutFilterAttributeNo = New System.Windows.Forms.RadioButton()
        Me.rbPrintObjectsWithoutFilterAttributeYes = New System.Windows.Forms.RadioButton()
        Me.chkHoses = New System.Windows.Forms.CheckBox()
        Me.LabelOutputObjectsWithoutFilterattribute = New System.Windows.Forms.Label()
        Me.chkTubes = New System.Windows.Forms.CheckBox()
        Me.txtFilterAttribute = New DevExpress.XtraEditors.ButtonEdit()
        Me.chkMountingRails = New System.Windows.Forms.CheckBox()
        Me.chkOpenedSheetsOnly = New System.Windows.Forms.CheckBox()
        Me.LabelFilterattribute = New System.Windows.Forms.Label()
        Me.chkShortenPrefixes = New System.Windows.Forms.CheckBox()
        Me.chkBlocks = New System.Windows.Forms.CheckBox()
        Me.chkDevices = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rbTerminalNumber = New System.Windows.Forms.RadioButton()
        Me.rbTerminalNameNumber = New System.Windows.Forms.RadioButton()
        Me.rbTerminalName = New System.Windows.Forms.RadioButton()
        Me.chkPrintTerminals = New System.Windows.Forms.CheckBox()
        Me.chkConnectors = New System.Windows.Forms.CheckBox()
        Me.TextBoxBMK = New DevExpress.XtraEditors.ButtonEdit()
        Me.chkCableDucts = New System.Windows.Forms.CheckBox()
        Me.LabelBMK = New System.Windows.Forms.Label()
        Me.chkCables = New System.Windows.Forms.CheckBox()
        Me.LabelLocations = New System.Windows.Forms.Label()
        Me.chkSuppressDuplicateLabels = New System.Windows.Forms.CheckBox()
        Me.LabelAssignments = New System.Windows.Forms.Label()
        Me.GroupBoxProperties = New System.Windows.Forms.GroupBox()
        Me.lcbPrintTextList = New System.Windows.Forms.CheckedListBox()
        Me.ButtonEditPrintProperties = New System.Windows.Forms.Button()
        Me.XtraTabPagePageSetup = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkFitText = New System.Windows.Forms.CheckBox()
        Me.cmbFontName = New System.Windows.Forms.ComboBox()
        Me.chkMultiLines = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkAskForPrinter = New System.Windows.Forms.CheckBox()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtFontSize = New DevExpress.XtraEditors.ButtonEdit()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkBold = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownColumn = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.NumericUpDownLine = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbAlignRight = New System.Windows.Forms.RadioButton()
        Me.rbAlignCenter = New System.Windows.Forms.RadioButton()
        Me.rbAlignLeft = New System.Windows.Forms.RadioButton()
        Me.XtraTabPageAdditionalLabels = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupBoxAdditionalLabelData = New System.Windows.Forms.GroupBox()
        Me.GroupBoxMultiplePrintouts = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NumericUpDownMultiply = New System.Windows.Forms.NumericUpDown()
        Me.gc_RegEx = New DevExpress.XtraGrid.GridControl()
        Me.GridViewRep = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.chkRegEx = New System.Windows.Forms.CheckBox()
        Me.XtraTabPagePrint = New DevExpress.XtraTab.XtraTabPage()
        Me.ButtonEditPrintFileDefaultExportPath = New DevExpress.XtraEditors.ButtonEdit()
        Me.XtraTabPageMPrintPro = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupBoxMPrintPro = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBoxExportMPrintProInstallationPath = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelDefaultExportPath = New System.Windows.Forms.Label()
        Me.LabelMPrintStartParameter = New System.Windows.Forms.Label()
        Me.LabelCsvDelimiter = New System.Windows.Forms.Label()
        Me.TextBoxCsvDelimiter = New DevExpress.XtraEditors.ButtonEdit()
        Me.TextBoxMPrintStartParameter = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelLocalMPrintProInstallationPath = New System.Windows.Forms.Label()
        Me.TextBoxLocalMPrintProInstallationPath = New DevExpress.XtraEditors.ButtonEdit()
        Me.CheckEditDirectPrint = New DevExpress.XtraEditors.CheckEdit()
        Me.TextBoxDefaultExportPath = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelExportMPrintProInstallationPath = New System.Windows.Forms.Label()
        Me.GroupBoxMarker = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ComboBoxMPrintMarkerTypeAttributeNames = New System.Windows.Forms.ComboBox()
        Me.TextBoxTerminalDefaultMarker = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelTerminalDefaultMarker = New System.Windows.Forms.Label()
        Me.TextBoxHoseDefaultMarker = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelHoseDefaultMarker = New System.Windows.Forms.Label()
        Me.TextBoxTubeDefaultMarker = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelTubeDefaultMarker = New System.Windows.Forms.Label()
        Me.TextBoxCableDuctDefaultMarker = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelCableDuctDefaultMarker = New System.Windows.Forms.Label()
        Me.TextBoxCableDefaultMarker = New DevExpress.XtraEditors.ButtonEdit()
        Me.TextBoxDeviceDefaultMarker = New DevExpress.XtraEditors.ButtonEdit()
        Me.TextBoxBlockDefaultMarker = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelDeviceDefaultMarker = New System.Windows.Forms.Label()
        Me.LabelBlockDefaultMarker = New System.Windows.Forms.Label()
        Me.LabelConnectorDefaultMarker = New System.Windows.Forms.Label()
        Me.LabelMountingRailDefaultMarker = New System.Windows.Forms.Label()
        Me.TextBoxConnectorDefaultMarker = New DevExpress.XtraEditors.ButtonEdit()
        Me.TextBoxMountingRailDefaultMarker = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelCableDefaultMarker = New System.Windows.Forms.Label()
        Me.XtraTabPageProjectComplete = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupBoxProjectComplete = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanelGroupBoxProjectComplete = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelLocalImportConfigurationPath = New System.Windows.Forms.Label()
        Me.LabelLocalExportPath = New System.Windows.Forms.Label()
        Me.ButtonEditLocalImportConfigurationPath = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelLocalInstallationPath = New System.Windows.Forms.Label()
        Me.ButtonEditLocalInstallationPath = New DevExpress.XtraEditors.ButtonEdit()
        Me.ButtonEditLocalExportPath = New DevExpress.XtraEditors.ButtonEdit()
        Me.GroupBoxExportConfigurations = New System.Windows.Forms.GroupBox()
        Me.GridControlExportConfigurations = New DevExpress.XtraGrid.GridControl()
        Me.GridViewExportConfigurations = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnExportGroup = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemLookUpEditExportGroup = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.GridColumnImportConfiguration = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBoxImportConfiguration = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.BarManagerMPrintPro = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarButtonItemOpenMPrintPro = New DevExpress.XtraBars.BarButtonItem()
        Me.DropDownButtonMPrintProExport = New DevExpress.XtraEditors.DropDownButton()
        Me.PopupMenuMPrintPro = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.SimpleButtonPreview = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonToFile = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.txtUpperSpace.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLowerSpace.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLeftSpace.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRightSpace.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWidth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenuProjectComplete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManagerProjectComplete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageMargin.SuspendLayout()
        Me.labelSize.SuspendLayout()
        CType(Me.txt_hori_distance.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_vert_distance.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.gc_AddidionalData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewAddData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.XtraTabControlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControlMain.SuspendLayout()
        Me.XtraTabPageData.SuspendLayout()
        Me.GroupBoxData.SuspendLayout()
        CType(Me.TextBoxLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxAssignment.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilterAttribute.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.TextBoxBMK.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxProperties.SuspendLayout()
        Me.XtraTabPagePageSetup.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.txtFontSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownLine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.XtraTabPageAdditionalLabels.SuspendLayout()
        Me.GroupBoxAdditionalLabelData.SuspendLayout()
        Me.GroupBoxMultiplePrintouts.SuspendLayout()
        CType(Me.NumericUpDownMultiply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gc_RegEx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewRep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPagePrint.SuspendLayout()
        CType(Me.ButtonEditPrintFileDefaultExportPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageMPrintPro.SuspendLayout()
        Me.GroupBoxMPrintPro.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.TextBoxExportMPrintProInstallationPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxCsvDelimiter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxMPrintStartParameter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxLocalMPrintProInstallationPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditDirectPrint.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxDefaultExportPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxMarker.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.TextBoxTerminalDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxHoseDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxTubeDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxCableDuctDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxCableDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxDeviceDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxBlockDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxConnectorDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxMountingRailDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageProjectComplete.SuspendLayout()
        Me.GroupBoxProjectComplete.SuspendLayout()
        Me.TableLayoutPanelGroupBoxProjectComplete.SuspendLayout()
        CType(Me.ButtonEditLocalImportConfigurationPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditLocalInstallationPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditLocalExportPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxExportConfigurations.SuspendLayout()
        CType(Me.GridControlExportConfigurations, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewExportConfigurations, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemLookUpEditExportGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxImportConfiguration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManagerMPrintPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenuMPrintPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'txtUpperSpace
        resources.ApplyResources(Me.txtUpperSpace, "txtUpperSpace")
        Me.txtUpperSpace.Name = "txtUpperSpace"
        Me.txtUpperSpace.Properties.AutoHeight = CType(resources.GetObject("txtUpperSpace.Properties.AutoHeight"), Boolean)
        Me.txtUpperSpace.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'Label1
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        'Label2
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        'Label3
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        Me.Label3.Tag = ""
        'Label4
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.Label4.Tag = ""
        'txtLowerSpace
        resources.ApplyResources(Me.txtLowerSpace, "txtLowerSpace")
        Me.txtLowerSpace.Name = "txtLowerSpace"
        Me.txtLowerSpace.Properties.AutoHeight = CType(resources.GetObject("txtLowerSpace.Properties.AutoHeight"), Boolean)
        Me.txtLowerSpace.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'txtLeftSpace
        resources.ApplyResources(Me.txtLeftSpace, "txtLeftSpace")
        Me.txtLeftSpace.Name = "txtLeftSpace"
        Me.txtLeftSpace.Properties.AutoHeight = CType(resources.GetObject("txtLeftSpace.Properties.AutoHeight"), Boolean)
        Me.txtLeftSpace.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'txtRightSpace
        resources.ApplyResources(Me.txtRightSpace, "txtRightSpace")
        Me.txtRightSpace.Name = "txtRightSpace"
        Me.txtRightSpace.Properties.AutoHeight = CType(resources.GetObject("txtRightSpace.Properties.AutoHeight"), Boolean)
        Me.txtRightSpace.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'Label5
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        'Label6
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        'txtWidth
        resources.ApplyResources(Me.txtWidth, "txtWidth")
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Properties.AutoHeight = CType(resources.GetObject("txtWidth.Properties.AutoHeight"), Boolean)
        Me.txtWidth.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'txtHeight
        resources.ApplyResources(Me.txtHeight, "txtHeight")
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Properties.AutoHeight = CType(resources.GetObject("txtHeight.Properties.AutoHeight"), Boolean)
        Me.txtHeight.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'DropDownButtonProjectComplete
        resources.ApplyResources(Me.DropDownButtonProjectComplete, "DropDownButtonProjectComplete")
        Me.DropDownButtonProjectComplete.Appearance.Options.UseTextOptions = True
        Me.DropDownButtonProjectComplete.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.DropDownButtonProjectComplete.DropDownControl = Me.PopupMenuProjectComplete
        Me.DropDownButtonProjectComplete.ImageOptions.Image = My.Resources.Resources.Phoenix_Logo
        Me.DropDownButtonProjectComplete.Name = "DropDownButtonProjectComplete"
        'PopupMenuProjectComplete
        Me.PopupMenuProjectComplete.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItemOpenProjectComplete)})
        Me.PopupMenuProjectComplete.Manager = Me.BarManagerProjectComplete
        Me.PopupMenuProjectComplete.Name = "PopupMenuProjectComplete"
        'BarButtonItemOpenProjectComplete
        resources.ApplyResources(Me.BarButtonItemOpenProjectComplete, "BarButtonItemOpenProjectComplete")
        Me.BarButtonItemOpenProjectComplete.Id = 3
        Me.BarButtonItemOpenProjectComplete.ImageOptions.Image = My.Resources.Resources.Phoenix_Logo
        Me.BarButtonItemOpenProjectComplete.Name = "BarButtonItemOpenProjectComplete"
        'BarManagerProjectComplete
        Me.BarManagerProjectComplete.DockControls.Add(Me.BarDockControl1)
        Me.BarManagerProjectComplete.DockControls.Add(Me.BarDockControl2)
        Me.BarManagerProjectComplete.DockControls.Add(Me.BarDockControl3)
        Me.BarManagerProjectComplete.DockControls.Add(Me.BarDockControl4)
        Me.BarManagerProjectComplete.Form = Me
        Me.BarManagerProjectComplete.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItemOpenProjectComplete})
        'BarDockControl1
        Me.BarDockControl1.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl1, "BarDockControl1")
        Me.BarDockControl1.Manager = Me.BarManagerProjectComplete
        'BarDockControl2
        Me.BarDockControl2.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl2, "BarDockControl2")
        Me.BarDockControl2.Manager = Me.BarManagerProjectComplete
        'BarDockControl3
        Me.BarDockControl3.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl3, "BarDockControl3")
        Me.BarDockControl3.Manager = Me.BarManagerProjectComplete
        'BarDockControl4
        Me.BarDockControl4.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl4, "BarDockControl4")
        Me.BarDockControl4.Manager = Me.BarManagerProjectComplete
        'pageMargin
        Me.pageMargin.Controls.Add(Me.txtUpperSpace)
        Me.pageMargin.Controls.Add(Me.Label1)
        Me.pageMargin.Controls.Add(Me.Label2)
        Me.pageMargin.Controls.Add(Me.Label3)
        Me.pageMargin.Controls.Add(Me.Label4)
        Me.pageMargin.Controls.Add(Me.txtLowerSpace)
        Me.pageMargin.Controls.Add(Me.txtLeftSpace)
        Me.pageMargin.Controls.Add(Me.txtRightSpace)
        resources.ApplyResources(Me.pageMargin, "pageMargin")
        Me.pageMargin.Name = "pageMargin"
        Me.pageMargin.TabStop = False
        'labelSize
        resources.ApplyResources(Me.labelSize, "labelSize")
        Me.labelSize.Controls.Add(Me.Label14)
        Me.labelSize.Controls.Add(Me.Label15)
        Me.labelSize.Controls.Add(Me.txt_hori_distance)
        Me.labelSize.Controls.Add(Me.txt_vert_distance)
        Me.labelSize.Controls.Add(Me.Label5)
        Me.labelSize.Controls.Add(Me.Label6)
        Me.labelSize.Controls.Add(Me.txtWidth)
        Me.labelSize.Controls.Add(Me.txtHeight)
        Me.labelSize.Name = "labelSize"
        Me.labelSize.TabStop = False
        'Label14
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        'Label15
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        'txt_hori_distance
        resources.ApplyResources(Me.txt_hori_distance, "txt_hori_distance")
        Me.txt_hori_distance.Name = "txt_hori_distance"
        Me.txt_hori_distance.Properties.AutoHeight = CType(resources.GetObject("txt_hori_distance.Properties.AutoHeight"), Boolean)
        Me.txt_hori_distance.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'txt_vert_distance
        resources.ApplyResources(Me.txt_vert_distance, "txt_vert_distance")
        Me.txt_vert_distance.Name = "txt_vert_distance"
        Me.txt_vert_distance.Properties.AutoHeight = CType(resources.GetObject("txt_vert_distance.Properties.AutoHeight"), Boolean)
        Me.txt_vert_distance.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'GroupBox3
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.rbinch)
        Me.GroupBox3.Controls.Add(Me.rbmm)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        'rbinch
        resources.ApplyResources(Me.rbinch, "rbinch")
        Me.rbinch.Name = "rbinch"
        Me.rbinch.Tag = "4"
        'rbmm
        resources.ApplyResources(Me.rbmm, "rbmm")
        Me.rbmm.Name = "rbmm"
        Me.rbmm.Tag = "6"
        'Label10
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        'gc_AddidionalData
        resources.ApplyResources(Me.gc_AddidionalData, "gc_AddidionalData")
        Me.gc_AddidionalData.EmbeddedNavigator.TextStringFormat = resources.GetString("gc_AddidionalData.EmbeddedNavigator.TextStringFormat")
        Me.gc_AddidionalData.LookAndFeel.SkinName = "Seven Classic"
        Me.gc_AddidionalData.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gc_AddidionalData.MainView = Me.GridViewAddData
        Me.gc_AddidionalData.Name = "gc_AddidionalData"
        Me.gc_AddidionalData.UseEmbeddedNavigator = True
        Me.gc_AddidionalData.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewAddData})
        'GridViewAddData
        Me.GridViewAddData.Appearance.EvenRow.Options.UseBackColor = True
        Me.GridViewAddData.GridControl = Me.gc_AddidionalData
        Me.GridViewAddData.Name = "GridViewAddData"
        Me.GridViewAddData.OptionsCustomization.AllowFilter = False
        Me.GridViewAddData.OptionsView.EnableAppearanceEvenRow = True
        Me.GridViewAddData.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.GridViewAddData.OptionsView.ShowGroupPanel = False
        Me.GridViewAddData.PaintStyleName = "MixedXP"
        'prgState
        resources.ApplyResources(Me.prgState, "prgState")
        Me.prgState.Name = "prgState"
        Me.prgState.Step = 1
        'Label9
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        'RadioButton3
        resources.ApplyResources(Me.RadioButton3, "RadioButton3")
        Me.RadioButton3.Name = "RadioButton3"
        'RadioButton2
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        'RadioButton1
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        'GroupBox1
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        'MainMenu1
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFile})
        'MenuItemFile
        Me.MenuItemFile.Index = 0
        Me.MenuItemFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemLoadConfig, Me.MenuItemSaveConfig, Me.MenuItem4, Me.MenuItemExit})
        resources.ApplyResources(Me.MenuItemFile, "MenuItemFile")
        'MenuItemLoadConfig
        Me.MenuItemLoadConfig.Index = 0
        resources.ApplyResources(Me.MenuItemLoadConfig, "MenuItemLoadConfig")
        'MenuItemSaveConfig
        Me.MenuItemSaveConfig.Index = 1
        resources.ApplyResources(Me.MenuItemSaveConfig, "MenuItemSaveConfig")
        'MenuItem4
        Me.MenuItem4.Index = 2
        resources.ApplyResources(Me.MenuItem4, "MenuItem4")
        'MenuItemExit
        Me.MenuItemExit.Index = 3
        resources.ApplyResources(Me.MenuItemExit, "MenuItemExit")
        'XtraTabControlMain
        resources.ApplyResources(Me.XtraTabControlMain, "XtraTabControlMain")
        Me.XtraTabControlMain.Name = "XtraTabControlMain"
        Me.XtraTabControlMain.SelectedTabPage = Me.XtraTabPageData
        Me.XtraTabControlMain.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageData, Me.XtraTabPagePageSetup, Me.XtraTabPageAdditionalLabels, Me.XtraTabPagePrint, Me.XtraTabPageMPrintPro, Me.XtraTabPageProjectComplete})
        'XtraTabPageData
        Me.XtraTabPageData.Controls.Add(Me.GroupBoxData)
        Me.XtraTabPageData.Controls.Add(Me.GroupBoxProperties)
        Me.XtraTabPageData.Name = "XtraTabPageData"
        resources.ApplyResources(Me.XtraTabPageData, "XtraTabPageData")
        'GroupBoxData
        resources.ApplyResources(Me.GroupBoxData, "GroupBoxData")
        Me.GroupBoxData.Controls.Add(Me.TextBoxLocation)
        Me.GroupBoxData.Controls.Add(Me.TextBoxAssignment)
        Me.GroupBoxData.Controls.Add(Me.LabelExportLanguage)
        Me.GroupBoxData.Controls.Add(Me.ComboBoxExportLanguage)
        Me.GroupBoxData.Controls.Add(Me.rbPrintObjectsWithoutFilterAttributeNo)
        Me.GroupBoxData.Controls.Add(Me.rbPrintObjectsWithoutFilterAttributeYes)
        Me.GroupBoxData.Controls.Add(Me.chkHoses)
        Me.GroupBoxData.Controls.Add(Me.LabelOutputObjectsWithoutFilterattribute)
        Me.GroupBoxData.Controls.Add(Me.chkTubes)
        Me.GroupBoxData.Controls.Add(Me.txtFilterAttribute)
        Me.GroupBoxData.Controls.Add(Me.chkMountingRails)
        Me.GroupBoxData.Controls.Add(Me.chkOpenedSheetsOnly)
        Me.GroupBoxData.Controls.Add(Me.LabelFilterattribute)
        Me.GroupBoxData.Controls.Add(Me.chkShortenPrefixes)
        Me.GroupBoxData.Controls.Add(Me.chkBlocks)
        Me.GroupBoxData.Controls.Add(Me.chkDevices)
        Me.GroupBoxData.Controls.Add(Me.GroupBox4)
        Me.GroupBoxData.Controls.Add(Me.chkConnectors)
        Me.GroupBoxData.Controls.Add(Me.TextBoxBMK)
        Me.GroupBoxData.Controls.Add(Me.chkCableDucts)
        Me.GroupBoxData.Controls.Add(Me.LabelBMK)
        Me.GroupBoxData.Controls.Add(Me.chkCables)
        Me.GroupBoxData.Controls.Add(Me.LabelLocations)
        Me.GroupBoxData.Controls.Add(Me.chkSuppressDuplicateLabels)
        Me.GroupBoxData.Controls.Add(Me.LabelAssignments)
        Me.GroupBoxData.Name = "GroupBoxData"
        Me.GroupBoxData.TabStop = False
        'TextBoxLocation
        resources.ApplyResources(Me.TextBoxLocation, "TextBoxLocation")
        Me.TextBoxLocation.Name = "TextBoxLocation"
        Me.TextBoxLocation.Properties.AutoHeight = CType(resources.GetObject("TextBoxLocation.Properties.AutoHeight"), Boolean)
        Me.TextBoxLocation.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'TextBoxAssignment
        resources.ApplyResources(Me.TextBoxAssignment, "TextBoxAssignment")
        Me.TextBoxAssignment.Name = "TextBoxAssignment"
        Me.TextBoxAssignment.Properties.AutoHeight = CType(resources.GetObject("TextBoxAssignment.Properties.AutoHeight"), Boolean)
        Me.TextBoxAssignment.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'LabelExportLanguage
        resources.ApplyResources(Me.LabelExportLanguage, "LabelExportLanguage")
        Me.LabelExportLanguage.Name = "LabelExportLanguage"
        'ComboBoxExportLanguage
        Me.ComboBoxExportLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxExportLanguage, "ComboBoxExportLanguage")
        Me.ComboBoxExportLanguage.Name = "ComboBoxExportLanguage"
        'rbPrintObjectsWithoutFilterAttributeNo
        resources.ApplyResources(Me.rbPrintObjectsWithoutFilterAttributeNo, "rbPrintObjectsWithoutFilterAttributeNo")
        Me.rbPrintObjectsWithoutFilterAttributeNo.Name = "rbPrintObjectsWithoutFilterAttributeNo"
        Me.rbPrintObjectsWithoutFilterAttributeNo.UseVisualStyleBackColor = True
        'rbPrintObjectsWithoutFilterAttributeYes
        resources.ApplyResources(Me.rbPrintObjectsWithoutFilterAttributeYes, "rbPrintObjectsWithoutFilterAttributeYes")
        Me.rbPrintObjectsWithoutFilterAttributeYes.Checked = True
        Me.rbPrintObjectsWithoutFilterAttributeYes.Name = "rbPrintObjectsWithoutFilterAttributeYes"
        Me.rbPrintObjectsWithoutFilterAttributeYes.TabStop = True
        Me.rbPrintObjectsWithoutFilterAttributeYes.UseVisualStyleBackColor = True
        'chkHoses
        resources.ApplyResources(Me.chkHoses, "chkHoses")
        Me.chkHoses.Name = "chkHoses"
        'LabelOutputObjectsWithoutFilterattribute
        resources.ApplyResources(Me.LabelOutputObjectsWithoutFilterattribute, "LabelOutputObjectsWithoutFilterattribute")
        Me.LabelOutputObjectsWithoutFilterattribute.Name = "LabelOutputObjectsWithoutFilterattribute"
        'chkTubes
        resources.ApplyResources(Me.chkTubes, "chkTubes")
        Me.chkTubes.Name = "chkTubes"
        'txtFilterAttribute
        resources.ApplyResources(Me.txtFilterAttribute, "txtFilterAttribute")
        Me.txtFilterAttribute.Name = "txtFilterAttribute"
        Me.txtFilterAttribute.Properties.AutoHeight = CType(resources.GetObject("txtFilterAttribute.Properties.AutoHeight"), Boolean)
        Me.txtFilterAttribute.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'chkMountingRails
        resources.ApplyResources(Me.chkMountingRails, "chkMountingRails")
        Me.chkMountingRails.Name = "chkMountingRails"
        'chkOpenedSheetsOnly
        resources.ApplyResources(Me.chkOpenedSheetsOnly, "chkOpenedSheetsOnly")
        Me.chkOpenedSheetsOnly.Name = "chkOpenedSheetsOnly"
        'LabelFilterattribute
        resources.ApplyResources(Me.LabelFilterattribute, "LabelFilterattribute")
        Me.LabelFilterattribute.Name = "LabelFilterattribute"
        'chkShortenPrefixes
        resources.ApplyResources(Me.chkShortenPrefixes, "chkShortenPrefixes")
        Me.chkShortenPrefixes.Name = "chkShortenPrefixes"
        'chkBlocks
        resources.ApplyResources(Me.chkBlocks, "chkBlocks")
        Me.chkBlocks.Name = "chkBlocks"
        'chkDevices
        resources.ApplyResources(Me.chkDevices, "chkDevices")
        Me.chkDevices.Name = "chkDevices"
        'GroupBox4
        Me.GroupBox4.Controls.Add(Me.rbTerminalNumber)
        Me.GroupBox4.Controls.Add(Me.rbTerminalNameNumber)
        Me.GroupBox4.Controls.Add(Me.rbTerminalName)
        Me.GroupBox4.Controls.Add(Me.chkPrintTerminals)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        'rbTerminalNumber
        resources.ApplyResources(Me.rbTerminalNumber, "rbTerminalNumber")
        Me.rbTerminalNumber.Name = "rbTerminalNumber"
        'rbTerminalNameNumber
        resources.ApplyResources(Me.rbTerminalNameNumber, "rbTerminalNameNumber")
        Me.rbTerminalNameNumber.Name = "rbTerminalNameNumber"
        'rbTerminalName
        resources.ApplyResources(Me.rbTerminalName, "rbTerminalName")
        Me.rbTerminalName.Name = "rbTerminalName"
        'chkPrintTerminals
        resources.ApplyResources(Me.chkPrintTerminals, "chkPrintTerminals")
        Me.chkPrintTerminals.Name = "chkPrintTerminals"
        'chkConnectors
        resources.ApplyResources(Me.chkConnectors, "chkConnectors")
        Me.chkConnectors.Name = "chkConnectors"
        'TextBoxBMK
        resources.ApplyResources(Me.TextBoxBMK, "TextBoxBMK")
        Me.TextBoxBMK.Name = "TextBoxBMK"
        Me.TextBoxBMK.Properties.AutoHeight = CType(resources.GetObject("TextBoxBMK.Properties.AutoHeight"), Boolean)
        Me.TextBoxBMK.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'chkCableDucts
        resources.ApplyResources(Me.chkCableDucts, "chkCableDucts")
        Me.chkCableDucts.Name = "chkCableDucts"
        'LabelBMK
        resources.ApplyResources(Me.LabelBMK, "LabelBMK")
        Me.LabelBMK.Name = "LabelBMK"
        'chkCables
        resources.ApplyResources(Me.chkCables, "chkCables")
        Me.chkCables.Name = "chkCables"
        'LabelLocations
        resources.ApplyResources(Me.LabelLocations, "LabelLocations")
        Me.LabelLocations.Name = "LabelLocations"
        'chkSuppressDuplicateLabels
        resources.ApplyResources(Me.chkSuppressDuplicateLabels, "chkSuppressDuplicateLabels")
        Me.chkSuppressDuplicateLabels.Name = "chkSuppressDuplicateLabels"
        'LabelAssignments
        resources.ApplyResources(Me.LabelAssignments, "LabelAssignments")
        Me.LabelAssignments.Name = "LabelAssignments"
        'GroupBoxProperties
        resources.ApplyResources(Me.GroupBoxProperties, "GroupBoxProperties")
        Me.GroupBoxProperties.Controls.Add(Me.lcbPrintTextList)
        Me.GroupBoxProperties.Controls.Add(Me.ButtonEditPrintProperties)
        Me.GroupBoxProperties.Name = "GroupBoxProperties"
        Me.GroupBoxProperties.TabStop = False
        'lcbPrintTextList
        resources.ApplyResources(Me.lcbPrintTextList, "lcbPrintTextList")
        Me.lcbPrintTextList.CheckOnClick = True
        Me.lcbPrintTextList.Items.AddRange(New Object() {resources.GetString("lcbPrintTextList.Items")})
        Me.lcbPrintTextList.Name = "lcbPrintTextList"
        'ButtonEditPrintProperties
        resources.ApplyResources(Me.ButtonEditPrintProperties, "ButtonEditPrintProperties")
        Me.ButtonEditPrintProperties.Name = "ButtonEditPrintProperties"
        Me.ButtonEditPrintProperties.UseVisualStyleBackColor = True
        'XtraTabPagePageSetup
        Me.XtraTabPagePageSetup.Controls.Add(Me.GroupBox5)
        Me.XtraTabPagePageSetup.Controls.Add(Me.GroupBox2)
        Me.XtraTabPagePageSetup.Controls.Add(Me.pageMargin)
        Me.XtraTabPagePageSetup.Controls.Add(Me.labelSize)
        Me.XtraTabPagePageSetup.Controls.Add(Me.GroupBox3)
        Me.XtraTabPagePageSetup.Name = "XtraTabPagePageSetup"
        resources.ApplyResources(Me.XtraTabPagePageSetup, "XtraTabPagePageSetup")
        'GroupBox5
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.chkFitText)
        Me.GroupBox5.Controls.Add(Me.cmbFontName)
        Me.GroupBox5.Controls.Add(Me.chkMultiLines)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.chkAskForPrinter)
        Me.GroupBox5.Controls.Add(Me.lblFont)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.txtFontSize)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.chkBold)
        Me.GroupBox5.Controls.Add(Me.NumericUpDownColumn)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.NumericUpDownLine)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        'chkFitText
        Me.chkFitText.Checked = True
        Me.chkFitText.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.chkFitText, "chkFitText")
        Me.chkFitText.Name = "chkFitText"
        'cmbFontName
        resources.ApplyResources(Me.cmbFontName, "cmbFontName")
        Me.cmbFontName.Name = "cmbFontName"
        'chkMultiLines
        resources.ApplyResources(Me.chkMultiLines, "chkMultiLines")
        Me.chkMultiLines.Name = "chkMultiLines"
        'Label7
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        'chkAskForPrinter
        Me.chkAskForPrinter.Checked = True
        Me.chkAskForPrinter.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.chkAskForPrinter, "chkAskForPrinter")
        Me.chkAskForPrinter.Name = "chkAskForPrinter"
        'lblFont
        resources.ApplyResources(Me.lblFont, "lblFont")
        Me.lblFont.Name = "lblFont"
        'Label12
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        'txtFontSize
        resources.ApplyResources(Me.txtFontSize, "txtFontSize")
        Me.txtFontSize.Name = "txtFontSize"
        Me.txtFontSize.Properties.AutoHeight = CType(resources.GetObject("txtFontSize.Properties.AutoHeight"), Boolean)
        Me.txtFontSize.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'Label13
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        'chkBold
        resources.ApplyResources(Me.chkBold, "chkBold")
        Me.chkBold.Name = "chkBold"
        'NumericUpDownColumn
        resources.ApplyResources(Me.NumericUpDownColumn, "NumericUpDownColumn")
        Me.NumericUpDownColumn.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownColumn.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownColumn.Name = "NumericUpDownColumn"
        Me.NumericUpDownColumn.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'Label11
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        'NumericUpDownLine
        resources.ApplyResources(Me.NumericUpDownLine, "NumericUpDownLine")
        Me.NumericUpDownLine.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownLine.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownLine.Name = "NumericUpDownLine"
        Me.NumericUpDownLine.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'GroupBox2
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.rbAlignRight)
        Me.GroupBox2.Controls.Add(Me.rbAlignCenter)
        Me.GroupBox2.Controls.Add(Me.rbAlignLeft)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        'rbAlignRight
        resources.ApplyResources(Me.rbAlignRight, "rbAlignRight")
        Me.rbAlignRight.Name = "rbAlignRight"
        'rbAlignCenter
        resources.ApplyResources(Me.rbAlignCenter, "rbAlignCenter")
        Me.rbAlignCenter.Name = "rbAlignCenter"
        'rbAlignLeft
        resources.ApplyResources(Me.rbAlignLeft, "rbAlignLeft")
        Me.rbAlignLeft.Name = "rbAlignLeft"
        'XtraTabPageAdditionalLabels
        Me.XtraTabPageAdditionalLabels.Controls.Add(Me.GroupBoxAdditionalLabelData)
        Me.XtraTabPageAdditionalLabels.Controls.Add(Me.GroupBoxMultiplePrintouts)
        Me.XtraTabPageAdditionalLabels.Name = "XtraTabPageAdditionalLabels"
        resources.ApplyResources(Me.XtraTabPageAdditionalLabels, "XtraTabPageAdditionalLabels")
        'GroupBoxAdditionalLabelData
        resources.ApplyResources(Me.GroupBoxAdditionalLabelData, "GroupBoxAdditionalLabelData")
        Me.GroupBoxAdditionalLabelData.Controls.Add(Me.gc_AddidionalData)
        Me.GroupBoxAdditionalLabelData.Name = "GroupBoxAdditionalLabelData"
        Me.GroupBoxAdditionalLabelData.TabStop = False
        'GroupBoxMultiplePrintouts
        resources.ApplyResources(Me.GroupBoxMultiplePrintouts, "GroupBoxMultiplePrintouts")
        Me.GroupBoxMultiplePrintouts.Controls.Add(Me.Label8)
        Me.GroupBoxMultiplePrintouts.Controls.Add(Me.NumericUpDownMultiply)
        Me.GroupBoxMultiplePrintouts.Controls.Add(Me.gc_RegEx)
        Me.GroupBoxMultiplePrintouts.Controls.Add(Me.chkRegEx)
        Me.GroupBoxMultiplePrintouts.Name = "GroupBoxMultiplePrintouts"
        Me.GroupBoxMultiplePrintouts.TabStop = False
        'Label8
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        'NumericUpDownMultiply
        resources.ApplyResources(Me.NumericUpDownMultiply, "NumericUpDownMultiply")
        Me.NumericUpDownMultiply.Name = "NumericUpDownMultiply"
        Me.NumericUpDownMultiply.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'gc_RegEx
        resources.ApplyResources(Me.gc_RegEx, "gc_RegEx")
        Me.gc_RegEx.Cursor = System.Windows.Forms.Cursors.Default
        Me.gc_RegEx.EmbeddedNavigator.TextStringFormat = resources.GetString("gc_RegEx.EmbeddedNavigator.TextStringFormat")
        Me.gc_RegEx.LookAndFeel.SkinName = "Seven Classic"
        Me.gc_RegEx.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gc_RegEx.MainView = Me.GridViewRep
        Me.gc_RegEx.Name = "gc_RegEx"
        Me.gc_RegEx.UseEmbeddedNavigator = True
        Me.gc_RegEx.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewRep})
        'GridViewRep
        Me.GridViewRep.Appearance.EvenRow.Options.UseBackColor = True
        Me.GridViewRep.GridControl = Me.gc_RegEx
        Me.GridViewRep.Name = "GridViewRep"
        Me.GridViewRep.OptionsCustomization.AllowFilter = False
        Me.GridViewRep.OptionsView.EnableAppearanceEvenRow = True
        Me.GridViewRep.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.GridViewRep.OptionsView.ShowGroupPanel = False
        Me.GridViewRep.PaintStyleName = "MixedXP"
        'chkRegEx
        resources.ApplyResources(Me.chkRegEx, "chkRegEx")
        Me.chkRegEx.Name = "chkRegEx"
        'XtraTabPagePrint
        Me.XtraTabPagePrint.Controls.Add(Me.ButtonEditPrintFileDefaultExportPath)
        Me.XtraTabPagePrint.Controls.Add(Me.Label9)
        Me.XtraTabPagePrint.Name = "XtraTabPagePrint"
        resources.ApplyResources(Me.XtraTabPagePrint, "XtraTabPagePrint")
        'ButtonEditPrintFileDefaultExportPath
        resources.ApplyResources(Me.ButtonEditPrintFileDefaultExportPath, "ButtonEditPrintFileDefaultExportPath")
        Me.ButtonEditPrintFileDefaultExportPath.Name = "ButtonEditPrintFileDefaultExportPath"
        Me.ButtonEditPrintFileDefaultExportPath.Properties.AutoHeight = CType(resources.GetObject("ButtonEditPrintFileDefaultExportPath.Properties.AutoHeight"), Boolean)
        Me.ButtonEditPrintFileDefaultExportPath.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.ButtonEditPrintFileDefaultExportPath.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        'XtraTabPageMPrintPro
        Me.XtraTabPageMPrintPro.Controls.Add(Me.GroupBoxMPrintPro)
        Me.XtraTabPageMPrintPro.Controls.Add(Me.GroupBoxMarker)
        Me.XtraTabPageMPrintPro.ImageOptions.Image = CType(resources.GetObject("XtraTabPageMPrintPro.ImageOptions.Image"), System.Drawing.Image)
        Me.XtraTabPageMPrintPro.Name = "XtraTabPageMPrintPro"
        resources.ApplyResources(Me.XtraTabPageMPrintPro, "XtraTabPageMPrintPro")
        'GroupBoxMPrintPro
        resources.ApplyResources(Me.GroupBoxMPrintPro, "GroupBoxMPrintPro")
        Me.GroupBoxMPrintPro.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBoxMPrintPro.Name = "GroupBoxMPrintPro"
        Me.GroupBoxMPrintPro.TabStop = False
        'TableLayoutPanel2
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxExportMPrintProInstallationPath, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelDefaultExportPath, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelMPrintStartParameter, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelCsvDelimiter, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxCsvDelimiter, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxMPrintStartParameter, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelLocalMPrintProInstallationPath, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxLocalMPrintProInstallationPath, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.CheckEditDirectPrint, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxDefaultExportPath, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelExportMPrintProInstallationPath, 1, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        'TextBoxExportMPrintProInstallationPath
        resources.ApplyResources(Me.TextBoxExportMPrintProInstallationPath, "TextBoxExportMPrintProInstallationPath")
        Me.TextBoxExportMPrintProInstallationPath.Name = "TextBoxExportMPrintProInstallationPath"
        Me.TextBoxExportMPrintProInstallationPath.Properties.AutoHeight = CType(resources.GetObject("TextBoxExportMPrintProInstallationPath.Properties.AutoHeight"), Boolean)
        Me.TextBoxExportMPrintProInstallationPath.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.TextBoxExportMPrintProInstallationPath.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        'LabelDefaultExportPath
        resources.ApplyResources(Me.LabelDefaultExportPath, "LabelDefaultExportPath")
        Me.LabelDefaultExportPath.Name = "LabelDefaultExportPath"
        'LabelMPrintStartParameter
        resources.ApplyResources(Me.LabelMPrintStartParameter, "LabelMPrintStartParameter")
        Me.LabelMPrintStartParameter.Name = "LabelMPrintStartParameter"
        'LabelCsvDelimiter
        resources.ApplyResources(Me.LabelCsvDelimiter, "LabelCsvDelimiter")
        Me.LabelCsvDelimiter.Name = "LabelCsvDelimiter"
        'TextBoxCsvDelimiter
        resources.ApplyResources(Me.TextBoxCsvDelimiter, "TextBoxCsvDelimiter")
        Me.TextBoxCsvDelimiter.Name = "TextBoxCsvDelimiter"
        Me.TextBoxCsvDelimiter.Properties.AutoHeight = CType(resources.GetObject("TextBoxCsvDelimiter.Properties.AutoHeight"), Boolean)
        Me.TextBoxCsvDelimiter.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'TextBoxMPrintStartParameter
        resources.ApplyResources(Me.TextBoxMPrintStartParameter, "TextBoxMPrintStartParameter")
        Me.TextBoxMPrintStartParameter.Name = "TextBoxMPrintStartParameter"
        Me.TextBoxMPrintStartParameter.Properties.AutoHeight = CType(resources.GetObject("TextBoxMPrintStartParameter.Properties.AutoHeight"), Boolean)
        Me.TextBoxMPrintStartParameter.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.TextBoxMPrintStartParameter.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        'LabelLocalMPrintProInstallationPath
        resources.ApplyResources(Me.LabelLocalMPrintProInstallationPath, "LabelLocalMPrintProInstallationPath")
        Me.LabelLocalMPrintProInstallationPath.Name = "LabelLocalMPrintProInstallationPath"
        'TextBoxLocalMPrintProInstallationPath
        resources.ApplyResources(Me.TextBoxLocalMPrintProInstallationPath, "TextBoxLocalMPrintProInstallationPath")
        Me.TextBoxLocalMPrintProInstallationPath.Name = "TextBoxLocalMPrintProInstallationPath"
        Me.TextBoxLocalMPrintProInstallationPath.Properties.AutoHeight = CType(resources.GetObject("TextBoxLocalMPrintProInstallationPath.Properties.AutoHeight"), Boolean)
        Me.TextBoxLocalMPrintProInstallationPath.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.TextBoxLocalMPrintProInstallationPath.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        'CheckEditDirectPrint
        resources.ApplyResources(Me.CheckEditDirectPrint, "CheckEditDirectPrint")
        Me.CheckEditDirectPrint.Name = "CheckEditDirectPrint"
        Me.CheckEditDirectPrint.Properties.Caption = resources.GetString("CheckEditDirectPrint.Properties.Caption")
        'TextBoxDefaultExportPath
        resources.ApplyResources(Me.TextBoxDefaultExportPath, "TextBoxDefaultExportPath")
        Me.TextBoxDefaultExportPath.Name = "TextBoxDefaultExportPath"
        Me.TextBoxDefaultExportPath.Properties.AutoHeight = CType(resources.GetObject("TextBoxDefaultExportPath.Properties.AutoHeight"), Boolean)
        Me.TextBoxDefaultExportPath.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.TextBoxDefaultExportPath.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        'LabelExportMPrintProInstallationPath
        resources.ApplyResources(Me.LabelExportMPrintProInstallationPath, "LabelExportMPrintProInstallationPath")
        Me.LabelExportMPrintProInstallationPath.Name = "LabelExportMPrintProInstallationPath"
        'GroupBoxMarker
        resources.ApplyResources(Me.GroupBoxMarker, "GroupBoxMarker")
        Me.GroupBoxMarker.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBoxMarker.Name = "GroupBoxMarker"
        Me.GroupBoxMarker.TabStop = False
        'TableLayoutPanel1
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Label20, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboBoxMPrintMarkerTypeAttributeNames, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxTerminalDefaultMarker, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelTerminalDefaultMarker, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxHoseDefaultMarker, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelHoseDefaultMarker, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxTubeDefaultMarker, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelTubeDefaultMarker, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxCableDuctDefaultMarker, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCableDuctDefaultMarker, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxCableDefaultMarker, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxDeviceDefaultMarker, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxBlockDefaultMarker, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDeviceDefaultMarker, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelBlockDefaultMarker, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelConnectorDefaultMarker, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelMountingRailDefaultMarker, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxConnectorDefaultMarker, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxMountingRailDefaultMarker, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCableDefaultMarker, 0, 6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        'Label20
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        'ComboBoxMPrintMarkerTypeAttributeNames
        resources.ApplyResources(Me.ComboBoxMPrintMarkerTypeAttributeNames, "ComboBoxMPrintMarkerTypeAttributeNames")
        Me.ComboBoxMPrintMarkerTypeAttributeNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMPrintMarkerTypeAttributeNames.FormattingEnabled = True
        Me.ComboBoxMPrintMarkerTypeAttributeNames.Name = "ComboBoxMPrintMarkerTypeAttributeNames"
        Me.ComboBoxMPrintMarkerTypeAttributeNames.Sorted = True
        'TextBoxTerminalDefaultMarker
        resources.ApplyResources(Me.TextBoxTerminalDefaultMarker, "TextBoxTerminalDefaultMarker")
        Me.TextBoxTerminalDefaultMarker.Name = "TextBoxTerminalDefaultMarker"
        Me.TextBoxTerminalDefaultMarker.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'LabelTerminalDefaultMarker
        resources.ApplyResources(Me.LabelTerminalDefaultMarker, "LabelTerminalDefaultMarker")
        Me.LabelTerminalDefaultMarker.Name = "LabelTerminalDefaultMarker"
        'TextBoxHoseDefaultMarker
        resources.ApplyResources(Me.TextBoxHoseDefaultMarker, "TextBoxHoseDefaultMarker")
        Me.TextBoxHoseDefaultMarker.Name = "TextBoxHoseDefaultMarker"
        Me.TextBoxHoseDefaultMarker.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'LabelHoseDefaultMarker
        resources.ApplyResources(Me.LabelHoseDefaultMarker, "LabelHoseDefaultMarker")
        Me.LabelHoseDefaultMarker.Name = "LabelHoseDefaultMarker"
        'TextBoxTubeDefaultMarker
        resources.ApplyResources(Me.TextBoxTubeDefaultMarker, "TextBoxTubeDefaultMarker")
        Me.TextBoxTubeDefaultMarker.Name = "TextBoxTubeDefaultMarker"
        Me.TextBoxTubeDefaultMarker.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'LabelTubeDefaultMarker
        resources.ApplyResources(Me.LabelTubeDefaultMarker, "LabelTubeDefaultMarker")
        Me.LabelTubeDefaultMarker.Name = "LabelTubeDefaultMarker"
        'TextBoxCableDuctDefaultMarker
        resources.ApplyResources(Me.TextBoxCableDuctDefaultMarker, "TextBoxCableDuctDefaultMarker")
        Me.TextBoxCableDuctDefaultMarker.Name = "TextBoxCableDuctDefaultMarker"
        Me.TextBoxCableDuctDefaultMarker.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'LabelCableDuctDefaultMarker
        resources.ApplyResources(Me.LabelCableDuctDefaultMarker, "LabelCableDuctDefaultMarker")
        Me.LabelCableDuctDefaultMarker.Name = "LabelCableDuctDefaultMarker"
        'TextBoxCableDefaultMarker
        resources.ApplyResources(Me.TextBoxCableDefaultMarker, "TextBoxCableDefaultMarker")
        Me.TextBoxCableDefaultMarker.Name = "TextBoxCableDefaultMarker"
        Me.TextBoxCableDefaultMarker.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'TextBoxDeviceDefaultMarker
        resources.ApplyResources(Me.TextBoxDeviceDefaultMarker, "TextBoxDeviceDefaultMarker")
        Me.TextBoxDeviceDefaultMarker.Name = "TextBoxDeviceDefaultMarker"
        Me.TextBoxDeviceDefaultMarker.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'TextBoxBlockDefaultMarker
        resources.ApplyResources(Me.TextBoxBlockDefaultMarker, "TextBoxBlockDefaultMarker")
        Me.TextBoxBlockDefaultMarker.Name = "TextBoxBlockDefaultMarker"
        Me.TextBoxBlockDefaultMarker.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'LabelDeviceDefaultMarker
        resources.ApplyResources(Me.LabelDeviceDefaultMarker, "LabelDeviceDefaultMarker")
        Me.LabelDeviceDefaultMarker.Name = "LabelDeviceDefaultMarker"
        'LabelBlockDefaultMarker
        resources.ApplyResources(Me.LabelBlockDefaultMarker, "LabelBlockDefaultMarker")
        Me.LabelBlockDefaultMarker.Name = "LabelBlockDefaultMarker"
        'LabelConnectorDefaultMarker
        resources.ApplyResources(Me.LabelConnectorDefaultMarker, "LabelConnectorDefaultMarker")
        Me.LabelConnectorDefaultMarker.Name = "LabelConnectorDefaultMarker"
        'LabelMountingRailDefaultMarker
        resources.ApplyResources(Me.LabelMountingRailDefaultMarker, "LabelMountingRailDefaultMarker")
        Me.LabelMountingRailDefaultMarker.Name = "LabelMountingRailDefaultMarker"
        'TextBoxConnectorDefaultMarker
        resources.ApplyResources(Me.TextBoxConnectorDefaultMarker, "TextBoxConnectorDefaultMarker")
        Me.TextBoxConnectorDefaultMarker.Name = "TextBoxConnectorDefaultMarker"
        Me.TextBoxConnectorDefaultMarker.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'TextBoxMountingRailDefaultMarker
        resources.ApplyResources(Me.TextBoxMountingRailDefaultMarker, "TextBoxMountingRailDefaultMarker")
        Me.TextBoxMountingRailDefaultMarker.Name = "TextBoxMountingRailDefaultMarker"
        Me.TextBoxMountingRailDefaultMarker.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        'LabelCableDefaultMarker
        resources.ApplyResources(Me.LabelCableDefaultMarker, "LabelCableDefaultMarker")
        Me.LabelCableDefaultMarker.Name = "LabelCableDefaultMarker"
        'XtraTabPageProjectComplete
        Me.XtraTabPageProjectComplete.Controls.Add(Me.GroupBoxProjectComplete)
        Me.XtraTabPageProjectComplete.Controls.Add(Me.GroupBoxExportConfigurations)
        Me.XtraTabPageProjectComplete.ImageOptions.Image = CType(resources.GetObject("XtraTabPageProjectComplete.ImageOptions.Image"), System.Drawing.Image)
        Me.XtraTabPageProjectComplete.Name = "XtraTabPageProjectComplete"
        resources.ApplyResources(Me.XtraTabPageProjectComplete, "XtraTabPageProjectComplete")
        'GroupBoxProjectComplete
        resources.ApplyResources(Me.GroupBoxProjectComplete, "GroupBoxProjectComplete")
        Me.GroupBoxProjectComplete.Controls.Add(Me.TableLayoutPanelGroupBoxProjectComplete)
        Me.GroupBoxProjectComplete.Name = "GroupBoxProjectComplete"
        Me.GroupBoxProjectComplete.TabStop = False
        'TableLayoutPanelGroupBoxProjectComplete
        resources.ApplyResources(Me.TableLayoutPanelGroupBoxProjectComplete, "TableLayoutPanelGroupBoxProjectComplete")
        Me.TableLayoutPanelGroupBoxProjectComplete.Controls.Add(Me.LabelLocalImportConfigurationPath, 0, 3)
        Me.TableLayoutPanelGroupBoxProjectComplete.Controls.Add(Me.LabelLocalExportPath, 0, 0)
        Me.TableLayoutPanelGroupBoxProjectComplete.Controls.Add(Me.ButtonEditLocalImportConfigurationPath, 0, 4)
        Me.TableLayoutPanelGroupBoxProjectComplete.Controls.Add(Me.LabelLocalInstallationPath, 1, 0)
        Me.TableLayoutPanelGroupBoxProjectComplete.Controls.Add(Me.ButtonEditLocalInstallationPath, 1, 1)
        Me.TableLayoutPanelGroupBoxProjectComplete.Controls.Add(Me.ButtonEditLocalExportPath, 0, 1)
        Me.TableLayoutPanelGroupBoxProjectComplete.Name = "TableLayoutPanelGroupBoxProjectComplete"
        'LabelLocalImportConfigurationPath
        resources.ApplyResources(Me.LabelLocalImportConfigurationPath, "LabelLocalImportConfigurationPath")
        Me.LabelLocalImportConfigurationPath.Name = "LabelLocalImportConfigurationPath"
        'LabelLocalExportPath
        resources.ApplyResources(Me.LabelLocalExportPath, "LabelLocalExportPath")
        Me.LabelLocalExportPath.Name = "LabelLocalExportPath"
        'ButtonEditLocalImportConfigurationPath
        resources.ApplyResources(Me.ButtonEditLocalImportConfigurationPath, "ButtonEditLocalImportConfigurationPath")
        Me.ButtonEditLocalImportConfigurationPath.Name = "ButtonEditLocalImportConfigurationPath"
        Me.ButtonEditLocalImportConfigurationPath.Properties.AutoHeight = CType(resources.GetObject("ButtonEditLocalImportConfigurationPath.Properties.AutoHeight"), Boolean)
        Me.ButtonEditLocalImportConfigurationPath.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.ButtonEditLocalImportConfigurationPath.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        'LabelLocalInstallationPath
        resources.ApplyResources(Me.LabelLocalInstallationPath, "LabelLocalInstallationPath")
        Me.LabelLocalInstallationPath.Name = "LabelLocalInstallationPath"
        'ButtonEditLocalInstallationPath
        resources.ApplyResources(Me.ButtonEditLocalInstallationPath, "ButtonEditLocalInstallationPath")
        Me.ButtonEditLocalInstallationPath.Name = "ButtonEditLocalInstallationPath"
        Me.ButtonEditLocalInstallationPath.Properties.AutoHeight = CType(resources.GetObject("ButtonEditLocalInstallationPath.Properties.AutoHeight"), Boolean)
        Me.ButtonEditLocalInstallationPath.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.ButtonEditLocalInstallationPath.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        'ButtonEditLocalExportPath
        resources.ApplyResources(Me.ButtonEditLocalExportPath, "ButtonEditLocalExportPath")
        Me.ButtonEditLocalExportPath.Name = "ButtonEditLocalExportPath"
        Me.ButtonEditLocalExportPath.Properties.AutoHeight = CType(resources.GetObject("ButtonEditLocalExportPath.Properties.AutoHeight"), Boolean)
        Me.ButtonEditLocalExportPath.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.ButtonEditLocalExportPath.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        'GroupBoxExportConfigurations
        resources.ApplyResources(Me.GroupBoxExportConfigurations, "GroupBoxExportConfigurations")
        Me.GroupBoxExportConfigurations.Controls.Add(Me.GridControlExportConfigurations)
        Me.GroupBoxExportConfigurations.Name = "GroupBoxExportConfigurations"
        Me.GroupBoxExportConfigurations.TabStop = False
        'GridControlExportConfigurations
        resources.ApplyResources(Me.GridControlExportConfigurations, "GridControlExportConfigurations")
        Me.GridControlExportConfigurations.EmbeddedNavigator.TextStringFormat = resources.GetString("GridControlExportConfigurations.EmbeddedNavigator.TextStringFormat")
        Me.GridControlExportConfigurations.LookAndFeel.SkinName = "Seven Classic"
        Me.GridControlExportConfigurations.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GridControlExportConfigurations.MainView = Me.GridViewExportConfigurations
        Me.GridControlExportConfigurations.Name = "GridControlExportConfigurations"
        Me.GridControlExportConfigurations.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemLookUpEditExportGroup, Me.RepositoryItemComboBoxImportConfiguration})
        Me.GridControlExportConfigurations.UseEmbeddedNavigator = True
        Me.GridControlExportConfigurations.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewExportConfigurations})
        'GridViewExportConfigurations
        Me.GridViewExportConfigurations.Appearance.EvenRow.Options.UseBackColor = True
        Me.GridViewExportConfigurations.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnExportGroup, Me.GridColumnImportConfiguration})
        Me.GridViewExportConfigurations.GridControl = Me.GridControlExportConfigurations
        Me.GridViewExportConfigurations.Name = "GridViewExportConfigurations"
        Me.GridViewExportConfigurations.OptionsCustomization.AllowFilter = False
        Me.GridViewExportConfigurations.OptionsView.EnableAppearanceEvenRow = True
        Me.GridViewExportConfigurations.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.GridViewExportConfigurations.OptionsView.ShowGroupPanel = False
        Me.GridViewExportConfigurations.PaintStyleName = "MixedXP"
        'GridColumnExportGroup
        Me.GridColumnExportGroup.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumnExportGroup.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        resources.ApplyResources(Me.GridColumnExportGroup, "GridColumnExportGroup")
        Me.GridColumnExportGroup.ColumnEdit = Me.RepositoryItemLookUpEditExportGroup
        Me.GridColumnExportGroup.FieldName = "ExportGroup"
        Me.GridColumnExportGroup.Name = "GridColumnExportGroup"
        'RepositoryItemLookUpEditExportGroup
        resources.ApplyResources(Me.RepositoryItemLookUpEditExportGroup, "RepositoryItemLookUpEditExportGroup")
        Me.RepositoryItemLookUpEditExportGroup.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemLookUpEditExportGroup.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemLookUpEditExportGroup.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo(resources.GetString("RepositoryItemLookUpEditExportGroup.Columns"), resources.GetString("RepositoryItemLookUpEditExportGroup.Columns1")), New DevExpress.XtraEditors.Controls.LookUpColumnInfo(resources.GetString("RepositoryItemLookUpEditExportGroup.Columns2"), resources.GetString("RepositoryItemLookUpEditExportGroup.Columns3"), CType(resources.GetObject("RepositoryItemLookUpEditExportGroup.Columns4"), Integer), CType(resources.GetObject("RepositoryItemLookUpEditExportGroup.Columns5"), DevExpress.Utils.FormatType), resources.GetString("RepositoryItemLookUpEditExportGroup.Columns6"), CType(resources.GetObject("RepositoryItemLookUpEditExportGroup.Columns7"), Boolean), CType(resources.GetObject("RepositoryItemLookUpEditExportGroup.Columns8"), DevExpress.Utils.HorzAlignment), CType(resources.GetObject("RepositoryItemLookUpEditExportGroup.Columns9"), DevExpress.Data.ColumnSortOrder), CType(resources.GetObject("RepositoryItemLookUpEditExportGroup.Columns10"), DevExpress.Utils.DefaultBoolean))})
        Me.RepositoryItemLookUpEditExportGroup.Name = "RepositoryItemLookUpEditExportGroup"
        Me.RepositoryItemLookUpEditExportGroup.ShowFooter = False
        Me.RepositoryItemLookUpEditExportGroup.ShowHeader = False
        'GridColumnImportConfiguration
        resources.ApplyResources(Me.GridColumnImportConfiguration, "GridColumnImportConfiguration")
        Me.GridColumnImportConfiguration.ColumnEdit = Me.RepositoryItemComboBoxImportConfiguration
        Me.GridColumnImportConfiguration.FieldName = "ImportConfiguration"
        Me.GridColumnImportConfiguration.Name = "GridColumnImportConfiguration"
        'RepositoryItemComboBoxImportConfiguration
        resources.ApplyResources(Me.RepositoryItemComboBoxImportConfiguration, "RepositoryItemComboBoxImportConfiguration")
        Me.RepositoryItemComboBoxImportConfiguration.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemComboBoxImportConfiguration.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemComboBoxImportConfiguration.Name = "RepositoryItemComboBoxImportConfiguration"
        'BarManagerMPrintPro
        Me.BarManagerMPrintPro.DockControls.Add(Me.barDockControlTop)
        Me.BarManagerMPrintPro.DockControls.Add(Me.barDockControlBottom)
        Me.BarManagerMPrintPro.DockControls.Add(Me.barDockControlLeft)
        Me.BarManagerMPrintPro.DockControls.Add(Me.barDockControlRight)
        Me.BarManagerMPrintPro.Form = Me
        Me.BarManagerMPrintPro.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItemOpenMPrintPro})
        'barDockControlTop
        Me.barDockControlTop.CausesValidation = False
        resources.ApplyResources(Me.barDockControlTop, "barDockControlTop")
        Me.barDockControlTop.Manager = Me.BarManagerMPrintPro
        'barDockControlBottom
        Me.barDockControlBottom.CausesValidation = False
        resources.ApplyResources(Me.barDockControlBottom, "barDockControlBottom")
        Me.barDockControlBottom.Manager = Me.BarManagerMPrintPro
        'barDockControlLeft
        Me.barDockControlLeft.CausesValidation = False
        resources.ApplyResources(Me.barDockControlLeft, "barDockControlLeft")
        Me.barDockControlLeft.Manager = Me.BarManagerMPrintPro
        'barDockControlRight
        Me.barDockControlRight.CausesValidation = False
        resources.ApplyResources(Me.barDockControlRight, "barDockControlRight")
        Me.barDockControlRight.Manager = Me.BarManagerMPrintPro
        'BarButtonItemOpenMPrintPro
        resources.ApplyResources(Me.BarButtonItemOpenMPrintPro, "BarButtonItemOpenMPrintPro")
        Me.BarButtonItemOpenMPrintPro.Id = 0
        Me.BarButtonItemOpenMPrintPro.ImageOptions.Image = My.Resources.Resources.WeidmuellerLogo_16x16
        Me.BarButtonItemOpenMPrintPro.Name = "BarButtonItemOpenMPrintPro"
        'DropDownButtonMPrintProExport
        resources.ApplyResources(Me.DropDownButtonMPrintProExport, "DropDownButtonMPrintProExport")
        Me.DropDownButtonMPrintProExport.Appearance.Options.UseTextOptions = True
        Me.DropDownButtonMPrintProExport.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.DropDownButtonMPrintProExport.DropDownControl = Me.PopupMenuMPrintPro
        Me.DropDownButtonMPrintProExport.ImageOptions.Image = My.Resources.Resources.WeidmuellerLogo_16x16
        Me.DropDownButtonMPrintProExport.Name = "DropDownButtonMPrintProExport"
        'PopupMenuMPrintPro
        Me.PopupMenuMPrintPro.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItemOpenMPrintPro)})
        Me.PopupMenuMPrintPro.Manager = Me.BarManagerMPrintPro
        Me.PopupMenuMPrintPro.Name = "PopupMenuMPrintPro"
        'SimpleButtonPreview
        resources.ApplyResources(Me.SimpleButtonPreview, "SimpleButtonPreview")
        Me.SimpleButtonPreview.Appearance.Options.UseTextOptions = True
        Me.SimpleButtonPreview.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.SimpleButtonPreview.Name = "SimpleButtonPreview"
        'SimpleButtonPrint
        resources.ApplyResources(Me.SimpleButtonPrint, "SimpleButtonPrint")
        Me.SimpleButtonPrint.Appearance.Options.UseTextOptions = True
        Me.SimpleButtonPrint.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.SimpleButtonPrint.Name = "SimpleButtonPrint"
        'SimpleButtonToFile
        resources.ApplyResources(Me.SimpleButtonToFile, "SimpleButtonToFile")
        Me.SimpleButtonToFile.Appearance.Options.UseTextOptions = True
        Me.SimpleButtonToFile.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.SimpleButtonToFile.Name = "SimpleButtonToFile"
        'PrintSettings
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.DropDownButtonMPrintProExport)
        Me.Controls.Add(Me.DropDownButtonProjectComplete)
        Me.Controls.Add(Me.SimpleButtonToFile)
        Me.Controls.Add(Me.SimpleButtonPrint)
        Me.Controls.Add(Me.SimpleButtonPreview)
        Me.Controls.Add(Me.XtraTabControlMain)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.prgState)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "SecondFormLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Location = My.MySettings.Default.SecondFormLocation
        Me.Menu = Me.MainMenu1
        Me.Name = "PrintSettings"
        CType(Me.txtUpperSpace.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLowerSpace.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLeftSpace.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRightSpace.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWidth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenuProjectComplete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManagerProjectComplete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageMargin.ResumeLayout(False)
        Me.labelSize.ResumeLayout(False)
        CType(Me.txt_hori_distance.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_vert_distance.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.gc_AddidionalData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewAddData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.XtraTabControlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControlMain.ResumeLayout(False)
        Me.XtraTabPageData.ResumeLayout(False)
        Me.GroupBoxData.ResumeLayout(False)
        Me.GroupBoxData.PerformLayout()
        CType(Me.TextBoxLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxAssignment.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilterAttribute.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.TextBoxBMK.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxProperties.ResumeLayout(False)
        Me.XtraTabPagePageSetup.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.txtFontSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownColumn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownLine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.XtraTabPageAdditionalLabels.ResumeLayout(False)
        Me.GroupBoxAdditionalLabelData.ResumeLayout(False)
        Me.GroupBoxMultiplePrintouts.ResumeLayout(False)
        CType(Me.NumericUpDownMultiply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gc_RegEx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewRep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPagePrint.ResumeLayout(False)
        CType(Me.ButtonEditPrintFileDefaultExportPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageMPrintPro.ResumeLayout(False)
        Me.GroupBoxMPrintPro.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.TextBoxExportMPrintProInstallationPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxCsvDelimiter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxMPrintStartParameter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxLocalMPrintProInstallationPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditDirectPrint.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxDefaultExportPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxMarker.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.TextBoxTerminalDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxHoseDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxTubeDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxCableDuctDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxCableDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxDeviceDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxBlockDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxConnectorDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxMountingRailDefaultMarker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageProjectComplete.ResumeLayout(False)
        Me.GroupBoxProjectComplete.ResumeLayout(False)
        Me.TableLayoutPanelGroupBoxProjectComplete.ResumeLayout(False)
        Me.TableLayoutPanelGroupBoxProjectComplete.PerformLayout()
        CType(Me.ButtonEditLocalImportConfigurationPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditLocalInstallationPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditLocalExportPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxExportConfigurations.ResumeLayout(False)
        CType(Me.GridControlExportConfigurations, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewExportConfigurations, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemLookUpEditExportGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxImportConfiguration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManagerMPrintPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenuMPrintPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
