Partial Class FahrerDialog
  Inherits System.Windows.Forms.Form

	'Überschreibungen die Löschung der form aufheben, um die Komponentenliste zu säubern.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Wird vom Windows Form-Designer benötigt
	Private components As System.ComponentModel.IContainer
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents btnHistDel As Button
    Friend WithEvents btnNew As Button
    Friend WithEvents btnUpd As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents btnESC As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents GebTT As TextBox
    Friend WithEvents GebMM As TextBox
    Friend WithEvents GebJJJJ As TextBox
    Friend WithEvents Debut As TextBox
    Friend WithEvents Größe As TextBox
    Friend WithEvents Gewicht As TextBox
    Friend WithEvents EigTmp As CheckBox
    Friend WithEvents EigVerf As CheckBox
    Friend WithEvents EigAusr As CheckBox
    Friend WithEvents EigZf As CheckBox
    Friend WithEvents EigBerg As CheckBox
    Friend WithEvents EigSprH As CheckBox
    Friend WithEvents EigSpr As CheckBox
    Friend WithEvents Jahr As TextBox
    Friend WithEvents PlatzGes As TextBox
    Friend WithEvents PlatzSpr As TextBox
    Friend WithEvents PlatzBrg As TextBox
    Friend WithEvents PlatzAggr As TextBox
    Friend WithEvents EtpSiege As TextBox
    Friend WithEvents TageGe As TextBox
    Friend WithEvents TageGr As TextBox
    Friend WithEvents TageRo As TextBox
    Friend WithEvents Fahrer As DataGrid
    Friend WithEvents Vorname As TextBox
    Friend WithEvents FhrName As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Nation As DataGrid
    Friend WithEvents btnDel As Button
    Friend WithEvents HistJahr As ListBox
    Friend WithEvents btnHistIns As Button
    Friend WithEvents btnHistUpd As Button
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents BestPlatz As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents AktJahr As TextBox
    Friend WithEvents Doping As Label
    Friend WithEvents EigClas As CheckBox
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
	'Sie kann mit dem Windows Form-Designer modifiziert werden.  
	'Nicht mit dem Code-Editor bearbeiten.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FahrerDialog))
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.GebTT = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GebMM = New System.Windows.Forms.TextBox()
        Me.GebJJJJ = New System.Windows.Forms.TextBox()
        Me.Debut = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Größe = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Gewicht = New System.Windows.Forms.TextBox()
        Me.EigTmp = New System.Windows.Forms.CheckBox()
        Me.EigVerf = New System.Windows.Forms.CheckBox()
        Me.EigAusr = New System.Windows.Forms.CheckBox()
        Me.EigZf = New System.Windows.Forms.CheckBox()
        Me.EigBerg = New System.Windows.Forms.CheckBox()
        Me.EigSprH = New System.Windows.Forms.CheckBox()
        Me.EigSpr = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnHistDel = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Jahr = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PlatzGes = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PlatzSpr = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PlatzBrg = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PlatzAggr = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.EtpSiege = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TageGe = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TageGr = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TageRo = New System.Windows.Forms.TextBox()
        Me.btnHistIns = New System.Windows.Forms.Button()
        Me.btnUpd = New System.Windows.Forms.Button()
        Me.btnESC = New System.Windows.Forms.Button()
        Me.FhrName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Fahrer = New System.Windows.Forms.DataGrid()
        Me.Vorname = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Nation = New System.Windows.Forms.DataGrid()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.HistJahr = New System.Windows.Forms.ListBox()
        Me.btnHistUpd = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.BestPlatz = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.AktJahr = New System.Windows.Forms.TextBox()
        Me.Doping = New System.Windows.Forms.Label()
        Me.EigClas = New System.Windows.Forms.CheckBox()
        CType(Me.Fahrer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(264, 424)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 23)
        Me.btnHelp.TabIndex = 74
        Me.btnHelp.TabStop = False
        Me.btnHelp.Text = "Hilfe"
        '
        'btnNew
        '
        Me.btnNew.Enabled = False
        Me.btnNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnNew.Location = New System.Drawing.Point(64, 296)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(80, 23)
        Me.btnNew.TabIndex = 10
        Me.btnNew.Text = "Anlegen"
        '
        'GebTT
        '
        Me.GebTT.BackColor = System.Drawing.SystemColors.Window
        Me.GebTT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.GebTT.HideSelection = False
        Me.GebTT.Location = New System.Drawing.Point(608, 80)
        Me.GebTT.MaxLength = 2
        Me.GebTT.Name = "GebTT"
        Me.GebTT.Size = New System.Drawing.Size(20, 22)
        Me.GebTT.TabIndex = 4
        Me.GebTT.WordWrap = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(512, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 67
        Me.Label5.Text = "Geburtsdatum: "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'GebMM
        '
        Me.GebMM.BackColor = System.Drawing.SystemColors.Window
        Me.GebMM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.GebMM.HideSelection = False
        Me.GebMM.Location = New System.Drawing.Point(632, 80)
        Me.GebMM.MaxLength = 2
        Me.GebMM.Name = "GebMM"
        Me.GebMM.Size = New System.Drawing.Size(20, 22)
        Me.GebMM.TabIndex = 5
        Me.GebMM.WordWrap = False
        '
        'GebJJJJ
        '
        Me.GebJJJJ.BackColor = System.Drawing.SystemColors.Window
        Me.GebJJJJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.GebJJJJ.HideSelection = False
        Me.GebJJJJ.Location = New System.Drawing.Point(656, 80)
        Me.GebJJJJ.MaxLength = 4
        Me.GebJJJJ.Name = "GebJJJJ"
        Me.GebJJJJ.Size = New System.Drawing.Size(40, 22)
        Me.GebJJJJ.TabIndex = 6
        Me.GebJJJJ.WordWrap = False
        '
        'Debut
        '
        Me.Debut.BackColor = System.Drawing.SystemColors.Window
        Me.Debut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Debut.HideSelection = False
        Me.Debut.Location = New System.Drawing.Point(424, 80)
        Me.Debut.MaxLength = 4
        Me.Debut.Name = "Debut"
        Me.Debut.Size = New System.Drawing.Size(40, 22)
        Me.Debut.TabIndex = 10
        Me.Debut.WordWrap = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(344, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 67
        Me.Label6.Text = "Tour-Debut: "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(568, 112)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 16)
        Me.Label7.TabIndex = 67
        Me.Label7.Text = "Größe (cm): "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Größe
        '
        Me.Größe.BackColor = System.Drawing.SystemColors.Window
        Me.Größe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Größe.HideSelection = False
        Me.Größe.Location = New System.Drawing.Point(656, 112)
        Me.Größe.MaxLength = 3
        Me.Größe.Name = "Größe"
        Me.Größe.Size = New System.Drawing.Size(40, 22)
        Me.Größe.TabIndex = 8
        Me.Größe.WordWrap = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(568, 136)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 16)
        Me.Label8.TabIndex = 67
        Me.Label8.Text = "Gewicht (kg): "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Gewicht
        '
        Me.Gewicht.BackColor = System.Drawing.SystemColors.Window
        Me.Gewicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Gewicht.HideSelection = False
        Me.Gewicht.Location = New System.Drawing.Point(656, 136)
        Me.Gewicht.MaxLength = 2
        Me.Gewicht.Name = "Gewicht"
        Me.Gewicht.Size = New System.Drawing.Size(40, 22)
        Me.Gewicht.TabIndex = 9
        Me.Gewicht.WordWrap = False
        '
        'EigTmp
        '
        Me.EigTmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EigTmp.Location = New System.Drawing.Point(576, 304)
        Me.EigTmp.Name = "EigTmp"
        Me.EigTmp.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.EigTmp.Size = New System.Drawing.Size(120, 20)
        Me.EigTmp.TabIndex = 83
        Me.EigTmp.TabStop = False
        Me.EigTmp.Text = "Tempo-Fahrer"
        '
        'EigVerf
        '
        Me.EigVerf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EigVerf.Location = New System.Drawing.Point(592, 288)
        Me.EigVerf.Name = "EigVerf"
        Me.EigVerf.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.EigVerf.Size = New System.Drawing.Size(104, 20)
        Me.EigVerf.TabIndex = 82
        Me.EigVerf.TabStop = False
        Me.EigVerf.Text = "Verfolger"
        '
        'EigAusr
        '
        Me.EigAusr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EigAusr.Location = New System.Drawing.Point(608, 272)
        Me.EigAusr.Name = "EigAusr"
        Me.EigAusr.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.EigAusr.Size = New System.Drawing.Size(88, 20)
        Me.EigAusr.TabIndex = 81
        Me.EigAusr.TabStop = False
        Me.EigAusr.Text = "Ausreisser"
        '
        'EigZf
        '
        Me.EigZf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EigZf.Location = New System.Drawing.Point(608, 256)
        Me.EigZf.Name = "EigZf"
        Me.EigZf.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.EigZf.Size = New System.Drawing.Size(88, 20)
        Me.EigZf.TabIndex = 80
        Me.EigZf.TabStop = False
        Me.EigZf.Text = "Zeitfahrer"
        '
        'EigBerg
        '
        Me.EigBerg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EigBerg.Location = New System.Drawing.Point(608, 240)
        Me.EigBerg.Name = "EigBerg"
        Me.EigBerg.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.EigBerg.Size = New System.Drawing.Size(88, 20)
        Me.EigBerg.TabIndex = 79
        Me.EigBerg.TabStop = False
        Me.EigBerg.Text = "Bergfahrer"
        '
        'EigSprH
        '
        Me.EigSprH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EigSprH.Location = New System.Drawing.Point(592, 224)
        Me.EigSprH.Name = "EigSprH"
        Me.EigSprH.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.EigSprH.Size = New System.Drawing.Size(104, 20)
        Me.EigSprH.TabIndex = 78
        Me.EigSprH.TabStop = False
        Me.EigSprH.Text = "Sprint-Helfer"
        '
        'EigSpr
        '
        Me.EigSpr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EigSpr.Location = New System.Drawing.Point(616, 208)
        Me.EigSpr.Name = "EigSpr"
        Me.EigSpr.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.EigSpr.Size = New System.Drawing.Size(80, 20)
        Me.EigSpr.TabIndex = 77
        Me.EigSpr.TabStop = False
        Me.EigSpr.Text = "Sprinter"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(576, 168)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 16)
        Me.Label9.TabIndex = 67
        Me.Label9.Text = "Eigenschaften: "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 336)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 16)
        Me.Label10.TabIndex = 67
        Me.Label10.Text = "Historie"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'btnHistDel
        '
        Me.btnHistDel.Enabled = False
        Me.btnHistDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHistDel.Location = New System.Drawing.Point(576, 424)
        Me.btnHistDel.Name = "btnHistDel"
        Me.btnHistDel.Size = New System.Drawing.Size(120, 23)
        Me.btnHistDel.TabIndex = 70
        Me.btnHistDel.TabStop = False
        Me.btnHistDel.Text = "Historie löschen"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(120, 352)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 16)
        Me.Label11.TabIndex = 67
        Me.Label11.Text = "Jahr"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Jahr
        '
        Me.Jahr.BackColor = System.Drawing.SystemColors.Window
        Me.Jahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Jahr.HideSelection = False
        Me.Jahr.Location = New System.Drawing.Point(120, 368)
        Me.Jahr.MaxLength = 4
        Me.Jahr.Name = "Jahr"
        Me.Jahr.Size = New System.Drawing.Size(34, 22)
        Me.Jahr.TabIndex = 12
        Me.Jahr.WordWrap = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(168, 352)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(44, 16)
        Me.Label12.TabIndex = 85
        Me.Label12.Text = "Gesamt"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PlatzGes
        '
        Me.PlatzGes.BackColor = System.Drawing.SystemColors.Window
        Me.PlatzGes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlatzGes.HideSelection = False
        Me.PlatzGes.Location = New System.Drawing.Point(176, 368)
        Me.PlatzGes.MaxLength = 3
        Me.PlatzGes.Name = "PlatzGes"
        Me.PlatzGes.Size = New System.Drawing.Size(28, 22)
        Me.PlatzGes.TabIndex = 13
        Me.PlatzGes.WordWrap = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(216, 352)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 16)
        Me.Label13.TabIndex = 85
        Me.Label13.Text = "Sprint"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PlatzSpr
        '
        Me.PlatzSpr.BackColor = System.Drawing.SystemColors.Window
        Me.PlatzSpr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlatzSpr.HideSelection = False
        Me.PlatzSpr.Location = New System.Drawing.Point(224, 368)
        Me.PlatzSpr.MaxLength = 3
        Me.PlatzSpr.Name = "PlatzSpr"
        Me.PlatzSpr.Size = New System.Drawing.Size(28, 22)
        Me.PlatzSpr.TabIndex = 14
        Me.PlatzSpr.WordWrap = False
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(264, 352)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(32, 16)
        Me.Label14.TabIndex = 87
        Me.Label14.Text = "Berg"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PlatzBrg
        '
        Me.PlatzBrg.BackColor = System.Drawing.SystemColors.Window
        Me.PlatzBrg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlatzBrg.HideSelection = False
        Me.PlatzBrg.Location = New System.Drawing.Point(264, 368)
        Me.PlatzBrg.MaxLength = 3
        Me.PlatzBrg.Name = "PlatzBrg"
        Me.PlatzBrg.Size = New System.Drawing.Size(28, 22)
        Me.PlatzBrg.TabIndex = 15
        Me.PlatzBrg.WordWrap = False
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(304, 352)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 16)
        Me.Label15.TabIndex = 87
        Me.Label15.Text = "Aggr."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PlatzAggr
        '
        Me.PlatzAggr.BackColor = System.Drawing.SystemColors.Window
        Me.PlatzAggr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlatzAggr.HideSelection = False
        Me.PlatzAggr.Location = New System.Drawing.Point(304, 368)
        Me.PlatzAggr.MaxLength = 3
        Me.PlatzAggr.Name = "PlatzAggr"
        Me.PlatzAggr.Size = New System.Drawing.Size(28, 22)
        Me.PlatzAggr.TabIndex = 16
        Me.PlatzAggr.WordWrap = False
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(168, 336)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(168, 16)
        Me.Label16.TabIndex = 67
        Me.Label16.Text = "Platzierungen"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'EtpSiege
        '
        Me.EtpSiege.BackColor = System.Drawing.SystemColors.Window
        Me.EtpSiege.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpSiege.HideSelection = False
        Me.EtpSiege.Location = New System.Drawing.Point(352, 368)
        Me.EtpSiege.MaxLength = 2
        Me.EtpSiege.Name = "EtpSiege"
        Me.EtpSiege.Size = New System.Drawing.Size(20, 22)
        Me.EtpSiege.TabIndex = 17
        Me.EtpSiege.WordWrap = False
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(344, 336)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 16)
        Me.Label17.TabIndex = 67
        Me.Label17.Text = "Etappen"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(424, 336)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(56, 16)
        Me.Label18.TabIndex = 67
        Me.Label18.Text = "Tage in"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(424, 352)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(28, 16)
        Me.Label19.TabIndex = 87
        Me.Label19.Text = "gelb"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TageGe
        '
        Me.TageGe.BackColor = System.Drawing.SystemColors.Window
        Me.TageGe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TageGe.HideSelection = False
        Me.TageGe.Location = New System.Drawing.Point(424, 368)
        Me.TageGe.MaxLength = 2
        Me.TageGe.Name = "TageGe"
        Me.TageGe.Size = New System.Drawing.Size(20, 22)
        Me.TageGe.TabIndex = 19
        Me.TageGe.WordWrap = False
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(456, 352)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(28, 16)
        Me.Label20.TabIndex = 87
        Me.Label20.Text = "grün"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TageGr
        '
        Me.TageGr.BackColor = System.Drawing.SystemColors.Window
        Me.TageGr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TageGr.HideSelection = False
        Me.TageGr.Location = New System.Drawing.Point(456, 368)
        Me.TageGr.MaxLength = 2
        Me.TageGr.Name = "TageGr"
        Me.TageGr.Size = New System.Drawing.Size(20, 22)
        Me.TageGr.TabIndex = 20
        Me.TageGr.WordWrap = False
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(488, 352)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(28, 16)
        Me.Label21.TabIndex = 87
        Me.Label21.Text = "rot"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TageRo
        '
        Me.TageRo.BackColor = System.Drawing.SystemColors.Window
        Me.TageRo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TageRo.HideSelection = False
        Me.TageRo.Location = New System.Drawing.Point(488, 368)
        Me.TageRo.MaxLength = 2
        Me.TageRo.Name = "TageRo"
        Me.TageRo.Size = New System.Drawing.Size(20, 22)
        Me.TageRo.TabIndex = 21
        Me.TageRo.WordWrap = False
        '
        'btnHistIns
        '
        Me.btnHistIns.Enabled = False
        Me.btnHistIns.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHistIns.Location = New System.Drawing.Point(576, 360)
        Me.btnHistIns.Name = "btnHistIns"
        Me.btnHistIns.Size = New System.Drawing.Size(120, 23)
        Me.btnHistIns.TabIndex = 21
        Me.btnHistIns.Text = "Historie ergänzen"
        '
        'btnUpd
        '
        Me.btnUpd.Enabled = False
        Me.btnUpd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnUpd.Location = New System.Drawing.Point(168, 296)
        Me.btnUpd.Name = "btnUpd"
        Me.btnUpd.Size = New System.Drawing.Size(80, 23)
        Me.btnUpd.TabIndex = 11
        Me.btnUpd.Text = "Ändern"
        '
        'btnESC
        '
        Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnESC.Location = New System.Drawing.Point(168, 424)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.Size = New System.Drawing.Size(80, 23)
        Me.btnESC.TabIndex = 99
        Me.btnESC.TabStop = False
        Me.btnESC.Text = "Ende"
        '
        'FhrName
        '
        Me.FhrName.BackColor = System.Drawing.SystemColors.Window
        Me.FhrName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.FhrName.HideSelection = False
        Me.FhrName.Location = New System.Drawing.Point(64, 48)
        Me.FhrName.MaxLength = 30
        Me.FhrName.Name = "FhrName"
        Me.FhrName.Size = New System.Drawing.Size(280, 22)
        Me.FhrName.TabIndex = 1
        Me.FhrName.WordWrap = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "Name: "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Fahrer
        '
        Me.Fahrer.BackColor = System.Drawing.Color.LightYellow
        Me.Fahrer.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Fahrer.CaptionVisible = False
        Me.Fahrer.DataMember = ""
        Me.Fahrer.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Fahrer.Location = New System.Drawing.Point(64, 80)
        Me.Fahrer.Name = "Fahrer"
        Me.Fahrer.ReadOnly = True
        Me.Fahrer.RowHeadersVisible = False
        Me.Fahrer.RowHeaderWidth = 0
        Me.Fahrer.Size = New System.Drawing.Size(280, 200)
        Me.Fahrer.TabIndex = 1
        Me.Fahrer.TabStop = False
        '
        'Vorname
        '
        Me.Vorname.BackColor = System.Drawing.SystemColors.Window
        Me.Vorname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Vorname.HideSelection = False
        Me.Vorname.Location = New System.Drawing.Point(424, 48)
        Me.Vorname.MaxLength = 30
        Me.Vorname.Name = "Vorname"
        Me.Vorname.Size = New System.Drawing.Size(272, 22)
        Me.Vorname.TabIndex = 2
        Me.Vorname.WordWrap = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(344, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 67
        Me.Label2.Text = "Vorname: "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(344, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 67
        Me.Label3.Text = "Nationalität: "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 67
        Me.Label4.Text = "Fahrer: "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Nation
        '
        Me.Nation.BackColor = System.Drawing.Color.LightYellow
        Me.Nation.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Nation.CaptionVisible = False
        Me.Nation.DataMember = ""
        Me.Nation.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Nation.Location = New System.Drawing.Point(424, 112)
        Me.Nation.Name = "Nation"
        Me.Nation.ReadOnly = True
        Me.Nation.RowHeadersVisible = False
        Me.Nation.RowHeaderWidth = 0
        Me.Nation.Size = New System.Drawing.Size(144, 208)
        Me.Nation.TabIndex = 2
        Me.Nation.TabStop = False
        '
        'btnDel
        '
        Me.btnDel.Enabled = False
        Me.btnDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnDel.Location = New System.Drawing.Point(264, 296)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(80, 23)
        Me.btnDel.TabIndex = 109
        Me.btnDel.Text = "Löschen"
        '
        'HistJahr
        '
        Me.HistJahr.Location = New System.Drawing.Point(16, 352)
        Me.HistJahr.Name = "HistJahr"
        Me.HistJahr.Size = New System.Drawing.Size(64, 95)
        Me.HistJahr.TabIndex = 110
        '
        'btnHistUpd
        '
        Me.btnHistUpd.Enabled = False
        Me.btnHistUpd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHistUpd.Location = New System.Drawing.Point(576, 392)
        Me.btnHistUpd.Name = "btnHistUpd"
        Me.btnHistUpd.Size = New System.Drawing.Size(120, 23)
        Me.btnHistUpd.TabIndex = 111
        Me.btnHistUpd.Text = "Historie ändern"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(344, 352)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(36, 16)
        Me.Label22.TabIndex = 112
        Me.Label22.Text = "Siege"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(384, 352)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(36, 16)
        Me.Label23.TabIndex = 114
        Me.Label23.Text = "bestPl"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'BestPlatz
        '
        Me.BestPlatz.BackColor = System.Drawing.SystemColors.Window
        Me.BestPlatz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BestPlatz.HideSelection = False
        Me.BestPlatz.Location = New System.Drawing.Point(384, 368)
        Me.BestPlatz.MaxLength = 3
        Me.BestPlatz.Name = "BestPlatz"
        Me.BestPlatz.Size = New System.Drawing.Size(28, 22)
        Me.BestPlatz.TabIndex = 18
        Me.BestPlatz.WordWrap = False
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(8, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(56, 16)
        Me.Label24.TabIndex = 116
        Me.Label24.Text = "akt. Jahr"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'AktJahr
        '
        Me.AktJahr.BackColor = System.Drawing.SystemColors.Window
        Me.AktJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.AktJahr.HideSelection = False
        Me.AktJahr.Location = New System.Drawing.Point(64, 16)
        Me.AktJahr.MaxLength = 4
        Me.AktJahr.Name = "AktJahr"
        Me.AktJahr.Size = New System.Drawing.Size(34, 22)
        Me.AktJahr.TabIndex = 115
        Me.AktJahr.WordWrap = False
        '
        'Doping
        '
        Me.Doping.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Doping.ForeColor = System.Drawing.Color.Red
        Me.Doping.Location = New System.Drawing.Point(120, 400)
        Me.Doping.Name = "Doping"
        Me.Doping.Size = New System.Drawing.Size(240, 16)
        Me.Doping.TabIndex = 117
        Me.Doping.Text = "Gesperrt wegen Doping-Vergehen"
        Me.Doping.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'EigClas
        '
        Me.EigClas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EigClas.Location = New System.Drawing.Point(568, 192)
        Me.EigClas.Name = "EigClas"
        Me.EigClas.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.EigClas.Size = New System.Drawing.Size(128, 20)
        Me.EigClas.TabIndex = 118
        Me.EigClas.TabStop = False
        Me.EigClas.Text = "Classement-Fhr"
        '
        'FahrerDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 460)
        Me.Controls.Add(Me.EigClas)
        Me.Controls.Add(Me.Doping)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.AktJahr)
        Me.Controls.Add(Me.BestPlatz)
        Me.Controls.Add(Me.PlatzBrg)
        Me.Controls.Add(Me.PlatzGes)
        Me.Controls.Add(Me.GebTT)
        Me.Controls.Add(Me.GebMM)
        Me.Controls.Add(Me.GebJJJJ)
        Me.Controls.Add(Me.Debut)
        Me.Controls.Add(Me.Größe)
        Me.Controls.Add(Me.Gewicht)
        Me.Controls.Add(Me.Jahr)
        Me.Controls.Add(Me.PlatzSpr)
        Me.Controls.Add(Me.PlatzAggr)
        Me.Controls.Add(Me.EtpSiege)
        Me.Controls.Add(Me.TageGe)
        Me.Controls.Add(Me.TageGr)
        Me.Controls.Add(Me.TageRo)
        Me.Controls.Add(Me.FhrName)
        Me.Controls.Add(Me.Vorname)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.btnHistUpd)
        Me.Controls.Add(Me.HistJahr)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.Nation)
        Me.Controls.Add(Me.Fahrer)
        Me.Controls.Add(Me.btnESC)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.EigTmp)
        Me.Controls.Add(Me.EigVerf)
        Me.Controls.Add(Me.EigAusr)
        Me.Controls.Add(Me.EigZf)
        Me.Controls.Add(Me.EigBerg)
        Me.Controls.Add(Me.EigSprH)
        Me.Controls.Add(Me.EigSpr)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btnHistDel)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.btnHistIns)
        Me.Controls.Add(Me.btnUpd)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FahrerDialog"
        Me.Text = "Erfassung / Bearbeitung Fahrer"
        CType(Me.Fahrer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
