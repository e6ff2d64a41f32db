' Walks a Windows Forms control tree and replaces user-visible strings with whatever
' ITranslator.GetString returns for them. TranslateControl is the entry point. It recurses into
' child controls first, then translates the control's own Text. It then hands the control to a
' private helper chosen by comparing the runtime type's full name as a string. Most helpers take
' Object, so members such as Buttons, Items, Columns or Properties are resolved at run time by
' late binding, and DevExpress types appear only as name strings. The other public methods are
' separate entry points that callers use for context menus, menu strips and tree-list cell values.
Imports Lordalia.Interfaces.Presentation
Imports System.Windows.Forms
Namespace Translation
	Public Class ControlTranslator
		Implements IControlTranslator
		''' <summary>
		''' Set once in the constructor. Every GetString call in this class goes through this
		''' instance.
		''' </summary>
		Private ReadOnly _translator As ITranslator
		Public Sub New(ByVal translator As ITranslator)
			_translator = translator
		End Sub
		Public ReadOnly Property Translator As ITranslator Implements IControlTranslator.Translator
			Get
				Return _translator
			End Get
		End Property
		Public Sub TranslateControl(ByVal control As Control) Implements IControlTranslator.TranslateControl
			' Depth-first, post-order: a whole subtree is done in one call, and nested children
			' are translated before their container's own Text.
			For Each childControl As Control In control.Controls
				'---- Allttranslate the childcontrols (recursive method calls)
				TranslateControl(childControl)
			Next

			' GetType().ToString gives the full type name, so this test and every later string
			' test matches only that exact type, not subclasses. These three types keep their Text
			' but still go through the checks below.
			If control.GetType().ToString <> "DevExpress.XtraEditors.ButtonEdit" _
				AndAlso control.GetType().ToString <> "DevExpress.XtraEditors.TextBoxMaskBox" _
				AndAlso control.GetType().ToString <> "DevExpress.XtraEditors.PictureEdit" Then
				' Null or empty texts are skipped, so GetString is never asked for them.
				If control.Text IsNot Nothing AndAlso control.Text <> "" Then
					' translate labels, groups and buttons 
					control.Text = Translator.GetString(control.Text)
				End If
			End If

			'--------- Translate MainMenu items
			If TypeOf control Is Form AndAlso control.FindForm().Menu IsNot Nothing Then
				' FindForm on a Form returns the form itself, so this translates the form's own
				' legacy MainMenu tree.
				TranslateMenuItemCollection(control.FindForm().Menu.MenuItems)
			End If
			'else for .net framework 1.1
			If control.GetType().ToString = "System.Windows.Forms.ToolBar" Then
				' ToolBar.Buttons and ToolStrip.Items share TranslateToolbarButtons, which only
				' reads Text, ToolTipText and the type name, members both item kinds have.
				Dim toolbar As Object = control
				TranslateToolbarButtons(toolbar.Buttons)
			End If
			'----------------------------------------------------------
			'------- Translate ToolBar .NETFramework 2.0 (ToolStrip)
			If control.GetType().ToString = "System.Windows.Forms.ToolStrip" Then
				' Because the match is exact, MenuStrip, StatusStrip and other ToolStrip
				' subclasses are not handled here.
				Dim toolStrip As Object = control
				TranslateToolbarButtons(toolStrip.Items)
			End If
			'Za devexpress radiogroup
			If control.GetType().ToString = "DevExpress.XtraEditors.RadioGroup" Then
				TranslateRadioGroup(control)
			End If

			If control.GetType().ToString = "DevExpress.XtraTreeList.TreeList" Then
				TranslateDevExpressTreeList(control)
			End If
			'---------- Added for buttons with tooltips (DevExpress)
			If control.GetType().ToString = "DevExpress.XtraEditors.SimpleButton" _
				OrElse control.GetType().ToString = "DevExpress.XtraEditors.CheckEdit" Then
				Dim button As Object = control
				' ToolTip is read late-bound and is only sent for translation when it is not
				' empty.
				If button.ToolTip <> String.Empty Then
					button.ToolTip = Translator.GetString(button.ToolTip)
				End If
			End If
			'------------------------------------------------------------------------------------------
			'--------------------------------------------------------------------------------------------
			'------------------DevExpress
			If control.GetType().ToString = "DevExpress.XtraGrid.GridControl" Then
				' Grid column captions and lookup repository items are handled in
				' TranslateGridControl.
				TranslateGridControl(control)
			End If

			If control.GetType().ToString = "DevExpress.XtraEditors.ComboBoxEdit" Then
				TranslateComboBoxEdit(control)
			End If
			If control.GetType().ToString = "DevExpress.XtraEditors.LookUpEdit" Then
				TranslateLookUpEdit(control)
			End If

		End Sub
		Public Sub TranslateUnboundContexMenuStrip(ByVal contextMenuStrip As Object) Implements IControlTranslator.TranslateUnboundContexMenuStrip
			' Any other type is ignored. Only the top-level items are translated; their drop-downs
			' are not visited.
			If contextMenuStrip.GetType().ToString = "System.Windows.Forms.ContextMenuStrip" Then
				For Each menuItem As Object In contextMenuStrip.Items
					If menuItem.Text IsNot Nothing AndAlso menuItem.Text <> "" Then menuItem.Text = Translator.GetString(menuItem.Text)
				Next
			End If
		End Sub

		Public Sub TranslateMenuStrip(ByVal menuStrip As Object) Implements IControlTranslator.TranslateMenuStrip
			If menuStrip.GetType().ToString = "System.Windows.Forms.MenuStrip" Then
				' Each top-level item gets its own Text translated, and then its whole drop-down
				' tree via TranslateToolStripDropDownItemCollection.
				For Each item As Object In menuStrip.Items
					item.Text = Translator.GetString(item.Text)
					TranslateToolStripDropDownItemCollection(item)
				Next
			End If
		End Sub
		Public Sub TranslateTreeListNodeTexts(ByVal treelist As Object) Implements IControlTranslator.TranslateTreeListNodeTexts
			' An empty field name makes the overload below treat every column as a match.
			TranslateTreeListNodeTexts(treelist, "")
		End Sub
		Public Sub TranslateTreeListNodeTexts(ByVal treelist As Object, ByVal columnFieldName As String) Implements IControlTranslator.TranslateTreeListNodeTexts
			' Only nodes directly in treelist.Nodes are visited; the loop does not descend into
			' their children.
			For Each node As Object In treelist.Nodes
				For Each column As Object In treelist.Columns
					' With columnFieldName "Name", only a column whose FieldName is "Name" and
					' whose ReadOnly is False is translated. With "", every writable column is.
					If (columnFieldName = "" Or columnFieldName = column.FieldName) _
						AndAlso column.ReadOnly = False Then
						Dim columnIndex As Integer = column.AbsoluteIndex

						' Non-string cell values are left alone. SetValue writes the translated
						' text back into the node's data.
						If TypeOf node.GetValue(columnIndex) Is String Then
							node.SetValue(columnIndex, Translator.GetString(node.GetValue(columnIndex)))
						End If
					End If
				Next
			Next
		End Sub
		'---------------------------------------------------------------------------------------------
		'Translate of the MainMenu
		Private Sub TranslateMenuItemCollection(ByVal items As Menu.MenuItemCollection)
			'---- Recursive function
			For Each menuItem As MenuItem In items
				' Submenus are translated before the item's own Text, giving the same post-order
				' as TranslateControl.
				TranslateMenuItemCollection(menuItem.MenuItems)
				If menuItem.Text IsNot Nothing AndAlso menuItem.Text <> "" Then
					menuItem.Text = Translator.GetString(menuItem.Text)
				End If
			Next
		End Sub
		'----------------------------------------
		'----------------------- Translate toolbar  .NETframework 1.0 (toolbar items) '----------
		Private Sub TranslateToolbarButtons(ByVal buttons As Object)
			For Each toolbarbutton As Object In buttons
				If toolbarbutton.Text IsNot Nothing AndAlso toolbarbutton.Text <> "" Then
					toolbarbutton.Text = Translator.GetString(toolbarbutton.Text)
				End If
				If toolbarbutton.ToolTipText IsNot Nothing AndAlso toolbarbutton.ToolTipText <> "" Then
					toolbarbutton.ToolTipText = Translator.GetString(toolbarbutton.ToolTipText)
				End If
				' Only split and drop-down buttons have a DropDownItems tree; it is walked
				' recursively by TranslateToolStripMenuItem.
				If toolbarbutton.GetType().ToString = "System.Windows.Forms.ToolStripSplitButton" _
						OrElse toolbarbutton.GetType().ToString = "System.Windows.Forms.ToolStripDropDownButton" Then
					For Each item As Object In toolbarbutton.DropDownItems
						TranslateToolStripMenuItem(item)
					Next
				End If
			Next
		End Sub
		'---------------------------------------------------------------------------------------------
		Private Sub TranslateToolStripMenuItem(ByVal item As Object)
			' Text and ToolTipText are translated independently; an empty value in one does not
			' stop the other.
			If item.Text IsNot Nothing AndAlso item.Text <> "" Then
				item.Text = Translator.GetString(item.Text)
			End If
			If item.ToolTipText IsNot Nothing AndAlso item.ToolTipText <> "" Then
				item.ToolTipText = Translator.GetString(item.ToolTipText)
			End If
			'---- Recursive function
			If TypeOf item Is ToolStripDropDownItem Then
				' Only ToolStripDropDownItem exposes DropDownItems, so other items end the
				' recursion here.
				For Each dropDownItem As Object In item.DropDownItems
					TranslateToolStripMenuItem(dropDownItem)
				Next
			End If
		End Sub
		'--------------------------------------- 
		'---------------------------------------------------------------------------------------------
		Private Sub TranslateRadioGroup(ByVal radiogroup As Object)
			' Both the shown Description and, when it is a non-empty string, the stored Value of
			' each item are replaced. The group's values afterwards hold the translated strings.
			For Each radioGroupItem As Object In radiogroup.Properties.Items
				If radioGroupItem.Description IsNot Nothing AndAlso radioGroupItem.Description <> "" Then
					radioGroupItem.Description = Translator.GetString(radioGroupItem.Description)
				End If
				If TypeOf radioGroupItem.Value Is String Then
					If radioGroupItem.Value IsNot Nothing AndAlso radioGroupItem.Value <> "" Then
						radioGroupItem.Value = Translator.GetString(radioGroupItem.Value)
					End If
				End If
			Next
		End Sub
		Private Sub TranslateDevExpressTreeList(ByVal treelist As Object)
			' Column captions come first, then band captions. Empty captions are skipped.
			For Each column As Object In treelist.Columns
				If column.Caption IsNot Nothing AndAlso column.Caption <> "" Then
					column.Caption = Translator.GetString(column.Caption)
				End If
			Next
			For Each band As Object In treelist.Bands
				If band.Caption IsNot Nothing AndAlso band.Caption <> "" Then
					band.Caption = Translator.GetString(band.Caption)
				End If
			Next
		End Sub
		Private Sub TranslateTreeView(ByVal treeViewNodes As TreeNodeCollection)
			' Children are translated before their parent node, recursively down the whole
			' TreeNodeCollection.
			For Each tvNode As TreeNode In treeViewNodes
				TranslateTreeView(tvNode.Nodes)
				If tvNode.Text IsNot Nothing AndAlso tvNode.Text <> "" Then
					tvNode.Text = Translator.GetString(tvNode.Text)
				End If
			Next
		End Sub
		Private Sub TranslateListView(ByVal lView As ListView)
			With lView
				Dim hColumn As ColumnHeader
				Dim hIndex As Int32
				' Header texts are translated by index across all columns.
				For hIndex = 0 To .Columns.Count - 1
					hColumn = .Columns.Item(hIndex)
					hColumn.Text = Translator.GetString(hColumn.Text)
				Next
			End With
		End Sub
		Private Sub TranslateToolStripDropDownItemCollection(ByVal item As Object)
			' Items whose ToString equals that name are skipped. For every other item, each
			' drop-down child's subtree is translated before the child's own Text.
			If item.ToString() <> "System.Windows.Forms.ToolStripSeparator" Then
				For Each dropDownItem As Object In item.DropDownItems
					TranslateToolStripDropDownItemCollection(dropDownItem)
					dropDownItem.Text = Translator.GetString(dropDownItem.Text)
				Next
			End If
		End Sub


		Private Sub TranslateGridControl(ByVal gridcontrol As Object)
			' Columns of every view in Views are translated, not only one view.
			For Each View As Object In gridcontrol.Views
				For Each Column As Object In View.Columns
					If Column.Caption IsNot Nothing AndAlso Column.Caption <> "" Then
						Column.Caption = Translator.GetString(Column.Caption)
					End If
				Next
			Next
			For Each RepositoryItem As Object In gridcontrol.RepositoryItems
				' Repository items are matched by their ToString result; only lookup editors have
				' their dropdown column captions translated.
				If RepositoryItem.ToString = "DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit" Then
					TranslateRepositoryItemLookUpEdit(RepositoryItem)
				End If
			Next
		End Sub
		Private Sub TranslateRepositoryItemLookUpEdit(ByVal repositoryItemLookUpEdit As Object)
			For Each column As Object In repositoryItemLookUpEdit.Columns
				If column.Caption IsNot Nothing AndAlso column.Caption <> "" Then
					column.Caption = Translator.GetString(column.Caption)
				End If
			Next
		End Sub
		Private Sub TranslateComboBoxEdit(ByVal comboBoxEdit As Object)
			If comboBoxEdit.Properties.NullValuePrompt IsNot Nothing _
					AndAlso comboBoxEdit.Properties.NullValuePrompt <> "" Then
				' Only the prompt text shown while the editor is empty is translated; the items
				' list is not touched.
				comboBoxEdit.Properties.NullValuePrompt = Translator.GetString(comboBoxEdit.Properties.NullValuePrompt)
			End If
		End Sub
		Private Sub TranslateLookUpEdit(ByVal lookUpEdit As Object)
			Dim column As Object
			' Caption is translated for each dropdown column of the editor; empty captions stay as
			' they are.
			For Each column In lookUpEdit.Properties.Columns
				If column.Caption IsNot Nothing AndAlso column.Caption <> "" Then
					column.Caption = Translator.GetString(column.Caption)
				End If
			Next
		End Sub
	End Class
End Namespace
