Partial Class AuftragMessage
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AuftragText As System.Windows.Forms.TextBox
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnZurück As System.Windows.Forms.Button
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AuftragText = New System.Windows.Forms.TextBox()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.btnZurück = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Auftrag"
        '
        'AuftragText
        '
        Me.AuftragText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AuftragText.Location = New System.Drawing.Point(120, 16)
        Me.AuftragText.Multiline = True
        Me.AuftragText.Name = "AuftragText"
        Me.AuftragText.ReadOnly = True
        Me.AuftragText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.AuftragText.Size = New System.Drawing.Size(376, 120)
        Me.AuftragText.TabIndex = 3
        '
        'btnAccept
        '
        Me.btnAccept.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAccept.Location = New System.Drawing.Point(120, 152)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(180, 23)
        Me.btnAccept.TabIndex = 1
        Me.btnAccept.Text = "Annehmen (Pause)"
        '
        'btnZurück
        '
        Me.btnZurück.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.btnZurück.Location = New System.Drawing.Point(316, 152)
        Me.btnZurück.Name = "btnZurück"
        Me.btnZurück.Size = New System.Drawing.Size(180, 23)
        Me.btnZurück.TabIndex = 2
        Me.btnZurück.Text = "Zurückstellen"
        '
        'AuftragMessage
        '
        Me.AcceptButton = Me.btnAccept
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnZurück
        Me.ClientSize = New System.Drawing.Size(512, 188)
        Me.Controls.Add(Me.btnZurück)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.AuftragText)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AuftragMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auftrag an die Teamleitung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
