Partial Class SimSelEtpErgDlg
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstEtp As System.Windows.Forms.ListBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnESC As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SimSelEtpErgDlg))
        Me.lstEtp = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnESC = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstEtp
        '
        Me.lstEtp.BackColor = System.Drawing.SystemColors.Info
        Me.lstEtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lstEtp.HorizontalScrollbar = True
        Me.lstEtp.ItemHeight = 16
        Me.lstEtp.Location = New System.Drawing.Point(176, 16)
        Me.lstEtp.Name = "lstEtp"
        Me.lstEtp.Size = New System.Drawing.Size(104, 180)
        Me.lstEtp.TabIndex = 26
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 16)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "vorhandene Ergebnisse:: "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOK.Location = New System.Drawing.Point(296, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 28
        Me.btnOK.Text = "OK"
        '
        'btnESC
        '
        Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnESC.Location = New System.Drawing.Point(296, 56)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.Size = New System.Drawing.Size(80, 23)
        Me.btnESC.TabIndex = 29
        Me.btnESC.Text = "Abbrechen"
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(296, 96)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 23)
        Me.btnHelp.TabIndex = 66
        Me.btnHelp.Text = "Hilfe"
        '
        'SimSelEtpErgDlg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 206)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnESC)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstEtp)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SimSelEtpErgDlg"
        Me.Text = "Auswahl Etappe für Anzeige Ergebnis"
        Me.ResumeLayout(False)

    End Sub
End Class
