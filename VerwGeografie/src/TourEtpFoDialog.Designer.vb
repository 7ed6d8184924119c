Partial Class TourEtpFoDialog
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TourJahr As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents EtpMod As System.Windows.Forms.DataGrid
    Friend WithEvents EtpFrei As System.Windows.Forms.DataGrid
    Friend WithEvents StartDatum As System.Windows.Forms.TextBox
    Friend WithEvents TourStatus As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Beschreibung As System.Windows.Forms.TextBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnESC As System.Windows.Forms.Button
    Friend WithEvents btnKarte As System.Windows.Forms.Button
    Friend WithEvents btnIns As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents SummeKm As System.Windows.Forms.TextBox
    Friend WithEvents btnZeit As System.Windows.Forms.Button
    Friend WithEvents btnVoll As System.Windows.Forms.Button
    Friend WithEvents btnEntw As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TourEtpFoDialog))
        Me.TourJahr = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.StartDatum = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TourStatus = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.EtpMod = New System.Windows.Forms.DataGrid
        Me.EtpFrei = New System.Windows.Forms.DataGrid
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Beschreibung = New System.Windows.Forms.TextBox
        Me.btnIns = New System.Windows.Forms.Button
        Me.btnDel = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnESC = New System.Windows.Forms.Button
        Me.btnKarte = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.SummeKm = New System.Windows.Forms.TextBox
        Me.btnZeit = New System.Windows.Forms.Button
        Me.btnVoll = New System.Windows.Forms.Button
        Me.btnEntw = New System.Windows.Forms.Button
        CType(Me.EtpMod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EtpFrei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TourJahr
        '
        Me.TourJahr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TourJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TourJahr.HideSelection = False
        Me.TourJahr.Location = New System.Drawing.Point(80, 16)
        Me.TourJahr.MaxLength = 4
        Me.TourJahr.Name = "TourJahr"
        Me.TourJahr.Size = New System.Drawing.Size(44, 22)
        Me.TourJahr.TabIndex = 89
        Me.TourJahr.TabStop = False
        Me.TourJahr.Text = ""
        Me.TourJahr.WordWrap = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 20)
        Me.Label1.TabIndex = 90
        Me.Label1.Text = "Tour-Jahr"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StartDatum
        '
        Me.StartDatum.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StartDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.StartDatum.HideSelection = False
        Me.StartDatum.Location = New System.Drawing.Point(80, 44)
        Me.StartDatum.MaxLength = 4
        Me.StartDatum.Name = "StartDatum"
        Me.StartDatum.Size = New System.Drawing.Size(44, 22)
        Me.StartDatum.TabIndex = 89
        Me.StartDatum.TabStop = False
        Me.StartDatum.Text = ""
        Me.StartDatum.WordWrap = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 90
        Me.Label2.Text = "Start-Datum"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TourStatus
        '
        Me.TourStatus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TourStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TourStatus.HideSelection = False
        Me.TourStatus.Location = New System.Drawing.Point(216, 16)
        Me.TourStatus.MaxLength = 4
        Me.TourStatus.Name = "TourStatus"
        Me.TourStatus.Size = New System.Drawing.Size(88, 22)
        Me.TourStatus.TabIndex = 91
        Me.TourStatus.TabStop = False
        Me.TourStatus.Text = ""
        Me.TourStatus.WordWrap = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(172, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 20)
        Me.Label3.TabIndex = 92
        Me.Label3.Text = "Status"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 20)
        Me.Label4.TabIndex = 90
        Me.Label4.Text = "zusammengestellte Etappen"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EtpMod
        '
        Me.EtpMod.BackColor = System.Drawing.Color.LightYellow
        Me.EtpMod.BackgroundColor = System.Drawing.Color.LightYellow
        Me.EtpMod.CaptionVisible = False
        Me.EtpMod.DataMember = ""
        Me.EtpMod.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.EtpMod.Location = New System.Drawing.Point(16, 132)
        Me.EtpMod.Name = "EtpMod"
        Me.EtpMod.ReadOnly = True
        Me.EtpMod.RowHeadersVisible = False
        Me.EtpMod.RowHeaderWidth = 0
        Me.EtpMod.Size = New System.Drawing.Size(680, 164)
        Me.EtpMod.TabIndex = 93
        '
        'EtpFrei
        '
        Me.EtpFrei.BackColor = System.Drawing.Color.LightYellow
        Me.EtpFrei.BackgroundColor = System.Drawing.Color.LightYellow
        Me.EtpFrei.CaptionVisible = False
        Me.EtpFrei.DataMember = ""
        Me.EtpFrei.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.EtpFrei.Location = New System.Drawing.Point(16, 396)
        Me.EtpFrei.Name = "EtpFrei"
        Me.EtpFrei.ReadOnly = True
        Me.EtpFrei.RowHeadersVisible = False
        Me.EtpFrei.RowHeaderWidth = 0
        Me.EtpFrei.Size = New System.Drawing.Size(680, 352)
        Me.EtpFrei.TabIndex = 94
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 376)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(468, 20)
        Me.Label5.TabIndex = 90
        Me.Label5.Text = "verfügbare Etappen (sortiert nach Abstand ""letzter Zielort"" - ""neuer Startort"")"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(124, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 20)
        Me.Label6.TabIndex = 92
        Me.Label6.Text = "Beschreibung"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Beschreibung
        '
        Me.Beschreibung.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Beschreibung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Beschreibung.HideSelection = False
        Me.Beschreibung.Location = New System.Drawing.Point(216, 44)
        Me.Beschreibung.MaxLength = 4
        Me.Beschreibung.Multiline = True
        Me.Beschreibung.Name = "Beschreibung"
        Me.Beschreibung.Size = New System.Drawing.Size(480, 68)
        Me.Beschreibung.TabIndex = 91
        Me.Beschreibung.TabStop = False
        Me.Beschreibung.Text = ""
        '
        'btnIns
        '
        Me.btnIns.Enabled = False
        Me.btnIns.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnIns.Location = New System.Drawing.Point(152, 348)
        Me.btnIns.Name = "btnIns"
        Me.btnIns.Size = New System.Drawing.Size(120, 23)
        Me.btnIns.TabIndex = 99
        Me.btnIns.Text = "Etappe einfügen"
        '
        'btnDel
        '
        Me.btnDel.Enabled = False
        Me.btnDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnDel.Location = New System.Drawing.Point(16, 304)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(120, 23)
        Me.btnDel.TabIndex = 98
        Me.btnDel.Text = "Etappe entfernen"
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(576, 348)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(120, 23)
        Me.btnHelp.TabIndex = 97
        Me.btnHelp.Text = "Hilfe ..."
        '
        'btnESC
        '
        Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnESC.Location = New System.Drawing.Point(440, 348)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.Size = New System.Drawing.Size(120, 23)
        Me.btnESC.TabIndex = 96
        Me.btnESC.Text = "Ende"
        '
        'btnKarte
        '
        Me.btnKarte.Enabled = False
        Me.btnKarte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnKarte.Location = New System.Drawing.Point(152, 304)
        Me.btnKarte.Name = "btnKarte"
        Me.btnKarte.Size = New System.Drawing.Size(120, 23)
        Me.btnKarte.TabIndex = 95
        Me.btnKarte.Text = "Karte anzeigen"
        '
        'btnAdd
        '
        Me.btnAdd.Enabled = False
        Me.btnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnAdd.Location = New System.Drawing.Point(16, 348)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(120, 23)
        Me.btnAdd.TabIndex = 99
        Me.btnAdd.Text = "Etappe anhängen"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(536, 304)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(92, 20)
        Me.Label7.TabIndex = 92
        Me.Label7.Text = "Summe km"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SummeKm
        '
        Me.SummeKm.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SummeKm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SummeKm.HideSelection = False
        Me.SummeKm.Location = New System.Drawing.Point(628, 304)
        Me.SummeKm.MaxLength = 4
        Me.SummeKm.Name = "SummeKm"
        Me.SummeKm.Size = New System.Drawing.Size(44, 22)
        Me.SummeKm.TabIndex = 89
        Me.SummeKm.Text = ""
        Me.SummeKm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SummeKm.WordWrap = False
        '
        'btnZeit
        '
        Me.btnZeit.Enabled = False
        Me.btnZeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnZeit.Location = New System.Drawing.Point(288, 304)
        Me.btnZeit.Name = "btnZeit"
        Me.btnZeit.Size = New System.Drawing.Size(120, 23)
        Me.btnZeit.TabIndex = 95
        Me.btnZeit.Text = "Startzeit ändern"
        '
        'btnVoll
        '
        Me.btnVoll.Enabled = False
        Me.btnVoll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnVoll.Location = New System.Drawing.Point(324, 16)
        Me.btnVoll.Name = "btnVoll"
        Me.btnVoll.Size = New System.Drawing.Size(164, 23)
        Me.btnVoll.TabIndex = 95
        Me.btnVoll.Text = "Tour ""vollständig"" setzen"
        '
        'btnEntw
        '
        Me.btnEntw.Enabled = False
        Me.btnEntw.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnEntw.Location = New System.Drawing.Point(504, 16)
        Me.btnEntw.Name = "btnEntw"
        Me.btnEntw.Size = New System.Drawing.Size(192, 23)
        Me.btnEntw.TabIndex = 95
        Me.btnEntw.Text = "Tour in Entwurfsstatus setzen"
        '
        'TourEtpFoDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 762)
        Me.Controls.Add(Me.btnIns)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnESC)
        Me.Controls.Add(Me.btnKarte)
        Me.Controls.Add(Me.EtpFrei)
        Me.Controls.Add(Me.EtpMod)
        Me.Controls.Add(Me.TourStatus)
        Me.Controls.Add(Me.TourJahr)
        Me.Controls.Add(Me.StartDatum)
        Me.Controls.Add(Me.Beschreibung)
        Me.Controls.Add(Me.SummeKm)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnZeit)
        Me.Controls.Add(Me.btnVoll)
        Me.Controls.Add(Me.btnEntw)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TourEtpFoDialog"
        Me.Text = "Etappenfolge für Tour einrichten"
        CType(Me.EtpMod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EtpFrei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
