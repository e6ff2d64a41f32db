<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertyConfigurationDialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertyConfigurationDialog))
        Me.ButtonSelectAttribute = New System.Windows.Forms.Button()
        Me.ButtonUnselectAttribute = New System.Windows.Forms.Button()
        Me.ButtonMoveAttributeUp = New System.Windows.Forms.Button()
        Me.ButtonMoveAttributeDown = New System.Windows.Forms.Button()
        Me.ListBoxAvailableProperties = New DevExpress.XtraEditors.ListBoxControl()
        Me.ListBoxSelectedProperties = New DevExpress.XtraEditors.ListBoxControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelSelectedProperties = New DevExpress.XtraEditors.LabelControl()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelAvailableProperties = New DevExpress.XtraEditors.LabelControl()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.ListBoxAvailableProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ListBoxSelectedProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonSelectAttribute
        '
        Me.ButtonSelectAttribute.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ButtonSelectAttribute.Image = CType(resources.GetObject("ButtonSelectAttribute.Image"), System.Drawing.Image)
        Me.ButtonSelectAttribute.Location = New System.Drawing.Point(3, 174)
        Me.ButtonSelectAttribute.Name = "ButtonSelectAttribute"
        Me.ButtonSelectAttribute.Size = New System.Drawing.Size(38, 23)
        Me.ButtonSelectAttribute.TabIndex = 3
        Me.ButtonSelectAttribute.UseVisualStyleBackColor = True
        '
        'ButtonUnselectAttribute
        '
        Me.ButtonUnselectAttribute.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonUnselectAttribute.Image = CType(resources.GetObject("ButtonUnselectAttribute.Image"), System.Drawing.Image)
        Me.ButtonUnselectAttribute.Location = New System.Drawing.Point(3, 203)
        Me.ButtonUnselectAttribute.Name = "ButtonUnselectAttribute"
        Me.ButtonUnselectAttribute.Size = New System.Drawing.Size(38, 23)
        Me.ButtonUnselectAttribute.TabIndex = 4
        Me.ButtonUnselectAttribute.UseVisualStyleBackColor = True
        '
        'ButtonMoveAttributeUp
        '
        Me.ButtonMoveAttributeUp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ButtonMoveAttributeUp.Image = CType(resources.GetObject("ButtonMoveAttributeUp.Image"), System.Drawing.Image)
        Me.ButtonMoveAttributeUp.Location = New System.Drawing.Point(7, 159)
        Me.ButtonMoveAttributeUp.Name = "ButtonMoveAttributeUp"
        Me.ButtonMoveAttributeUp.Size = New System.Drawing.Size(23, 38)
        Me.ButtonMoveAttributeUp.TabIndex = 6
        Me.ButtonMoveAttributeUp.UseVisualStyleBackColor = True
        '
        'ButtonMoveAttributeDown
        '
        Me.ButtonMoveAttributeDown.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonMoveAttributeDown.Image = CType(resources.GetObject("ButtonMoveAttributeDown.Image"), System.Drawing.Image)
        Me.ButtonMoveAttributeDown.Location = New System.Drawing.Point(7, 203)
        Me.ButtonMoveAttributeDown.Name = "ButtonMoveAttributeDown"
        Me.ButtonMoveAttributeDown.Size = New System.Drawing.Size(23, 38)
        Me.ButtonMoveAttributeDown.TabIndex = 7
        Me.ButtonMoveAttributeDown.UseVisualStyleBackColor = True
        '
        'ListBoxAvailableProperties
        '
        Me.ListBoxAvailableProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListBoxAvailableProperties.Location = New System.Drawing.Point(3, 23)
        Me.ListBoxAvailableProperties.Name = "ListBoxAvailableProperties"
        Me.ListBoxAvailableProperties.Size = New System.Drawing.Size(293, 375)
        Me.ListBoxAvailableProperties.TabIndex = 2
        '
        'ListBoxSelectedProperties
        '
        Me.ListBoxSelectedProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListBoxSelectedProperties.Location = New System.Drawing.Point(3, 23)
        Me.ListBoxSelectedProperties.Name = "ListBoxSelectedProperties"
        Me.ListBoxSelectedProperties.Size = New System.Drawing.Size(293, 375)
        Me.ListBoxSelectedProperties.TabIndex = 5
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(15, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 413.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(709, 413)
        Me.TableLayoutPanel1.TabIndex = 1079
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel4, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel5, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel6, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(703, 407)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.ButtonMoveAttributeDown, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.ButtonMoveAttributeUp, 0, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(663, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(37, 401)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.ButtonSelectAttribute, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.ButtonUnselectAttribute, 0, 1)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(308, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(44, 401)
        Me.TableLayoutPanel4.TabIndex = 1
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.LabelSelectedProperties, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.ListBoxSelectedProperties, 0, 1)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(358, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(299, 401)
        Me.TableLayoutPanel5.TabIndex = 1078
        '
        'LabelSelectedProperties
        '
        Me.LabelSelectedProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LabelSelectedProperties.Location = New System.Drawing.Point(3, 3)
        Me.LabelSelectedProperties.Name = "LabelSelectedProperties"
        Me.LabelSelectedProperties.Size = New System.Drawing.Size(93, 13)
        Me.LabelSelectedProperties.TabIndex = 118
        Me.LabelSelectedProperties.Text = "Selected properties"
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel6.ColumnCount = 1
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.LabelAvailableProperties, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.ListBoxAvailableProperties, 0, 1)
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 2
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(299, 401)
        Me.TableLayoutPanel6.TabIndex = 1079
        '
        'LabelAvailableProperties
        '
        Me.LabelAvailableProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LabelAvailableProperties.Location = New System.Drawing.Point(3, 3)
        Me.LabelAvailableProperties.Name = "LabelAvailableProperties"
        Me.LabelAvailableProperties.Size = New System.Drawing.Size(95, 13)
        Me.LabelAvailableProperties.TabIndex = 117
        Me.LabelAvailableProperties.Text = "Available properties"
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Location = New System.Drawing.Point(568, 431)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 1080
        Me.ButtonOk.Text = "OK"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(649, 431)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 1081
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'PropertyConfigurationDialog
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(736, 466)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PropertyConfigurationDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Property Configuration"
        CType(Me.ListBoxAvailableProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ListBoxSelectedProperties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonSelectAttribute As Button
    Friend WithEvents ButtonUnselectAttribute As Button
    Friend WithEvents ButtonMoveAttributeUp As Button
    Friend WithEvents ButtonMoveAttributeDown As Button
    Friend WithEvents ListBoxAvailableProperties As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents ListBoxSelectedProperties As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents LabelSelectedProperties As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TableLayoutPanel6 As TableLayoutPanel
    Friend WithEvents LabelAvailableProperties As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ButtonOk As Button
    Friend WithEvents ButtonCancel As Button
End Class
