Partial Class FahrerLstgDialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TJahre As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnUpd As System.Windows.Forms.Button
    Friend WithEvents btnESC As System.Windows.Forms.Button

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FahrerLstgDialog))
        Me.TJahre = New System.Windows.Forms.DataGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnUpd = New System.Windows.Forms.Button
        Me.btnESC = New System.Windows.Forms.Button
        CType(Me.TJahre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'TJahre
        Me.TJahre.BackColor = System.Drawing.Color.LightYellow
        Me.TJahre.BackgroundColor = System.Drawing.Color.LightYellow
        Me.TJahre.CaptionVisible = False
        Me.TJahre.DataMember = ""
        Me.TJahre.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.TJahre.Location = New System.Drawing.Point(16, 32)
        Me.TJahre.Name = "TJahre"
        Me.TJahre.ReadOnly = True
        Me.TJahre.RowHeadersVisible = False
        Me.TJahre.RowHeaderWidth = 0
        Me.TJahre.Size = New System.Drawing.Size(144, 144)
        Me.TJahre.TabIndex = 71
        'Label1
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "Tour-Jahr wählen"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'btnHelp
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(192, 192)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(112, 23)
        Me.btnHelp.TabIndex = 82
        Me.btnHelp.Text = "Hilfe ..."
        'btnUpd
        Me.btnUpd.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnUpd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnUpd.Location = New System.Drawing.Point(176, 96)
        Me.btnUpd.Name = "btnUpd"
        Me.btnUpd.Size = New System.Drawing.Size(144, 23)
        Me.btnUpd.TabIndex = 81
        Me.btnUpd.Text = "Leistung aktualisieren"
        'btnESC
        Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnESC.Location = New System.Drawing.Point(32, 192)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.Size = New System.Drawing.Size(112, 23)
        Me.btnESC.TabIndex = 80
        Me.btnESC.Text = "Abbrechen"
        'FahrerLstgDialog
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 230)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnUpd)
        Me.Controls.Add(Me.btnESC)
        Me.Controls.Add(Me.TJahre)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FahrerLstgDialog"
        Me.Text = "Leistung aller Fahrer aktualieren"
        CType(Me.TJahre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
