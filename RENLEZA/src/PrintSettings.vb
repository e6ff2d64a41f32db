' The form edits print settings and keeps them in an INI file. On Load it collects device and
' component attribute names from the project and the databases, fills the font list, the language
' list and the two label grids, then loads the configuration file and translates the controls.
' LoadConfiguration and SaveConfiguration mirror each other. The controls listed by
' SettingControls go into the PrintSettings section under their Name, and the print texts and
' label tables get their own sections. The other values pass through _configuration by way of
' ShowConfiguration and TakeConfiguration. ReadAttributeNames must run before LoadConfiguration,
' because ShowConfiguration builds the marker type attribute list from the names it collected.
Imports RENLEZA.Configuration
Imports RENLEZA.Support.Common
Imports RENLEZA.Data
Imports System.ComponentModel
Imports RENLEZA.Support
Imports System.Drawing.Printing
Imports RENLEZA.Scripting.NET
Imports DevExpress.Data
Imports DevExpress.XtraEditors.Filtering


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class PrintSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    Friend WithEvents txtUpperSpace As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLowerSpace As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents txtLeftSpace As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents txtRightSpace As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents txtWidth As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents txtHeight As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents prgState As System.Windows.Forms.ProgressBar
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLoadConfig As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSaveConfig As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemExit As System.Windows.Forms.MenuItem
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbinch As System.Windows.Forms.RadioButton
    Friend WithEvents rbmm As System.Windows.Forms.RadioButton
    Friend WithEvents gc_AddidionalData As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewAddData As DevExpress.XtraGrid.Views.Grid.GridView

    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents labelSize As System.Windows.Forms.GroupBox
    Friend WithEvents pageMargin As System.Windows.Forms.GroupBox
    Friend WithEvents txt_hori_distance As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents txt_vert_distance As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents XtraTabControlMain As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageData As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPagePageSetup As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPageAdditionalLabels As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPagePrint As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPageMPrintPro As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ButtonEditPrintProperties As System.Windows.Forms.Button
    Friend WithEvents lcbPrintTextList As System.Windows.Forms.CheckedListBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelConnectorDefaultMarker As System.Windows.Forms.Label
    Friend WithEvents LabelMountingRailDefaultMarker As System.Windows.Forms.Label
    Friend WithEvents TextBoxConnectorDefaultMarker As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents TextBoxMountingRailDefaultMarker As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents ComboBoxMPrintMarkerTypeAttributeNames As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label

    ''' <summary>
    ''' Kept in step with chkAskForPrinter by its CheckedChanged handler, so a loaded configuration
    ''' that checks the box also sets this field.
    ''' </summary>
    Public AskForPrinter As Boolean
    ''' <summary>
    ''' This is the untranslated key. Load adds its translation as the first item of
    ''' ComboBoxExportLanguage and selects it.
    ''' </summary>
    Private Const DefaultValueExportLanguage As String = "<selected project languages>"

    ''' <summary>
    ''' Holds the MPrintPro, ProjectComplete and attribute sections. It is loaded from and saved to
    ''' the same file as the form's own settings, after them.
    ''' </summary>
    Private ReadOnly _configuration As Configuration.Configuration
    ''' <summary>
    ''' Rebuilt on every ShowConfiguration; it supplies the items of
    ''' ComboBoxMPrintMarkerTypeAttributeNames.
    ''' </summary>
    Private ReadOnly _mPrintProMarkerAttributes As List(Of RENLEZA.Data.BaseAttribute)

    Private ReadOnly _ignoredPatterns As Hashtable
    ''' <summary>
    ''' Set by rbUnit_CheckedChanged from the Tag of whichever unit button becomes checked.
    ''' </summary>
    Private _measureUnit As GraphicsUnit

    Private ReadOnly _assignments As SortedList


    Private Const EMPTYASSIGNMENT As String = "=<>"
    Private Const EMPTYLOCATION As String = "+<>"
    ''' <summary>
    ''' The column names of the label tables. SaveLabelTable writes each row as "count=text" and
    ''' LoadLabelTable splits it back.
    ''' </summary>
    Private Const COLTEXT As String = "Text"
    Private Const COLCOUNT As String = "Anzahl"

    Private ReadOnly _t1 As Timer
    Private _trigger As ScriptControl

    ''' <summary>
    ''' Holds "klemmenOptions=1", "=2" or "=3", set by rbTerminal_CheckedChanged from the checked
    ''' terminal button.
    ''' </summary>
    Private _klemmenOptions As String
    Private _filterAttributeName As String
    Private _defaultFilterAttributeValue As Integer

    ''' <summary>
    ''' The print measure units, with the values of System.Drawing.GraphicsUnit that rbinch and
    ''' rbmm carry as Tag.
    ''' </summary>
    Public Enum GraphicsUnit As Integer
        ''' <summary>
        ''' Inside this class the name GraphicsUnit refers to this enum, so _measureUnit is of this
        ''' type. A Tag of 6 turns into mm.
        ''' </summary>
        inch = 4
        mm = 6
    End Enum

    ''' <summary>
    ''' The INI section that holds the values of the SettingControls, keyed by control name.
    ''' </summary>
    Private Const SETTINGSSECTION As String = "PrintSettings"

    Public Sub New()
        InitializeComponent()
        ' The ReadOnly fields can only be assigned here, so every instance gets its own
        ' collections and configuration.
        _configuration = New Configuration.Configuration()
        _mPrintProMarkerAttributes = New List(Of RENLEZA.Data.BaseAttribute)
        _ignoredPatterns = New Hashtable
        _assignments = New SortedList
        _t1 = New Timer
        ' Until a configuration says otherwise: millimetres, terminals by their strip name.
        rbmm.Checked = True
        ' Checking these buttons runs their CheckedChanged handlers, and that is what first sets
        ' _measureUnit and _klemmenOptions.
        rbTerminalName.Checked = True
    End Sub

    ''' <summary>
    ''' The configuration file found through InternalTools.ConfigurationFileName, or the one in
    ''' the program folder when there is none yet.
    ''' </summary>
    Private ReadOnly Property ConfigurationFile As String
        Get
            ' Built again on every read, so Load and SetLastActiveConfig each look the file up
            ' afresh.
            Dim configurationFileName As New InternalTools.ConfigurationFileName()
            If configurationFileName.TryGetFileName() Then Return configurationFileName.FileName
            ' The fallback is the executable's name with an .ini extension in the startup folder,
            ' so Tool.exe gives Tool.ini next to it.
            Return IO.Path.Combine(Application.StartupPath, $"{IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)}.ini")
        End Get
    End Property

    ''' <summary>
    ''' The device and component attribute names of the definitions the program adds to the project
    ''' (Scripts\AddAttributes.ini) and of E3's configuration and component databases; they are
    ''' offered beside the configured attributes.
    ''' </summary>
    Private ReadOnly _deviceAttributeNames As New List(Of String)
    Private ReadOnly _componentAttributeNames As New List(Of String)
    ''' <summary>
    ''' Set once the user has been told that E3's databases could not be read.
    ''' </summary>
    Private Shared _databaseErrorShown As Boolean

    ''' <summary>
    ''' Only Load calls this. The lists belong to the instance, so a new form starts with empty
    ''' lists and collects the names once.
    ''' </summary>
    Private Sub ReadAttributeNames()
        Dim addAttributes As New AddAttributes()
        addAttributes.AddAttributesToProject()
        ' A list that AddAttributes leaves as Nothing is skipped. The project's names are kept
        ' even when the database read below fails.
        If addAttributes.DeviceAttributes IsNot Nothing Then _deviceAttributeNames.AddRange(addAttributes.DeviceAttributes)
        If addAttributes.ComponentAttributes IsNot Nothing Then _componentAttributeNames.AddRange(addAttributes.ComponentAttributes)
        Try
            ' If the constructor or ReadData throws, no database names are added, and the form
            ' goes on with the project's names alone.
            Dim e3Database As New Database.Database(e3.GetConfigurationDatabase(), e3.GetConfigurationDatabaseTableSchema(), e3.GetComponentDatabase(), e3.GetComponentDatabaseTableSchema())
            e3Database.ReadData()
            _deviceAttributeNames.AddRange(e3Database.DeviceAttributes)
            _componentAttributeNames.AddRange(e3Database.ComponentAttributes)
        Catch exc As Exception
            ' The flag is Shared, so the message appears once per process. Later forms that fail
            ' the same way stay silent.
            If Not _databaseErrorShown Then
                _databaseErrorShown = True
                MsgBox("ReadData: " & vbNewLine & exc.Message & vbNewLine & exc.StackTrace, MsgBoxStyle.Critical)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The configured device and component attributes with those of the project and the databases.
    ''' </summary>
    Private Function GetDeviceAndComponentAttributes() As List(Of RENLEZA.Data.BaseAttribute)
        ' The order is configured device attributes, device names, configured component
        ' attributes, then component names. Distinct keeps the first of any equal items, so a
        ' configured attribute wins over an equal one made from a name.
        Dim attributes As New List(Of RENLEZA.Data.BaseAttribute)(_configuration.DeviceAttributes.Attributes)
        attributes.AddRange(_deviceAttributeNames.Select(Function(name) New RENLEZA.Data.DeviceAttribute(name, tm.GetString("Device"))))
        attributes.AddRange(_configuration.ComponentAttributes.Attributes)
        attributes.AddRange(_componentAttributeNames.Select(Function(name) New RENLEZA.Data.ComponentAttribute(name, tm.GetString("Component"))))
        Return attributes.Distinct().ToList()
    End Function

    Private Sub PrintSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Must come before LoadConfiguration, whose ShowConfiguration call reads the collected
        ' names.
        ReadAttributeNames()
        For Each family As FontFamily In FontFamily.Families
            cmbFontName.Items.Add(family.Name)
        Next
        ComboBoxExportLanguage.Items.Add(tm.GetString(DefaultValueExportLanguage))
        ComboBoxExportLanguage.SelectedIndex = 0
        ' Each grid gets its own table instance, so editing one grid never changes the other.
        gc_AddidionalData.DataSource = CreateLabelTable()
        gc_RegEx.DataSource = CreateLabelTable()
        ' Values loaded here replace the defaults that the constructor set.
        LoadConfiguration(ConfigurationFile)
        ' Translated last, so the grid columns that come with the data sources are included.
        Dim controlTranslator As New Lordalia.Presentation.Translation.ControlTranslator(tm)
        controlTranslator.TranslateControl(Me)
        ' Bar items are no controls, so the translator does not reach them.
        BarButtonItemOpenMPrintPro.Caption = tm.GetString(BarButtonItemOpenMPrintPro.Caption)
        BarButtonItemOpenProjectComplete.Caption = tm.GetString(BarButtonItemOpenProjectComplete.Caption)
    End Sub

    ''' <summary>
    ''' A table for the label grids: a text and how often it is printed (1 for a new row).
    ''' </summary>
    Private Shared Function CreateLabelTable() As DataTable
        ' Its two columns match what LoadLabelTable and SaveLabelTable read and write.
        Dim table As New DataTable()
        table.Columns.Add(COLTEXT, GetType(String))
        ' The DefaultValue makes a row added in the grid start with count 1.
        table.Columns.Add(COLCOUNT, GetType(Integer)).DefaultValue = 1
        Return table
    End Function

    ''' <summary>
    ''' The controls whose values the configuration keeps under their names.
    ''' </summary>
    Private Function SettingControls() As Control()
        ' Each control's Name is its INI key, so renaming a control loses its stored value from
        ' existing files. Both unit buttons and all terminal and alignment buttons are stored,
        ' each as True or False.
        Return {chkCables, chkPrintTerminals, chkMountingRails, chkCableDucts, chkConnectors, chkDevices, chkBlocks, chkTubes, chkHoses,
                rbTerminalName, rbTerminalNameNumber, rbTerminalNumber, TextBoxLocation, TextBoxAssignment, TextBoxBMK, txtFilterAttribute,
                rbPrintObjectsWithoutFilterAttributeYes, rbPrintObjectsWithoutFilterAttributeNo, chkOpenedSheetsOnly, chkShortenPrefixes,
                chkSuppressDuplicateLabels, rbmm, rbinch, txtUpperSpace, txtLowerSpace, txtLeftSpace, txtRightSpace, txtWidth, txtHeight,
                txt_hori_distance, txt_vert_distance, NumericUpDownLine, NumericUpDownColumn, cmbFontName, txtFontSize, chkBold,
                rbAlignLeft, rbAlignCenter, rbAlignRight, chkMultiLines, chkFitText, chkAskForPrinter, chkRegEx, NumericUpDownMultiply,
                ButtonEditPrintFileDefaultExportPath}
    End Function

    ''' <summary>
    ''' Reads the configuration file and shows it: the form's own settings, the chosen print texts,
    ''' the label grids and the sections of _configuration.
    ''' </summary>
    Private Sub LoadConfiguration(fileName As String)
        For Each control In SettingControls()
            ' A missing key yields Nothing, and the control keeps its current value.
            Dim value = IniFile.GetValue(fileName, SETTINGSSECTION, control.Name, Nothing)
            If value Is Nothing Then Continue For
            If TypeOf control Is CheckBox Then
                DirectCast(control, CheckBox).Checked = CBool(value)
            ElseIf TypeOf control Is RadioButton Then
                ' Only True is applied. Checking a radio button unchecks its siblings, so the pair
                ' rbmm False with rbinch True ends with inch checked, and no False value can leave
                ' a group with nothing checked.
                If CBool(value) Then DirectCast(control, RadioButton).Checked = True
            ElseIf TypeOf control Is NumericUpDown Then
                ' A stored number outside the control's Minimum to Maximum range makes this
                ' assignment throw.
                DirectCast(control, NumericUpDown).Value = CDec(value)
            Else
                control.Text = value
            End If
        Next

        lcbPrintTextList.Items.Clear()
        ' Entries look like "Kind#Name=1". The part after '=' decides the check mark:
        ' "DeviceAttribute#Colour=0" gives an unchecked device attribute Colour, and an entry with
        ' no '=' comes back checked.
        For Each entry As String In IniFile.GetSection(fileName, "PrintTexts")
            Dim parts = entry.Split("="c)
            lcbPrintTextList.Items.Add(GetPropertyFromConfigurationString(parts(0)), parts.Length < 2 OrElse parts(1) <> "0")
        Next
        ' Tables are filled in place, so the grids keep their DataSource objects.
        LoadLabelTable(fileName, "AdditionalLabels", CType(gc_AddidionalData.DataSource, DataTable))
        LoadLabelTable(fileName, "Patterns", CType(gc_RegEx.DataSource, DataTable))

        ' _configuration reads its own sections of the same file before the tabs that show them
        ' are filled.
        _configuration.Load(fileName)
        ShowConfiguration()
    End Sub

    ''' <summary>
    ''' Only the first '=' separates, so "3=A=B" gives the text "A=B" with count 3. Entries with no
    ''' '=', or with '=' at index 0, are skipped. A count that is not a whole number makes CInt
    ''' throw.
    ''' </summary>
    Private Shared Sub LoadLabelTable(fileName As String, section As String, table As DataTable)
        table.Rows.Clear()
        For Each entry As String In IniFile.GetSection(fileName, section)
            Dim separator = entry.IndexOf("="c)
            If separator > 0 Then table.Rows.Add(entry.Substring(separator + 1), CInt(entry.Substring(0, separator)))
        Next
    End Sub

    ''' <summary>
    ''' Makes the print text that ToConfigurationString wrote ("Kind#Name") again.
    ''' </summary>
    Private Shared Function GetPropertyFromConfigurationString(text As String) As RENLEZA.Data.BaseProperty
        ' parts(0) is the class name that ToConfigurationString wrote and parts(1) is the property
        ' or attribute name.
        Dim parts = text.Split("#"c)
        Select Case parts(0)
            Case GetType(RENLEZA.Data.ObjectProperty).Name
                ' The name must be a member of ObjectProperty.Properties, otherwise Enum.Parse
                ' throws.
                Return RENLEZA.Data.ObjectProperties.GetProperty(CType([Enum].Parse(GetType(RENLEZA.Data.ObjectProperty.Properties), parts(1)), RENLEZA.Data.ObjectProperty.Properties))
            Case GetType(RENLEZA.Data.DeviceAttribute).Name
                Return New RENLEZA.Data.DeviceAttribute(parts(1), tm.GetString("Device"))
            Case GetType(RENLEZA.Data.ComponentAttribute).Name
                Return New RENLEZA.Data.ComponentAttribute(parts(1), tm.GetString("Component"))
            Case Else
                ' Any kind not matched above, ProjectAttribute included, is rebuilt as a project
                ' attribute.
                Return New RENLEZA.Data.ProjectAttribute(parts(1), tm.GetString("Project"))
        End Select
    End Function

    ''' <summary>
    ''' Shows the sections of _configuration on the M-Print PRO and PROJECT complete tabs.
    ''' </summary>
    Private Sub ShowConfiguration()
        With _configuration.MPrintPro
            TextBoxCsvDelimiter.Text = .CsvDelimiter
            TextBoxDefaultExportPath.Text = .DefaultExportPath
            TextBoxMPrintStartParameter.Text = .MPrintProImportScript
            TextBoxLocalMPrintProInstallationPath.Text = .LocalMPrintProInstallationPath
            TextBoxExportMPrintProInstallationPath.Text = .ExportMPrintProInstallationPath
            CheckEditDirectPrint.Checked = .DoDirectPrint
            TextBoxDeviceDefaultMarker.Text = .DeviceDefaultMarker
            TextBoxBlockDefaultMarker.Text = .BlockDefaultMarker
            TextBoxConnectorDefaultMarker.Text = .ConnectorDefaultMarker
            TextBoxMountingRailDefaultMarker.Text = .MountingRailDefaultMarker
            TextBoxCableDefaultMarker.Text = .CableDefaultMarker
            TextBoxTubeDefaultMarker.Text = .TubeDefaultMarker
            TextBoxCableDuctDefaultMarker.Text = .CableDuctDefaultMarker
            TextBoxHoseDefaultMarker.Text = .HoseDefaultMarker
            TextBoxTerminalDefaultMarker.Text = .TerminalDefaultMarker

            ' Rebuilt from the current attribute names, so the combo box reflects the names
            ' gathered on Load.
            _mPrintProMarkerAttributes.Clear()
            _mPrintProMarkerAttributes.AddRange(GetDeviceAndComponentAttributes())
            ' A configured marker type attribute that the project and databases no longer supply
            ' is added anyway, so it can still be selected and is saved back unchanged.
            If .MarkerTypeAttribute IsNot Nothing AndAlso Not _mPrintProMarkerAttributes.Contains(.MarkerTypeAttribute) Then
                _mPrintProMarkerAttributes.Add(.MarkerTypeAttribute)
            End If
            ComboBoxMPrintMarkerTypeAttributeNames.Items.Clear()
            ComboBoxMPrintMarkerTypeAttributeNames.Items.AddRange(_mPrintProMarkerAttributes.ToArray())
            ' Set after the items are filled. When MarkerTypeAttribute is Nothing, no item is
            ' selected.
            ComboBoxMPrintMarkerTypeAttributeNames.SelectedItem = .MarkerTypeAttribute
        End With

        With _configuration.ProjectComplete
            ButtonEditLocalExportPath.Text = .LocalExportPath
            ButtonEditLocalImportConfigurationPath.Text = .LocalImportConfigurationPath
            ButtonEditLocalInstallationPath.Text = .LocalInstallationPath
            ' The BindingList gives the grid add and remove notifications. TakeConfiguration reads
            ' the rows back through DataSource.
            GridControlExportConfigurations.DataSource = New BindingList(Of ProjectCompleteExportConfiguration)(.ExportConfigurations)
            RepositoryItemComboBoxImportConfiguration.Items.Clear()
            ' Only the file names are offered, without their folder. A missing folder leaves the
            ' list empty, and the list is not refilled when the path text changes.
            If IO.Directory.Exists(.LocalImportConfigurationPath) Then
                RepositoryItemComboBoxImportConfiguration.Items.AddRange(IO.Directory.GetFiles(.LocalImportConfigurationPath).Select(Function(file) IO.Path.GetFileName(file)).ToArray())
            End If
        End With
    End Sub

    ''' <summary>
    ''' Takes the values shown on the M-Print PRO and PROJECT complete tabs into _configuration.
    ''' </summary>
    Private Sub TakeConfiguration()
        ' Every field that ShowConfiguration fills is read back here, so a field added to one
        ' method needs its match in the other.
        With _configuration.MPrintPro
            .CsvDelimiter = TextBoxCsvDelimiter.Text
            .DefaultExportPath = TextBoxDefaultExportPath.Text
            .MPrintProImportScript = TextBoxMPrintStartParameter.Text
            .LocalMPrintProInstallationPath = TextBoxLocalMPrintProInstallationPath.Text
            .ExportMPrintProInstallationPath = TextBoxExportMPrintProInstallationPath.Text
            .DoDirectPrint = CheckEditDirectPrint.Checked
            .DeviceDefaultMarker = TextBoxDeviceDefaultMarker.Text
            .BlockDefaultMarker = TextBoxBlockDefaultMarker.Text
            .ConnectorDefaultMarker = TextBoxConnectorDefaultMarker.Text
            .MountingRailDefaultMarker = TextBoxMountingRailDefaultMarker.Text
            .CableDefaultMarker = TextBoxCableDefaultMarker.Text
            .TubeDefaultMarker = TextBoxTubeDefaultMarker.Text
            .CableDuctDefaultMarker = TextBoxCableDuctDefaultMarker.Text
            .HoseDefaultMarker = TextBoxHoseDefaultMarker.Text
            .TerminalDefaultMarker = TextBoxTerminalDefaultMarker.Text
            ' With no item selected, this sets MarkerTypeAttribute to Nothing.
            .MarkerTypeAttribute = CType(ComboBoxMPrintMarkerTypeAttributeNames.SelectedItem, RENLEZA.Data.BaseAttribute)
        End With
        With _configuration.ProjectComplete
            .LocalExportPath = ButtonEditLocalExportPath.Text
            .LocalImportConfigurationPath = ButtonEditLocalImportConfigurationPath.Text
            .LocalInstallationPath = ButtonEditLocalInstallationPath.Text
            ' ToList takes a snapshot of the grid rows at save time.
            .ExportConfigurations = CType(GridControlExportConfigurations.DataSource, IEnumerable(Of ProjectCompleteExportConfiguration)).ToList()
        End With
    End Sub

    ''' <summary>
    ''' Writes everything the form shows into the configuration file.
    ''' </summary>
    Private Sub SaveConfiguration(fileName As String)
        ' Commits the edit still open in each grid's focused row. Without it, a value being typed
        ' would be missing from the saved tables and export configurations.
        GridViewAddData.UpdateCurrentRow()
        GridViewRep.UpdateCurrentRow()
        GridViewExportConfigurations.UpdateCurrentRow()
        For Each control In SettingControls()
            Dim value As String
            If TypeOf control Is CheckBox Then
                ' CStr of a Boolean gives "True" or "False", which CBool in LoadConfiguration
                ' reads back.
                value = CStr(DirectCast(control, CheckBox).Checked)
            ElseIf TypeOf control Is RadioButton Then
                value = CStr(DirectCast(control, RadioButton).Checked)
            ElseIf TypeOf control Is NumericUpDown Then
                value = CStr(DirectCast(control, NumericUpDown).Value)
            Else
                value = control.Text
            End If
            IniFile.WriteValue(fileName, SETTINGSSECTION, control.Name, value)
        Next

        ' The section is deleted first, so texts removed from the list leave no entries behind.
        ' List order is kept, and each entry ends in =1 or =0 by its check mark.
        IniFile.DeleteSection(fileName, "PrintTexts")
        IniFile.WriteSection(fileName, "PrintTexts", lcbPrintTextList.Items.Cast(Of RENLEZA.Data.BaseProperty).Select(
                             Function(item) $"{item.ToConfigurationString()}={If(lcbPrintTextList.CheckedItems.Contains(item), 1, 0)}").ToArray())
        ' For label tables, a grid row with text "Label" and count 2 is written as "2=Label".
        SaveLabelTable(fileName, "AdditionalLabels", CType(gc_AddidionalData.DataSource, DataTable))
        SaveLabelTable(fileName, "Patterns", CType(gc_RegEx.DataSource, DataTable))

        ' _configuration must take the shown values before it saves, otherwise it would write what
        ' was loaded.
        TakeConfiguration()
        _configuration.Save(fileName)
    End Sub

    Private Shared Sub SaveLabelTable(fileName As String, section As String, table As DataTable)
        ' Deleted rows are skipped because reading them throws, and rows with an empty text are
        ' skipped too. A row whose count was cleared writes "=Text", which LoadLabelTable drops
        ' because its separator is at index 0.
        IniFile.DeleteSection(fileName, section)
        IniFile.WriteSection(fileName, section, table.Rows.Cast(Of DataRow) _
                             .Where(Function(row) row.RowState <> DataRowState.Deleted AndAlso Not IsDBNull(row(COLTEXT))) _
                             .Select(Function(row) $"{row(COLCOUNT)}={row(COLTEXT)}").ToArray())
    End Sub

    ''' <summary>
    ''' Keeps the settings used for this output in the configuration file, so the next start
    ''' shows them.
    ''' </summary>
    Private Sub SetLastActiveConfig()
        ' Writes to ConfigurationFile, the file Load reads, and not to any file chosen through the
        ' menu.
        SaveConfiguration(ConfigurationFile)
    End Sub

    Private Sub rbUnit_CheckedChanged(sender As Object, e As EventArgs) Handles rbmm.CheckedChanged, rbinch.CheckedChanged
        ' The button being unchecked also raises the event and is ignored. Tag must hold an
        ' integer that CInt accepts, 4 or 6.
        If DirectCast(sender, RadioButton).Checked Then _measureUnit = CType(CInt(DirectCast(sender, RadioButton).Tag), GraphicsUnit)
    End Sub

    Private Sub rbTerminal_CheckedChanged(sender As Object, e As EventArgs) Handles rbTerminalName.CheckedChanged, rbTerminalNameNumber.CheckedChanged, rbTerminalNumber.CheckedChanged
        ' All three buttons are checked here, so the result is the same whichever event of a
        ' switch arrives last. If none is checked, the previous value stays.
        If rbTerminalName.Checked Then
            _klemmenOptions = "klemmenOptions=1"
        ElseIf rbTerminalNameNumber.Checked Then
            _klemmenOptions = "klemmenOptions=2"
        ElseIf rbTerminalNumber.Checked Then
            _klemmenOptions = "klemmenOptions=3"
        End If
    End Sub

    Private Sub chkAskForPrinter_CheckedChanged(sender As Object, e As EventArgs) Handles chkAskForPrinter.CheckedChanged
        AskForPrinter = chkAskForPrinter.Checked
    End Sub

    ''' <summary>
    ''' Lets the user choose the print texts among the object properties and the configured
    ''' attributes; OK shows the chosen ones, in their order and checked, in lcbPrintTextList.
    ''' </summary>
    Private Sub ButtonEditPrintProperties_Click(sender As Object, e As EventArgs) Handles ButtonEditPrintProperties.Click
        ' The current list, in order, is the dialog's starting selection. Items already chosen are
        ' removed from the available ones using each item's equality.
        Dim selected = lcbPrintTextList.Items.Cast(Of RENLEZA.Data.BaseProperty).ToList()
        Dim available = GetAvailableProperties().Where(Function(item) Not selected.Contains(item)).ToList()
        Dim viewModel As New ViewModels.PropertyConfigurationViewModel(available, selected)
        Using dialog As New PropertyConfigurationDialog(tm, viewModel)
            ' Cancel returns before the list is touched. The Using block disposes the dialog, but
            ' the view model stays readable afterwards.
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
        End Using
        lcbPrintTextList.Items.Clear()
        For Each item In viewModel.SelectedProperties
            ' Every chosen item comes back checked, so earlier check marks are lost after OK.
            lcbPrintTextList.Items.Add(item, True)
        Next
    End Sub

    ''' <summary>
    ''' The object properties, the configured project attributes and the device and component
    ''' attributes.
    ''' </summary>
    Private Function GetAvailableProperties() As List(Of RENLEZA.Data.BaseProperty)
        ' The object properties come first, then the configured project attributes, then the
        ' deduplicated device and component attributes.
        Dim properties As New List(Of RENLEZA.Data.BaseProperty)(RENLEZA.Data.ObjectProperties.Properties)
        properties.AddRange(_configuration.ProjectAttributes.Attributes)
        properties.AddRange(GetDeviceAndComponentAttributes())
        Return properties
    End Function

    Private Sub MenuItemLoadConfig_Click(sender As Object, e As EventArgs) Handles MenuItemLoadConfig.Click
        Using dialog As New OpenFileDialog With {.Filter = "INI (*.ini)|*.ini|*.*|*.*"}
            ' Loading a chosen file does not change ConfigurationFile, so SetLastActiveConfig
            ' later writes these values to the default file.
            If dialog.ShowDialog(Me) = DialogResult.OK Then LoadConfiguration(dialog.FileName)
        End Using
    End Sub

    Private Sub MenuItemSaveConfig_Click(sender As Object, e As EventArgs) Handles MenuItemSaveConfig.Click
        Using dialog As New SaveFileDialog With {.Filter = "INI (*.ini)|*.ini|*.*|*.*"}
            ' Writes the full set of settings to the chosen file, the same way SetLastActiveConfig
            ' writes the default one.
            If dialog.ShowDialog(Me) = DialogResult.OK Then SaveConfiguration(dialog.FileName)
        End Using
    End Sub

    Private Sub MenuItemExit_Click(sender As Object, e As EventArgs) Handles MenuItemExit.Click
        ' Closes without saving; unsaved changes are lost.
        Close()
    End Sub

End Class
