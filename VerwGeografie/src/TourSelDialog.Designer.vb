Partial Class TourSelDialog

#Region " Erzeugt mit Windows Form-Designer "

	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	Protected Overloads Overrides Sub Dispose(disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Wird vom Windows Form-Designer benötigt
	Private components As System.ComponentModel.IContainer

	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents TJahre As System.Windows.Forms.DataGrid
	Friend WithEvents Beschr As System.Windows.Forms.TextBox
	Friend WithEvents Wolken As System.Windows.Forms.TextBox
	Friend WithEvents Temp As System.Windows.Forms.TextBox
	Friend WithEvents btnNeu As System.Windows.Forms.Button
	Friend WithEvents btnHelp As System.Windows.Forms.Button
	Friend WithEvents btnESC As System.Windows.Forms.Button
	Friend WithEvents btnKarte As System.Windows.Forms.Button
	Friend WithEvents btnSperr As System.Windows.Forms.Button
	Friend WithEvents btnFrei As System.Windows.Forms.Button
	Friend WithEvents btnDel As System.Windows.Forms.Button
	Friend WithEvents RegenSt As System.Windows.Forms.TextBox
	Friend WithEvents WindSt As System.Windows.Forms.TextBox
	Friend WithEvents WiRicht As System.Windows.Forms.TextBox
	Friend WithEvents ReQuot As System.Windows.Forms.TextBox
	Friend WithEvents btnUpd As System.Windows.Forms.Button
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents btnEtpFo As System.Windows.Forms.Button
   Friend WithEvents Autor As System.Windows.Forms.TextBox
	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
     	Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TourSelDialog))
       Me.TJahre = New System.Windows.Forms.DataGrid
       Me.Label1 = New System.Windows.Forms.Label
       Me.Beschr = New System.Windows.Forms.TextBox
       Me.Label2 = New System.Windows.Forms.Label
       Me.Label3 = New System.Windows.Forms.Label
       Me.Label4 = New System.Windows.Forms.Label
       Me.Label5 = New System.Windows.Forms.Label
       Me.Label6 = New System.Windows.Forms.Label
       Me.Label7 = New System.Windows.Forms.Label
       Me.Label8 = New System.Windows.Forms.Label
       Me.RegenSt = New System.Windows.Forms.TextBox
       Me.Wolken = New System.Windows.Forms.TextBox
       Me.Temp = New System.Windows.Forms.TextBox
       Me.WindSt = New System.Windows.Forms.TextBox
       Me.WiRicht = New System.Windows.Forms.TextBox
       Me.Label9 = New System.Windows.Forms.Label
       Me.ReQuot = New System.Windows.Forms.TextBox
       Me.Autor = New System.Windows.Forms.TextBox()
       Me.Label10 = New System.Windows.Forms.Label
       Me.btnNeu = New System.Windows.Forms.Button
       Me.btnHelp = New System.Windows.Forms.Button
       Me.btnUpd = New System.Windows.Forms.Button
       Me.btnESC = New System.Windows.Forms.Button
       Me.btnKarte = New System.Windows.Forms.Button
       Me.btnSperr = New System.Windows.Forms.Button
       Me.btnFrei = New System.Windows.Forms.Button
       Me.btnDel = New System.Windows.Forms.Button
       Me.Label13 = New System.Windows.Forms.Label
       Me.Label14 = New System.Windows.Forms.Label
       Me.Label15 = New System.Windows.Forms.Label
       Me.Label11 = New System.Windows.Forms.Label
       Me.Label12 = New System.Windows.Forms.Label
       Me.btnEtpFo = New System.Windows.Forms.Button
       CType(Me.TJahre, System.ComponentModel.ISupportInitialize).BeginInit()
       Me.SuspendLayout()
       '
       'TJahre
       '
       Me.TJahre.BackColor = System.Drawing.Color.LightYellow
       Me.TJahre.BackgroundColor = System.Drawing.Color.LightYellow
       Me.TJahre.CaptionVisible = False
       Me.TJahre.DataMember = ""
       Me.TJahre.HeaderForeColor = System.Drawing.SystemColors.ControlText
       Me.TJahre.Location = New System.Drawing.Point(24, 32)
       Me.TJahre.Name = "TJahre"
       Me.TJahre.ReadOnly = True
       Me.TJahre.RowHeadersVisible = False
       Me.TJahre.RowHeaderWidth = 0
       Me.TJahre.Size = New System.Drawing.Size(216, 228)
       Me.TJahre.TabIndex = 69
       '
       'Label1
       '
       Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label1.Location = New System.Drawing.Point(16, 16)
       Me.Label1.Name = "Label1"
       Me.Label1.Size = New System.Drawing.Size(136, 16)
       Me.Label1.TabIndex = 68
       Me.Label1.Text = "modellierte Strecken:"
       Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
       '
       'Beschr
       '
       Me.Beschr.BackColor = System.Drawing.Color.WhiteSmoke
       Me.Beschr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.Beschr.HideSelection = False
       Me.Beschr.Location = New System.Drawing.Point(264, 32)
       Me.Beschr.MaxLength = 300
       Me.Beschr.Multiline = True
       Me.Beschr.Name = "Beschr"
       Me.Beschr.ReadOnly = True
       Me.Beschr.Size = New System.Drawing.Size(408, 88)
       Me.Beschr.TabIndex = 70
       Me.Beschr.Text = ""
       '
       'Label2
       '
       Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label2.Location = New System.Drawing.Point(264, 16)
       Me.Label2.Name = "Label2"
       Me.Label2.Size = New System.Drawing.Size(120, 16)
       Me.Label2.TabIndex = 71
       Me.Label2.Text = "Tour-Beschreibung: "
       Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
       '
       'Label3
       '
       Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label3.Location = New System.Drawing.Point(264, 136)
       Me.Label3.Name = "Label3"
       Me.Label3.Size = New System.Drawing.Size(208, 13)
       Me.Label3.TabIndex = 72
       Me.Label3.Text = "Ausgangswerte Prolog / 1.Etappe"
       Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
       '
       'Label4
       '
       Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label4.Location = New System.Drawing.Point(304, 156)
       Me.Label4.Name = "Label4"
       Me.Label4.Size = New System.Drawing.Size(96, 16)
       Me.Label4.TabIndex = 72
       Me.Label4.Text = "Temperatur"
       Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
       '
       'Label5
       '
       Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label5.Location = New System.Drawing.Point(312, 180)
       Me.Label5.Name = "Label5"
       Me.Label5.Size = New System.Drawing.Size(88, 16)
       Me.Label5.TabIndex = 72
       Me.Label5.Text = "Bewölkung"
       Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
       '
       'Label6
       '
       Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label6.Location = New System.Drawing.Point(312, 204)
       Me.Label6.Name = "Label6"
       Me.Label6.Size = New System.Drawing.Size(88, 16)
       Me.Label6.TabIndex = 72
       Me.Label6.Text = "Regenstärke"
       Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
       '
       'Label7
       '
       Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label7.Location = New System.Drawing.Point(312, 252)
       Me.Label7.Name = "Label7"
       Me.Label7.Size = New System.Drawing.Size(88, 16)
       Me.Label7.TabIndex = 72
       Me.Label7.Text = "Windstärke"
       Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
       '
       'Label8
       '
       Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label8.Location = New System.Drawing.Point(312, 276)
       Me.Label8.Name = "Label8"
       Me.Label8.Size = New System.Drawing.Size(88, 16)
       Me.Label8.TabIndex = 72
       Me.Label8.Text = "Windrichtung"
       Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
       '
       'RegenSt
       '
       Me.RegenSt.BackColor = System.Drawing.Color.WhiteSmoke
       Me.RegenSt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.RegenSt.HideSelection = False
       Me.RegenSt.Location = New System.Drawing.Point(400, 200)
       Me.RegenSt.MaxLength = 30
       Me.RegenSt.Name = "RegenSt"
       Me.RegenSt.ReadOnly = True
       Me.RegenSt.Size = New System.Drawing.Size(32, 22)
       Me.RegenSt.TabIndex = 75
       Me.RegenSt.Text = ""
       Me.RegenSt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
       Me.RegenSt.WordWrap = False
       '
       'Wolken
       '
       Me.Wolken.BackColor = System.Drawing.Color.WhiteSmoke
       Me.Wolken.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.Wolken.HideSelection = False
       Me.Wolken.Location = New System.Drawing.Point(400, 176)
       Me.Wolken.MaxLength = 30
       Me.Wolken.Name = "Wolken"
       Me.Wolken.ReadOnly = True
       Me.Wolken.Size = New System.Drawing.Size(32, 22)
       Me.Wolken.TabIndex = 74
       Me.Wolken.Text = ""
       Me.Wolken.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
       Me.Wolken.WordWrap = False
       '
       'Temp
       '
       Me.Temp.BackColor = System.Drawing.Color.WhiteSmoke
       Me.Temp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.Temp.HideSelection = False
       Me.Temp.Location = New System.Drawing.Point(400, 152)
       Me.Temp.MaxLength = 30
       Me.Temp.Name = "Temp"
       Me.Temp.ReadOnly = True
       Me.Temp.Size = New System.Drawing.Size(32, 22)
       Me.Temp.TabIndex = 73
       Me.Temp.Text = ""
       Me.Temp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
       Me.Temp.WordWrap = False
       '
       'WindSt
       '
       Me.WindSt.BackColor = System.Drawing.Color.WhiteSmoke
       Me.WindSt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.WindSt.HideSelection = False
       Me.WindSt.Location = New System.Drawing.Point(400, 248)
       Me.WindSt.MaxLength = 30
       Me.WindSt.Name = "WindSt"
       Me.WindSt.ReadOnly = True
       Me.WindSt.Size = New System.Drawing.Size(32, 22)
       Me.WindSt.TabIndex = 75
       Me.WindSt.Text = ""
       Me.WindSt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
       Me.WindSt.WordWrap = False
       '
       'WiRicht
       '
       Me.WiRicht.BackColor = System.Drawing.Color.WhiteSmoke
       Me.WiRicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.WiRicht.HideSelection = False
       Me.WiRicht.Location = New System.Drawing.Point(400, 272)
       Me.WiRicht.MaxLength = 30
       Me.WiRicht.Name = "WiRicht"
       Me.WiRicht.ReadOnly = True
       Me.WiRicht.Size = New System.Drawing.Size(32, 22)
       Me.WiRicht.TabIndex = 75
       Me.WiRicht.Text = ""
       Me.WiRicht.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
       Me.WiRicht.WordWrap = False
       '
       'Label9
       '
       Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label9.Location = New System.Drawing.Point(312, 228)
       Me.Label9.Name = "Label9"
       Me.Label9.Size = New System.Drawing.Size(88, 16)
       Me.Label9.TabIndex = 72
       Me.Label9.Text = "Regenquote"
       Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
       '
       'ReQuot
       '
       Me.ReQuot.BackColor = System.Drawing.Color.WhiteSmoke
       Me.ReQuot.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.ReQuot.HideSelection = False
       Me.ReQuot.Location = New System.Drawing.Point(400, 224)
       Me.ReQuot.MaxLength = 30
       Me.ReQuot.Name = "ReQuot"
       Me.ReQuot.ReadOnly = True
       Me.ReQuot.Size = New System.Drawing.Size(32, 22)
       Me.ReQuot.TabIndex = 75
       Me.ReQuot.Text = ""
       Me.ReQuot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
       Me.ReQuot.WordWrap = False
       '
       'Autor
       '
       Me.Autor.BackColor = System.Drawing.Color.WhiteSmoke
       Me.Autor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.Autor.HideSelection = False
       Me.Autor.Location = New System.Drawing.Point(496, 152)
       Me.Autor.MaxLength = 30
       Me.Autor.Name = "Autor"
       Me.Autor.ReadOnly = True
       Me.Autor.Size = New System.Drawing.Size(176, 22)
       Me.Autor.TabIndex = 73
       Me.Autor.Text = ""
       Me.Autor.WordWrap = False
       '
       'Label10
       '
       Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label10.Location = New System.Drawing.Point(496, 136)
       Me.Label10.Name = "Label10"
       Me.Label10.Size = New System.Drawing.Size(40, 13)
       Me.Label10.TabIndex = 72
       Me.Label10.Text = "Autor"
       Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
       '
       'btnNeu
       '
       Me.btnNeu.DialogResult = System.Windows.Forms.DialogResult.Ignore
       Me.btnNeu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.btnNeu.Location = New System.Drawing.Point(292, 304)
       Me.btnNeu.Name = "btnNeu"
       Me.btnNeu.Size = New System.Drawing.Size(140, 23)
       Me.btnNeu.TabIndex = 80
       Me.btnNeu.Text = "neue Tour anlegen ..."
       '
       'btnHelp
       '
       Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.btnHelp.Location = New System.Drawing.Point(496, 304)
       Me.btnHelp.Name = "btnHelp"
       Me.btnHelp.Size = New System.Drawing.Size(120, 23)
       Me.btnHelp.TabIndex = 79
       Me.btnHelp.Text = "Hilfe ..."
       '
       'btnUpd
       '
       Me.btnUpd.DialogResult = System.Windows.Forms.DialogResult.OK
       Me.btnUpd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.btnUpd.Location = New System.Drawing.Point(496, 192)
       Me.btnUpd.Name = "btnUpd"
       Me.btnUpd.Size = New System.Drawing.Size(120, 23)
       Me.btnUpd.TabIndex = 78
       Me.btnUpd.Text = "Ändern ..."
       '
       'btnESC
       '
       Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
       Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.btnESC.Location = New System.Drawing.Point(496, 268)
       Me.btnESC.Name = "btnESC"
       Me.btnESC.Size = New System.Drawing.Size(120, 23)
       Me.btnESC.TabIndex = 77
       Me.btnESC.Text = "Abbrechen"
       '
       'btnKarte
       '
       Me.btnKarte.Enabled = False
       Me.btnKarte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.btnKarte.Location = New System.Drawing.Point(496, 228)
       Me.btnKarte.Name = "btnKarte"
       Me.btnKarte.Size = New System.Drawing.Size(120, 23)
       Me.btnKarte.TabIndex = 76
       Me.btnKarte.Text = "Karte anzeigen ..."
       '
       'btnSperr
       '
       Me.btnSperr.Enabled = False
       Me.btnSperr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.btnSperr.Location = New System.Drawing.Point(108, 304)
       Me.btnSperr.Name = "btnSperr"
       Me.btnSperr.Size = New System.Drawing.Size(60, 23)
       Me.btnSperr.TabIndex = 84
       Me.btnSperr.Text = "Sperren"
       '
       'btnFrei
       '
       Me.btnFrei.Enabled = False
       Me.btnFrei.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.btnFrei.Location = New System.Drawing.Point(24, 304)
       Me.btnFrei.Name = "btnFrei"
       Me.btnFrei.Size = New System.Drawing.Size(76, 23)
       Me.btnFrei.TabIndex = 83
       Me.btnFrei.Text = "Freigeben"
       '
       'btnDel
       '
       Me.btnDel.Enabled = False
       Me.btnDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.btnDel.Location = New System.Drawing.Point(176, 304)
       Me.btnDel.Name = "btnDel"
       Me.btnDel.Size = New System.Drawing.Size(64, 23)
       Me.btnDel.TabIndex = 82
       Me.btnDel.Text = "Löschen"
       '
       'Label13
       '
       Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label13.Location = New System.Drawing.Point(436, 204)
       Me.Label13.Name = "Label13"
       Me.Label13.Size = New System.Drawing.Size(40, 16)
       Me.Label13.TabIndex = 72
       Me.Label13.Text = "/ 8"
       Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomLeft
       '
       'Label14
       '
       Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label14.Location = New System.Drawing.Point(436, 228)
       Me.Label14.Name = "Label14"
       Me.Label14.Size = New System.Drawing.Size(40, 16)
       Me.Label14.TabIndex = 72
       Me.Label14.Text = "%"
       Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomLeft
       '
       'Label15
       '
       Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label15.Location = New System.Drawing.Point(436, 276)
       Me.Label15.Name = "Label15"
       Me.Label15.Size = New System.Drawing.Size(48, 16)
       Me.Label15.TabIndex = 72
       Me.Label15.Text = "Grad"
       Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomLeft
       '
       'Label11
       '
       Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label11.Location = New System.Drawing.Point(436, 156)
       Me.Label11.Name = "Label11"
       Me.Label11.Size = New System.Drawing.Size(48, 16)
       Me.Label11.TabIndex = 72
       Me.Label11.Text = "° C"
       Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
       '
       'Label12
       '
       Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
       Me.Label12.Location = New System.Drawing.Point(436, 180)
       Me.Label12.Name = "Label12"
       Me.Label12.Size = New System.Drawing.Size(40, 16)
       Me.Label12.TabIndex = 72
       Me.Label12.Text = "/ 8"
       Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
       '
       'btnEtpFo
       '
       Me.btnEtpFo.DialogResult = System.Windows.Forms.DialogResult.Ignore
       Me.btnEtpFo.Enabled = False
       Me.btnEtpFo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
       Me.btnEtpFo.Location = New System.Drawing.Point(24, 272)
       Me.btnEtpFo.Name = "btnEtpFo"
       Me.btnEtpFo.Size = New System.Drawing.Size(216, 23)
       Me.btnEtpFo.TabIndex = 80
       Me.btnEtpFo.Text = "Etappenfolge bestimmen ..."
       '
       'TourSelDialog
       '
       Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
       Me.ClientSize = New System.Drawing.Size(688, 342)
       Me.Controls.Add(Me.btnSperr)
       Me.Controls.Add(Me.btnFrei)
       Me.Controls.Add(Me.btnDel)
       Me.Controls.Add(Me.btnNeu)
       Me.Controls.Add(Me.btnHelp)
       Me.Controls.Add(Me.btnUpd)
       Me.Controls.Add(Me.btnESC)
       Me.Controls.Add(Me.btnKarte)
       Me.Controls.Add(Me.RegenSt)
       Me.Controls.Add(Me.Wolken)
       Me.Controls.Add(Me.Temp)
       Me.Controls.Add(Me.Beschr)
       Me.Controls.Add(Me.WindSt)
       Me.Controls.Add(Me.WiRicht)
       Me.Controls.Add(Me.ReQuot)
       Me.Controls.Add(Me.Autor)
       Me.Controls.Add(Me.Label3)
       Me.Controls.Add(Me.Label2)
       Me.Controls.Add(Me.TJahre)
       Me.Controls.Add(Me.Label1)
       Me.Controls.Add(Me.Label4)
       Me.Controls.Add(Me.Label5)
       Me.Controls.Add(Me.Label6)
       Me.Controls.Add(Me.Label7)
       Me.Controls.Add(Me.Label8)
       Me.Controls.Add(Me.Label9)
       Me.Controls.Add(Me.Label10)
       Me.Controls.Add(Me.Label13)
       Me.Controls.Add(Me.Label14)
       Me.Controls.Add(Me.Label15)
       Me.Controls.Add(Me.Label11)
       Me.Controls.Add(Me.Label12)
       Me.Controls.Add(Me.btnEtpFo)
       Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
       Me.Name = "TourSelDialog"
       Me.Text = "Auswahl Tour-Jahr zur Bearbeitung"
       CType(Me.TJahre, System.ComponentModel.ISupportInitialize).EndInit()
       Me.ResumeLayout(False)

   End Sub

#End Region

End Class
