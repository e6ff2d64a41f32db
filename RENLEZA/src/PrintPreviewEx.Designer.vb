Partial Class PrintPreviewEx

    ''' <summary>
    ''' Die Designer-Unterstützung ist nicht möglich - Aktualisieren Sie Ihren Code manuell.
    ''' </summary>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintPreviewEx))
        Me.SuspendLayout()
        '
        'PrintPreviewEx
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "MainFormLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Font = Nothing
        Me.Icon = Nothing
        Me.Name = "PrintPreviewEx"
        Me.ResumeLayout(False)

    End Sub

End Class
