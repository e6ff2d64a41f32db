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


    ''' <summary>
    ''' WithEvents is required for the Handles clauses that attach event handlers. Assigning a
    ''' new control to one of these fields moves the handlers to the new instance and detaches
    ''' them from the old one. The fields are Friend, so other code in the assembly can reach
    ''' the controls.
    ''' </summary>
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
    ''' <summary>
    ''' The field name is used as it stands. Renaming it also requires updating every Handles
    ''' clause and designer reference that uses it.
    ''' </summary>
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
    ''' This is a public field, not a property. Any caller can set it directly, and no change
    ''' notification is raised when it changes.
    ''' </summary>
    Public AskForPrinter As Boolean
    ''' <summary>
    ''' This fixed text is compared and shown as an ordinary string. Editing it changes every
    ''' place that tests for this exact value.
    ''' </summary>
    Private Const DefaultValueExportLanguage As String = "<selected project languages>"

    ''' <summary>
    ''' The name is qualified because the namespace and the type are both called Configuration.
    ''' ReadOnly fixes only the reference, which can be assigned only in a constructor or
    ''' initializer; the object it points to can still change.
    ''' </summary>
    Private ReadOnly _configuration As Configuration.Configuration
    ''' <summary>
    ''' ReadOnly keeps the list reference fixed, but items can still be added or removed.
    ''' </summary>
    Private ReadOnly _mPrintProMarkerAttributes As List(Of RENLEZA.Data.BaseAttribute)

    ''' <summary>
    ''' Hashtable is non-generic and unordered, so its entries come back as Object and iteration
    ''' order is not fixed. Add throws on a duplicate key, and a lookup of an absent key returns
    ''' Nothing.
    ''' </summary>
    Private ReadOnly _lstPatsIgnore As Hashtable
    ''' <summary>
    ''' This field is not ReadOnly, so the unit can change while the form is open. The same
    ''' number means a different length under each unit: a width of 2 read as Inch is 50.8 read
    ''' as Millimeter, because 1 inch = 25.4 mm.
    ''' </summary>
    Private _intMeasure As GraphicsUnit

    ''' <summary>
    ''' SortedList is non-generic, so keys and values come back as Object and need a cast. It
    ''' keeps entries ordered by key. Add throws on a duplicate key, while assigning through the
    ''' indexer replaces the existing entry.
    ''' </summary>
    Private ReadOnly _assignments As SortedList


    ''' <summary>
    ''' The leading character is part of each value, so "=&lt;&gt;" and "+&lt;&gt;" differ only
    ''' in it. Any code that compares text against these constants must match the whole string,
    ''' that character included.
    ''' </summary>
    Private Const EMPTYASSIGNMENT As String = "=<>"
    Private Const EMPTYLOCATION As String = "+<>"
    ''' <summary>
    ''' These column names are plain strings, and nothing ties them to a grid or table at
    ''' compile time. A rename has to be made everywhere the same name is used, including
    ''' COLCOUNT's "Anzahl".
    ''' </summary>
    Private Const COLTEXT As String = "Text"
    Private Const COLCOUNT As String = "Anzahl"

    ''' <summary>
    ''' ReadOnly means the timer object is set once during construction and never replaced
    ''' afterwards.
    ''' </summary>
    Private ReadOnly _t1 As Timer
    ''' <summary>
    ''' Unlike the fields above, this one can be reassigned at any time and stays Nothing until
    ''' it is set.
    ''' </summary>
    Private _trigger As ScriptControl

    ''' <summary>
    ''' String fields start as Nothing, not as an empty string. Code reading them before
    ''' assignment must handle Nothing.
    ''' </summary>
    Private _klemmenOptions As String
    Private _filterAttributeName As String
    ''' <summary>
    ''' An Integer field starts at 0 until assigned, so 0 cannot be told apart from "never set".
    ''' </summary>
    Private _defaultFilterAttributeValue As Integer

End Class
