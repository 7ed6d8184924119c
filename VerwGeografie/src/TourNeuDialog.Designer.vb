Partial Class TourNeuDialog
    Inherits System.Windows.Forms.Form

    'Windows Form Designer generated code 
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents AnzFhr As System.Windows.Forms.DataGrid
    Friend WithEvents VAFText As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer
    Friend WithEvents RegenSt As System.Windows.Forms.TextBox
    Friend WithEvents Wolken As System.Windows.Forms.TextBox
    Friend WithEvents Temp As System.Windows.Forms.TextBox
    Friend WithEvents Beschr As System.Windows.Forms.TextBox
    Friend WithEvents ReQuot As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnESC As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents TourJahr As System.Windows.Forms.TextBox
    Friend WithEvents WindStärke As System.Windows.Forms.DataGrid
    Friend WithEvents WindRichtung As System.Windows.Forms.DataGrid
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents DatTT As System.Windows.Forms.TextBox
    Friend WithEvents BrgPunkte As System.Windows.Forms.DataGrid
    Friend WithEvents SprPunkte As System.Windows.Forms.DataGrid
    Friend WithEvents DatMM As System.Windows.Forms.TextBox
    Friend WithEvents WSText As System.Windows.Forms.TextBox
    Friend WithEvents WRText As System.Windows.Forms.TextBox
    Friend WithEvents VBPText As System.Windows.Forms.TextBox
    Friend WithEvents VSPText As System.Windows.Forms.TextBox
    Friend WithEvents Prämien As System.Windows.Forms.DataGrid
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents VPrText As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TourNeuDialog))
        Me.RegenSt = New System.Windows.Forms.TextBox
        Me.Wolken = New System.Windows.Forms.TextBox
        Me.Temp = New System.Windows.Forms.TextBox
        Me.Beschr = New System.Windows.Forms.TextBox
        Me.ReQuot = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TourJahr = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnESC = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.WindStärke = New System.Windows.Forms.DataGrid
        Me.WindRichtung = New System.Windows.Forms.DataGrid
        Me.DatTT = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.BrgPunkte = New System.Windows.Forms.DataGrid
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.SprPunkte = New System.Windows.Forms.DataGrid
        Me.DatMM = New System.Windows.Forms.TextBox
        Me.WSText = New System.Windows.Forms.TextBox
        Me.WRText = New System.Windows.Forms.TextBox
        Me.VBPText = New System.Windows.Forms.TextBox
        Me.VSPText = New System.Windows.Forms.TextBox
        Me.Prämien = New System.Windows.Forms.DataGrid
        Me.Label17 = New System.Windows.Forms.Label
        Me.VPrText = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.AnzFhr = New System.Windows.Forms.DataGrid
        Me.Label19 = New System.Windows.Forms.Label
        Me.VAFText = New System.Windows.Forms.TextBox
        CType(Me.WindStärke, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WindRichtung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BrgPunkte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SprPunkte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Prämien, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AnzFhr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RegenSt
        '
        Me.RegenSt.BackColor = System.Drawing.Color.White
        Me.RegenSt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.RegenSt.HideSelection = False
        Me.RegenSt.Location = New System.Drawing.Point(92, 204)
        Me.RegenSt.MaxLength = 1
        Me.RegenSt.Name = "RegenSt"
        Me.RegenSt.Size = New System.Drawing.Size(32, 22)
        Me.RegenSt.TabIndex = 5
        Me.RegenSt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.RegenSt.WordWrap = False
        '
        'Wolken
        '
        Me.Wolken.BackColor = System.Drawing.Color.White
        Me.Wolken.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Wolken.HideSelection = False
        Me.Wolken.Location = New System.Drawing.Point(92, 180)
        Me.Wolken.MaxLength = 1
        Me.Wolken.Name = "Wolken"
        Me.Wolken.Size = New System.Drawing.Size(32, 22)
        Me.Wolken.TabIndex = 4
        Me.Wolken.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Wolken.WordWrap = False
        '
        'Temp
        '
        Me.Temp.BackColor = System.Drawing.Color.White
        Me.Temp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Temp.HideSelection = False
        Me.Temp.Location = New System.Drawing.Point(92, 156)
        Me.Temp.MaxLength = 2
        Me.Temp.Name = "Temp"
        Me.Temp.Size = New System.Drawing.Size(32, 22)
        Me.Temp.TabIndex = 3
        Me.Temp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Temp.WordWrap = False
        '
        'Beschr
        '
        Me.Beschr.BackColor = System.Drawing.Color.White
        Me.Beschr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Beschr.HideSelection = False
        Me.Beschr.Location = New System.Drawing.Point(92, 36)
        Me.Beschr.MaxLength = 255
        Me.Beschr.Multiline = True
        Me.Beschr.Name = "Beschr"
        Me.Beschr.Size = New System.Drawing.Size(456, 88)
        Me.Beschr.TabIndex = 2
        '
        'ReQuot
        '
        Me.ReQuot.BackColor = System.Drawing.Color.White
        Me.ReQuot.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ReQuot.HideSelection = False
        Me.ReQuot.Location = New System.Drawing.Point(92, 228)
        Me.ReQuot.MaxLength = 3
        Me.ReQuot.Name = "ReQuot"
        Me.ReQuot.Size = New System.Drawing.Size(32, 22)
        Me.ReQuot.TabIndex = 6
        Me.ReQuot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ReQuot.WordWrap = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(208, 16)
        Me.Label3.TabIndex = 87
        Me.Label3.Text = "Ausgangswerte Prolog / 1.Etappe"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(92, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 16)
        Me.Label2.TabIndex = 77
        Me.Label2.Text = "Tour-Beschreibung: "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 158)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.TabIndex = 88
        Me.Label4.Text = "Temperatur"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 182)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 89
        Me.Label5.Text = "Bewölkung"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(4, 206)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 81
        Me.Label6.Text = "Regenstärke"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(4, 230)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 79
        Me.Label9.Text = "Regenquote"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(124, 206)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 16)
        Me.Label13.TabIndex = 85
        Me.Label13.Text = "/ 8"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(124, 230)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 16)
        Me.Label14.TabIndex = 86
        Me.Label14.Text = "%"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(124, 158)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 16)
        Me.Label11.TabIndex = 82
        Me.Label11.Text = "° C"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(124, 182)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 16)
        Me.Label12.TabIndex = 83
        Me.Label12.Text = "/ 8"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 88
        Me.Label1.Text = "Tour-Jahr"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TourJahr
        '
        Me.TourJahr.BackColor = System.Drawing.Color.White
        Me.TourJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TourJahr.HideSelection = False
        Me.TourJahr.Location = New System.Drawing.Point(16, 36)
        Me.TourJahr.MaxLength = 4
        Me.TourJahr.Name = "TourJahr"
        Me.TourJahr.Size = New System.Drawing.Size(44, 22)
        Me.TourJahr.TabIndex = 1
        Me.TourJahr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TourJahr.WordWrap = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(424, 140)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(124, 16)
        Me.Label10.TabIndex = 98
        Me.Label10.Text = "Wind aus Richtung"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(328, 140)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 16)
        Me.Label16.TabIndex = 97
        Me.Label16.Text = "Windstärke"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(368, 454)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(96, 23)
        Me.btnHelp.TabIndex = 9
        Me.btnHelp.Text = "Hilfe"
        '
        'btnESC
        '
        Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnESC.Location = New System.Drawing.Point(228, 454)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.Size = New System.Drawing.Size(96, 23)
        Me.btnESC.TabIndex = 8
        Me.btnESC.Text = "Abbrechen"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOK.Location = New System.Drawing.Point(88, 454)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(96, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'WindStärke
        '
        Me.WindStärke.BackColor = System.Drawing.Color.LightYellow
        Me.WindStärke.BackgroundColor = System.Drawing.Color.LightYellow
        Me.WindStärke.CaptionVisible = False
        Me.WindStärke.DataMember = ""
        Me.WindStärke.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.WindStärke.Location = New System.Drawing.Point(328, 184)
        Me.WindStärke.Name = "WindStärke"
        Me.WindStärke.RowHeadersVisible = False
        Me.WindStärke.RowHeaderWidth = 0
        Me.WindStärke.Size = New System.Drawing.Size(120, 92)
        Me.WindStärke.TabIndex = 145
        Me.WindStärke.TabStop = False
        '
        'WindRichtung
        '
        Me.WindRichtung.BackColor = System.Drawing.Color.LightYellow
        Me.WindRichtung.BackgroundColor = System.Drawing.Color.LightYellow
        Me.WindRichtung.CaptionVisible = False
        Me.WindRichtung.DataMember = ""
        Me.WindRichtung.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.WindRichtung.Location = New System.Drawing.Point(484, 184)
        Me.WindRichtung.Name = "WindRichtung"
        Me.WindRichtung.RowHeadersVisible = False
        Me.WindRichtung.RowHeaderWidth = 0
        Me.WindRichtung.Size = New System.Drawing.Size(64, 92)
        Me.WindRichtung.TabIndex = 145
        Me.WindRichtung.TabStop = False
        '
        'DatTT
        '
        Me.DatTT.BackColor = System.Drawing.Color.White
        Me.DatTT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.DatTT.HideSelection = False
        Me.DatTT.Location = New System.Drawing.Point(92, 252)
        Me.DatTT.MaxLength = 2
        Me.DatTT.Name = "DatTT"
        Me.DatTT.Size = New System.Drawing.Size(32, 22)
        Me.DatTT.TabIndex = 6
        Me.DatTT.Text = "TT"
        Me.DatTT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.DatTT.WordWrap = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(4, 254)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 16)
        Me.Label7.TabIndex = 79
        Me.Label7.Text = "Start-Datum"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BrgPunkte
        '
        Me.BrgPunkte.BackColor = System.Drawing.Color.LightYellow
        Me.BrgPunkte.BackgroundColor = System.Drawing.Color.LightYellow
        Me.BrgPunkte.CaptionVisible = False
        Me.BrgPunkte.DataMember = ""
        Me.BrgPunkte.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.BrgPunkte.Location = New System.Drawing.Point(190, 382)
        Me.BrgPunkte.Name = "BrgPunkte"
        Me.BrgPunkte.RowHeadersVisible = False
        Me.BrgPunkte.RowHeaderWidth = 0
        Me.BrgPunkte.Size = New System.Drawing.Size(80, 56)
        Me.BrgPunkte.TabIndex = 145
        Me.BrgPunkte.TabStop = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(135, 386)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 44)
        Me.Label8.TabIndex = 97
        Me.Label8.Text = "Berg- punkte:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(0, 386)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 44)
        Me.Label15.TabIndex = 97
        Me.Label15.Text = "Sprint- punkte:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SprPunkte
        '
        Me.SprPunkte.BackColor = System.Drawing.Color.LightYellow
        Me.SprPunkte.BackgroundColor = System.Drawing.Color.LightYellow
        Me.SprPunkte.CaptionVisible = False
        Me.SprPunkte.DataMember = ""
        Me.SprPunkte.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.SprPunkte.Location = New System.Drawing.Point(55, 382)
        Me.SprPunkte.Name = "SprPunkte"
        Me.SprPunkte.RowHeadersVisible = False
        Me.SprPunkte.RowHeaderWidth = 0
        Me.SprPunkte.Size = New System.Drawing.Size(80, 56)
        Me.SprPunkte.TabIndex = 145
        Me.SprPunkte.TabStop = False
        '
        'DatMM
        '
        Me.DatMM.BackColor = System.Drawing.Color.White
        Me.DatMM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.DatMM.HideSelection = False
        Me.DatMM.Location = New System.Drawing.Point(132, 252)
        Me.DatMM.MaxLength = 2
        Me.DatMM.Name = "DatMM"
        Me.DatMM.Size = New System.Drawing.Size(32, 22)
        Me.DatMM.TabIndex = 6
        Me.DatMM.Text = "MM"
        Me.DatMM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.DatMM.WordWrap = False
        '
        'WSText
        '
        Me.WSText.BackColor = System.Drawing.Color.WhiteSmoke
        Me.WSText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.WSText.HideSelection = False
        Me.WSText.Location = New System.Drawing.Point(328, 156)
        Me.WSText.MaxLength = 2
        Me.WSText.Name = "WSText"
        Me.WSText.ReadOnly = True
        Me.WSText.Size = New System.Drawing.Size(120, 22)
        Me.WSText.TabIndex = 3
        Me.WSText.TabStop = False
        Me.WSText.WordWrap = False
        '
        'WRText
        '
        Me.WRText.BackColor = System.Drawing.Color.WhiteSmoke
        Me.WRText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.WRText.HideSelection = False
        Me.WRText.Location = New System.Drawing.Point(484, 156)
        Me.WRText.MaxLength = 2
        Me.WRText.Name = "WRText"
        Me.WRText.ReadOnly = True
        Me.WRText.Size = New System.Drawing.Size(64, 22)
        Me.WRText.TabIndex = 3
        Me.WRText.TabStop = False
        Me.WRText.WordWrap = False
        '
        'VBPText
        '
        Me.VBPText.BackColor = System.Drawing.Color.WhiteSmoke
        Me.VBPText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.VBPText.HideSelection = False
        Me.VBPText.Location = New System.Drawing.Point(147, 288)
        Me.VBPText.MaxLength = 2
        Me.VBPText.Multiline = True
        Me.VBPText.Name = "VBPText"
        Me.VBPText.ReadOnly = True
        Me.VBPText.Size = New System.Drawing.Size(123, 66)
        Me.VBPText.TabIndex = 3
        Me.VBPText.TabStop = False
        '
        'VSPText
        '
        Me.VSPText.BackColor = System.Drawing.Color.WhiteSmoke
        Me.VSPText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.VSPText.HideSelection = False
        Me.VSPText.Location = New System.Drawing.Point(12, 288)
        Me.VSPText.MaxLength = 2
        Me.VSPText.Multiline = True
        Me.VSPText.Name = "VSPText"
        Me.VSPText.ReadOnly = True
        Me.VSPText.Size = New System.Drawing.Size(123, 66)
        Me.VSPText.TabIndex = 3
        Me.VSPText.TabStop = False
        '
        'Prämien
        '
        Me.Prämien.BackColor = System.Drawing.Color.LightYellow
        Me.Prämien.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Prämien.CaptionVisible = False
        Me.Prämien.DataMember = ""
        Me.Prämien.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Prämien.Location = New System.Drawing.Point(328, 382)
        Me.Prämien.Name = "Prämien"
        Me.Prämien.RowHeadersVisible = False
        Me.Prämien.RowHeaderWidth = 0
        Me.Prämien.Size = New System.Drawing.Size(80, 56)
        Me.Prämien.TabIndex = 147
        Me.Prämien.TabStop = False
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(265, 386)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 44)
        Me.Label17.TabIndex = 146
        Me.Label17.Text = "Prämien:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'VPrText
        '
        Me.VPrText.BackColor = System.Drawing.Color.WhiteSmoke
        Me.VPrText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.VPrText.HideSelection = False
        Me.VPrText.Location = New System.Drawing.Point(285, 288)
        Me.VPrText.MaxLength = 2
        Me.VPrText.Multiline = True
        Me.VPrText.Name = "VPrText"
        Me.VPrText.ReadOnly = True
        Me.VPrText.Size = New System.Drawing.Size(123, 66)
        Me.VPrText.TabIndex = 148
        Me.VPrText.TabStop = False
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(200, 357)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(156, 22)
        Me.Label18.TabIndex = 97
        Me.Label18.Text = "Versionen   -   gültig ab:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'AnzFhr
        '
        Me.AnzFhr.BackColor = System.Drawing.Color.LightYellow
        Me.AnzFhr.BackgroundColor = System.Drawing.Color.LightYellow
        Me.AnzFhr.CaptionVisible = False
        Me.AnzFhr.DataMember = ""
        Me.AnzFhr.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.AnzFhr.Location = New System.Drawing.Point(464, 382)
        Me.AnzFhr.Name = "AnzFhr"
        Me.AnzFhr.RowHeadersVisible = False
        Me.AnzFhr.RowHeaderWidth = 0
        Me.AnzFhr.Size = New System.Drawing.Size(80, 56)
        Me.AnzFhr.TabIndex = 150
        Me.AnzFhr.TabStop = False
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(409, 386)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(56, 44)
        Me.Label19.TabIndex = 149
        Me.Label19.Text = "Anzahl Fahrer:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'VAFText
        '
        Me.VAFText.BackColor = System.Drawing.Color.WhiteSmoke
        Me.VAFText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.VAFText.HideSelection = False
        Me.VAFText.Location = New System.Drawing.Point(421, 288)
        Me.VAFText.MaxLength = 2
        Me.VAFText.Multiline = True
        Me.VAFText.Name = "VAFText"
        Me.VAFText.ReadOnly = True
        Me.VAFText.Size = New System.Drawing.Size(123, 66)
        Me.VAFText.TabIndex = 148
        Me.VAFText.TabStop = False
        '
        'TourNeuDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(564, 486)
        Me.Controls.Add(Me.AnzFhr)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.VAFText)
        Me.Controls.Add(Me.VPrText)
        Me.Controls.Add(Me.Prämien)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.WindStärke)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnESC)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.RegenSt)
        Me.Controls.Add(Me.Wolken)
        Me.Controls.Add(Me.Temp)
        Me.Controls.Add(Me.Beschr)
        Me.Controls.Add(Me.ReQuot)
        Me.Controls.Add(Me.TourJahr)
        Me.Controls.Add(Me.DatTT)
        Me.Controls.Add(Me.DatMM)
        Me.Controls.Add(Me.WSText)
        Me.Controls.Add(Me.WRText)
        Me.Controls.Add(Me.VBPText)
        Me.Controls.Add(Me.VSPText)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.WindRichtung)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BrgPunkte)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.SprPunkte)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TourNeuDialog"
        Me.Text = "Tour neu anlegen / Startbedingungen ändern"
        CType(Me.WindStärke, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WindRichtung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BrgPunkte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SprPunkte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Prämien, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AnzFhr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
