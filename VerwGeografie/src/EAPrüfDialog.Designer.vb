Partial Class EAPrüfDialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang der Basisklasse und führt die Komponentenauflistung durch.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (smStrAb Is Nothing) Then
                smStrAb.Dispose()
            End If
            PenStrAb.Dispose()
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form-Designer erforderlich
    Private components As System.ComponentModel.IContainer

    ' Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    ' Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EAPrüfDialog))
        Me.picKarte = New System.Windows.Forms.Panel
        Me.btnWeiter = New System.Windows.Forms.Button
        Me.btnStart = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnLupeMinus = New System.Windows.Forms.Button
        Me.btnLupePLus = New System.Windows.Forms.Button
        Me.btnFehler = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'picKarte
        '
        Me.picKarte.BackColor = System.Drawing.Color.White
        Me.picKarte.Location = New System.Drawing.Point(8, 8)
        Me.picKarte.Name = "picKarte"
        Me.picKarte.Size = New System.Drawing.Size(832, 392)
        Me.picKarte.TabIndex = 113
        '
        'btnWeiter
        '
        Me.btnWeiter.Enabled = False
        Me.btnWeiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWeiter.Location = New System.Drawing.Point(856, 48)
        Me.btnWeiter.Name = "btnWeiter"
        Me.btnWeiter.Size = New System.Drawing.Size(80, 23)
        Me.btnWeiter.TabIndex = 115
        Me.btnWeiter.Text = "Weiter"
        '
        'btnStart
        '
        Me.btnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.Location = New System.Drawing.Point(856, 8)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(80, 23)
        Me.btnStart.TabIndex = 114
        Me.btnStart.Text = "Start"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(856, 140)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 115
        Me.btnOK.Text = "OK"
        '
        'btnLupeMinus
        '
        Me.btnLupeMinus.Image = CType(resources.GetObject("btnLupeMinus.Image"), System.Drawing.Image)
        Me.btnLupeMinus.Location = New System.Drawing.Point(900, 88)
        Me.btnLupeMinus.Name = "btnLupeMinus"
        Me.btnLupeMinus.Size = New System.Drawing.Size(36, 36)
        Me.btnLupeMinus.TabIndex = 117
        '
        'btnLupePLus
        '
        Me.btnLupePLus.Image = CType(resources.GetObject("btnLupePLus.Image"), System.Drawing.Image)
        Me.btnLupePLus.Location = New System.Drawing.Point(856, 88)
        Me.btnLupePLus.Name = "btnLupePLus"
        Me.btnLupePLus.Size = New System.Drawing.Size(36, 36)
        Me.btnLupePLus.TabIndex = 116
        '
        'btnFehler
        '
        Me.btnFehler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnFehler.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFehler.Location = New System.Drawing.Point(856, 176)
        Me.btnFehler.Name = "btnFehler"
        Me.btnFehler.Size = New System.Drawing.Size(80, 23)
        Me.btnFehler.TabIndex = 118
        Me.btnFehler.Text = "fehlerhaft"
        '
        'EAPrüfDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(952, 406)
        Me.Controls.Add(Me.btnFehler)
        Me.Controls.Add(Me.btnLupeMinus)
        Me.Controls.Add(Me.btnLupePLus)
        Me.Controls.Add(Me.btnWeiter)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.picKarte)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EAPrüfDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Etappenabschnitt optisch prüfen"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picKarte As System.Windows.Forms.Panel
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnWeiter As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnLupeMinus As System.Windows.Forms.Button
    Friend WithEvents btnLupePLus As System.Windows.Forms.Button
    Friend WithEvents btnFehler As System.Windows.Forms.Button
End Class
