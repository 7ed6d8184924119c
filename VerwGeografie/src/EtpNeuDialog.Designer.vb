<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EtpNeuDialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SOrte As System.Windows.Forms.DataGrid
    Friend WithEvents SOrtHöhe As System.Windows.Forms.TextBox
    Friend WithEvents LgGrad As System.Windows.Forms.TextBox
    Friend WithEvents LgWO As System.Windows.Forms.TextBox
    Friend WithEvents LgMin As System.Windows.Forms.TextBox
    Friend WithEvents BrMin As System.Windows.Forms.TextBox
    Friend WithEvents BrGrad As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ZOrte As System.Windows.Forms.DataGrid
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ZOrtHöhe As System.Windows.Forms.TextBox
    Friend WithEvents SOrtBeschr As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents SOrtName As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ZOrtName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ZOrtBeschr As System.Windows.Forms.TextBox
    Friend WithEvents btnNeu As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnESC As System.Windows.Forms.Button
    Friend WithEvents btnKarte As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Entfernung As System.Windows.Forms.TextBox
    Friend WithEvents HöhenDiff As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents KalkMinLg As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents PlanLg As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents EtpBeschr As System.Windows.Forms.TextBox
    Friend WithEvents Rundkurs As System.Windows.Forms.CheckBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Fahrzeit As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Coeff As System.Windows.Forms.DataGrid
    Friend WithEvents CoeffZiffer As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EtpNeuDialog))
        Me.SOrte = New System.Windows.Forms.DataGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SOrtHöhe = New System.Windows.Forms.TextBox
        Me.LgGrad = New System.Windows.Forms.TextBox
        Me.LgWO = New System.Windows.Forms.TextBox
        Me.LgMin = New System.Windows.Forms.TextBox
        Me.BrMin = New System.Windows.Forms.TextBox
        Me.BrGrad = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ZOrte = New System.Windows.Forms.DataGrid
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.ZOrtHöhe = New System.Windows.Forms.TextBox
        Me.SOrtBeschr = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.SOrtName = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.ZOrtName = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.ZOrtBeschr = New System.Windows.Forms.TextBox
        Me.btnNeu = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnESC = New System.Windows.Forms.Button
        Me.btnKarte = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Entfernung = New System.Windows.Forms.TextBox
        Me.HöhenDiff = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.KalkMinLg = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.PlanLg = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.EtpBeschr = New System.Windows.Forms.TextBox
        Me.Rundkurs = New System.Windows.Forms.CheckBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Fahrzeit = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Coeff = New System.Windows.Forms.DataGrid
        Me.CoeffZiffer = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        CType(Me.SOrte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ZOrte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Coeff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SOrte
        '
        Me.SOrte.BackColor = System.Drawing.Color.LightYellow
        Me.SOrte.BackgroundColor = System.Drawing.Color.LightYellow
        Me.SOrte.CaptionVisible = False
        Me.SOrte.DataMember = ""
        Me.SOrte.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.SOrte.Location = New System.Drawing.Point(16, 80)
        Me.SOrte.Name = "SOrte"
        Me.SOrte.ReadOnly = True
        Me.SOrte.RowHeadersVisible = False
        Me.SOrte.RowHeaderWidth = 0
        Me.SOrte.Size = New System.Drawing.Size(456, 532)
        Me.SOrte.TabIndex = 69
        Me.SOrte.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 17)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "1. Start-Ort"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(236, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 17)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "Koordinaten Startort (xx Grad : yy Min.) "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(464, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 17)
        Me.Label4.TabIndex = 72
        Me.Label4.Text = "Länge"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(472, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 17)
        Me.Label3.TabIndex = 73
        Me.Label3.Text = "Breite"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SOrtHöhe
        '
        Me.SOrtHöhe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SOrtHöhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SOrtHöhe.HideSelection = False
        Me.SOrtHöhe.Location = New System.Drawing.Point(128, 56)
        Me.SOrtHöhe.MaxLength = 30
        Me.SOrtHöhe.Name = "SOrtHöhe"
        Me.SOrtHöhe.ReadOnly = True
        Me.SOrtHöhe.Size = New System.Drawing.Size(36, 22)
        Me.SOrtHöhe.TabIndex = 74
        Me.SOrtHöhe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SOrtHöhe.WordWrap = False
        '
        'LgGrad
        '
        Me.LgGrad.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LgGrad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgGrad.HideSelection = False
        Me.LgGrad.Location = New System.Drawing.Point(528, 56)
        Me.LgGrad.MaxLength = 30
        Me.LgGrad.Name = "LgGrad"
        Me.LgGrad.ReadOnly = True
        Me.LgGrad.Size = New System.Drawing.Size(24, 22)
        Me.LgGrad.TabIndex = 75
        Me.LgGrad.TabStop = False
        Me.LgGrad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.LgGrad.WordWrap = False
        '
        'LgWO
        '
        Me.LgWO.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LgWO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgWO.HideSelection = False
        Me.LgWO.Location = New System.Drawing.Point(512, 56)
        Me.LgWO.MaxLength = 30
        Me.LgWO.Name = "LgWO"
        Me.LgWO.ReadOnly = True
        Me.LgWO.Size = New System.Drawing.Size(16, 22)
        Me.LgWO.TabIndex = 76
        Me.LgWO.TabStop = False
        Me.LgWO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.LgWO.WordWrap = False
        '
        'LgMin
        '
        Me.LgMin.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LgMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgMin.HideSelection = False
        Me.LgMin.Location = New System.Drawing.Point(552, 56)
        Me.LgMin.MaxLength = 30
        Me.LgMin.Name = "LgMin"
        Me.LgMin.ReadOnly = True
        Me.LgMin.Size = New System.Drawing.Size(24, 22)
        Me.LgMin.TabIndex = 77
        Me.LgMin.TabStop = False
        Me.LgMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.LgMin.WordWrap = False
        '
        'BrMin
        '
        Me.BrMin.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BrMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BrMin.HideSelection = False
        Me.BrMin.Location = New System.Drawing.Point(552, 80)
        Me.BrMin.MaxLength = 30
        Me.BrMin.Name = "BrMin"
        Me.BrMin.ReadOnly = True
        Me.BrMin.Size = New System.Drawing.Size(24, 22)
        Me.BrMin.TabIndex = 79
        Me.BrMin.TabStop = False
        Me.BrMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.BrMin.WordWrap = False
        '
        'BrGrad
        '
        Me.BrGrad.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BrGrad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BrGrad.HideSelection = False
        Me.BrGrad.Location = New System.Drawing.Point(528, 80)
        Me.BrGrad.MaxLength = 30
        Me.BrGrad.Name = "BrGrad"
        Me.BrGrad.ReadOnly = True
        Me.BrGrad.Size = New System.Drawing.Size(24, 22)
        Me.BrGrad.TabIndex = 78
        Me.BrGrad.TabStop = False
        Me.BrGrad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.BrGrad.WordWrap = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(83, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 17)
        Me.Label5.TabIndex = 80
        Me.Label5.Text = "Höhe"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'ZOrte
        '
        Me.ZOrte.BackColor = System.Drawing.Color.LightYellow
        Me.ZOrte.BackgroundColor = System.Drawing.Color.LightYellow
        Me.ZOrte.CaptionVisible = False
        Me.ZOrte.DataMember = ""
        Me.ZOrte.Enabled = False
        Me.ZOrte.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.ZOrte.Location = New System.Drawing.Point(616, 180)
        Me.ZOrte.Name = "ZOrte"
        Me.ZOrte.ReadOnly = True
        Me.ZOrte.RowHeadersVisible = False
        Me.ZOrte.RowHeaderWidth = 0
        Me.ZOrte.Size = New System.Drawing.Size(456, 324)
        Me.ZOrte.TabIndex = 84
        Me.ZOrte.TabStop = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(600, 104)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 17)
        Me.Label8.TabIndex = 85
        Me.Label8.Text = "3. Ziel-Ort"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(768, 152)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(20, 17)
        Me.Label9.TabIndex = 88
        Me.Label9.Text = "m"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(668, 152)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 17)
        Me.Label10.TabIndex = 87
        Me.Label10.Text = "Höhe"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'ZOrtHöhe
        '
        Me.ZOrtHöhe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ZOrtHöhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ZOrtHöhe.HideSelection = False
        Me.ZOrtHöhe.Location = New System.Drawing.Point(726, 152)
        Me.ZOrtHöhe.MaxLength = 30
        Me.ZOrtHöhe.Name = "ZOrtHöhe"
        Me.ZOrtHöhe.ReadOnly = True
        Me.ZOrtHöhe.Size = New System.Drawing.Size(36, 22)
        Me.ZOrtHöhe.TabIndex = 86
        Me.ZOrtHöhe.TabStop = False
        Me.ZOrtHöhe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ZOrtHöhe.WordWrap = False
        '
        'SOrtBeschr
        '
        Me.SOrtBeschr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SOrtBeschr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SOrtBeschr.HideSelection = False
        Me.SOrtBeschr.Location = New System.Drawing.Point(128, 32)
        Me.SOrtBeschr.MaxLength = 30
        Me.SOrtBeschr.Name = "SOrtBeschr"
        Me.SOrtBeschr.ReadOnly = True
        Me.SOrtBeschr.Size = New System.Drawing.Size(344, 20)
        Me.SOrtBeschr.TabIndex = 89
        Me.SOrtBeschr.TabStop = False
        Me.SOrtBeschr.WordWrap = False
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(32, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 17)
        Me.Label11.TabIndex = 90
        Me.Label11.Text = "Beschreibung"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(80, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 17)
        Me.Label12.TabIndex = 91
        Me.Label12.Text = "Name"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SOrtName
        '
        Me.SOrtName.BackColor = System.Drawing.Color.White
        Me.SOrtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SOrtName.HideSelection = False
        Me.SOrtName.Location = New System.Drawing.Point(128, 8)
        Me.SOrtName.MaxLength = 30
        Me.SOrtName.Name = "SOrtName"
        Me.SOrtName.Size = New System.Drawing.Size(344, 20)
        Me.SOrtName.TabIndex = 1
        Me.SOrtName.WordWrap = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(164, 56)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 17)
        Me.Label13.TabIndex = 93
        Me.Label13.Text = "m"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ZOrtName
        '
        Me.ZOrtName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ZOrtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZOrtName.HideSelection = False
        Me.ZOrtName.Location = New System.Drawing.Point(725, 104)
        Me.ZOrtName.MaxLength = 30
        Me.ZOrtName.Name = "ZOrtName"
        Me.ZOrtName.ReadOnly = True
        Me.ZOrtName.Size = New System.Drawing.Size(344, 20)
        Me.ZOrtName.TabIndex = 95
        Me.ZOrtName.TabStop = False
        Me.ZOrtName.WordWrap = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(671, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 17)
        Me.Label6.TabIndex = 94
        Me.Label6.Text = "Name"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(619, 128)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(103, 17)
        Me.Label14.TabIndex = 97
        Me.Label14.Text = "Beschreibung"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'ZOrtBeschr
        '
        Me.ZOrtBeschr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ZOrtBeschr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZOrtBeschr.HideSelection = False
        Me.ZOrtBeschr.Location = New System.Drawing.Point(725, 128)
        Me.ZOrtBeschr.MaxLength = 30
        Me.ZOrtBeschr.Name = "ZOrtBeschr"
        Me.ZOrtBeschr.ReadOnly = True
        Me.ZOrtBeschr.Size = New System.Drawing.Size(344, 20)
        Me.ZOrtBeschr.TabIndex = 96
        Me.ZOrtBeschr.TabStop = False
        Me.ZOrtBeschr.WordWrap = False
        '
        'btnNeu
        '
        Me.btnNeu.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnNeu.Enabled = False
        Me.btnNeu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnNeu.Location = New System.Drawing.Point(616, 624)
        Me.btnNeu.Name = "btnNeu"
        Me.btnNeu.Size = New System.Drawing.Size(120, 23)
        Me.btnNeu.TabIndex = 4
        Me.btnNeu.Text = "Etappe anlegen"
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(952, 624)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(120, 23)
        Me.btnHelp.TabIndex = 7
        Me.btnHelp.Text = "Hilfe"
        '
        'btnESC
        '
        Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnESC.Location = New System.Drawing.Point(784, 624)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.Size = New System.Drawing.Size(120, 23)
        Me.btnESC.TabIndex = 5
        Me.btnESC.Text = "Abbrechen"
        '
        'btnKarte
        '
        Me.btnKarte.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btnKarte.Enabled = False
        Me.btnKarte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnKarte.Location = New System.Drawing.Point(144, 624)
        Me.btnKarte.Name = "btnKarte"
        Me.btnKarte.Size = New System.Drawing.Size(200, 23)
        Me.btnKarte.TabIndex = 6
        Me.btnKarte.Text = "Startorte über Karte eingrenzen"
        Me.btnKarte.Visible = False
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(760, 554)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(104, 17)
        Me.Label16.TabIndex = 105
        Me.Label16.Text = "geplante Länge"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(763, 512)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(101, 32)
        Me.Label17.TabIndex = 106
        Me.Label17.Text = "kalkulierte Mindestlänge"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(560, 554)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(128, 17)
        Me.Label18.TabIndex = 107
        Me.Label18.Text = "Höhendifferenz"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(616, 512)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(72, 32)
        Me.Label19.TabIndex = 108
        Me.Label19.Text = "Entfernung (Luftlinie)"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Entfernung
        '
        Me.Entfernung.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Entfernung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Entfernung.HideSelection = False
        Me.Entfernung.Location = New System.Drawing.Point(688, 520)
        Me.Entfernung.MaxLength = 30
        Me.Entfernung.Name = "Entfernung"
        Me.Entfernung.ReadOnly = True
        Me.Entfernung.Size = New System.Drawing.Size(40, 22)
        Me.Entfernung.TabIndex = 109
        Me.Entfernung.TabStop = False
        Me.Entfernung.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Entfernung.WordWrap = False
        '
        'HöhenDiff
        '
        Me.HöhenDiff.BackColor = System.Drawing.Color.WhiteSmoke
        Me.HöhenDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.HöhenDiff.HideSelection = False
        Me.HöhenDiff.Location = New System.Drawing.Point(688, 552)
        Me.HöhenDiff.MaxLength = 30
        Me.HöhenDiff.Name = "HöhenDiff"
        Me.HöhenDiff.ReadOnly = True
        Me.HöhenDiff.Size = New System.Drawing.Size(40, 22)
        Me.HöhenDiff.TabIndex = 110
        Me.HöhenDiff.TabStop = False
        Me.HöhenDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.HöhenDiff.WordWrap = False
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(728, 554)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(20, 17)
        Me.Label20.TabIndex = 111
        Me.Label20.Text = "m"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(728, 522)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(29, 17)
        Me.Label21.TabIndex = 112
        Me.Label21.Text = "km"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(904, 522)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(34, 17)
        Me.Label22.TabIndex = 114
        Me.Label22.Text = "km"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'KalkMinLg
        '
        Me.KalkMinLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.KalkMinLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.KalkMinLg.HideSelection = False
        Me.KalkMinLg.Location = New System.Drawing.Point(864, 520)
        Me.KalkMinLg.MaxLength = 30
        Me.KalkMinLg.Name = "KalkMinLg"
        Me.KalkMinLg.ReadOnly = True
        Me.KalkMinLg.Size = New System.Drawing.Size(40, 22)
        Me.KalkMinLg.TabIndex = 113
        Me.KalkMinLg.TabStop = False
        Me.KalkMinLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.KalkMinLg.WordWrap = False
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(904, 554)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(34, 17)
        Me.Label23.TabIndex = 116
        Me.Label23.Text = "km"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PlanLg
        '
        Me.PlanLg.BackColor = System.Drawing.Color.White
        Me.PlanLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlanLg.HideSelection = False
        Me.PlanLg.Location = New System.Drawing.Point(864, 552)
        Me.PlanLg.MaxLength = 5
        Me.PlanLg.Name = "PlanLg"
        Me.PlanLg.Size = New System.Drawing.Size(40, 22)
        Me.PlanLg.TabIndex = 2
        Me.PlanLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PlanLg.WordWrap = False
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(480, 586)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(136, 17)
        Me.Label24.TabIndex = 118
        Me.Label24.Text = "Beschreibung Etappe"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpBeschr
        '
        Me.EtpBeschr.BackColor = System.Drawing.Color.White
        Me.EtpBeschr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpBeschr.HideSelection = False
        Me.EtpBeschr.Location = New System.Drawing.Point(616, 584)
        Me.EtpBeschr.MaxLength = 120
        Me.EtpBeschr.Name = "EtpBeschr"
        Me.EtpBeschr.Size = New System.Drawing.Size(456, 22)
        Me.EtpBeschr.TabIndex = 3
        '
        'Rundkurs
        '
        Me.Rundkurs.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Rundkurs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rundkurs.Location = New System.Drawing.Point(951, 510)
        Me.Rundkurs.Name = "Rundkurs"
        Me.Rundkurs.Size = New System.Drawing.Size(120, 36)
        Me.Rundkurs.TabIndex = 122
        Me.Rundkurs.TabStop = False
        Me.Rundkurs.Text = "Rundkurs   (auch teilweise)"
        Me.Rundkurs.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(935, 554)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(100, 17)
        Me.Label27.TabIndex = 124
        Me.Label27.Text = "Fahrzeit (h:mm)"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Fahrzeit
        '
        Me.Fahrzeit.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Fahrzeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Fahrzeit.HideSelection = False
        Me.Fahrzeit.Location = New System.Drawing.Point(1031, 552)
        Me.Fahrzeit.MaxLength = 30
        Me.Fahrzeit.Name = "Fahrzeit"
        Me.Fahrzeit.ReadOnly = True
        Me.Fahrzeit.Size = New System.Drawing.Size(40, 22)
        Me.Fahrzeit.TabIndex = 125
        Me.Fahrzeit.TabStop = False
        Me.Fahrzeit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Fahrzeit.WordWrap = False
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(632, 28)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(92, 17)
        Me.Label26.TabIndex = 126
        Me.Label26.Text = "2. Koeffizient"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Coeff
        '
        Me.Coeff.BackColor = System.Drawing.Color.LightYellow
        Me.Coeff.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Coeff.CaptionVisible = False
        Me.Coeff.DataMember = ""
        Me.Coeff.Enabled = False
        Me.Coeff.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Coeff.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Coeff.Location = New System.Drawing.Point(724, 8)
        Me.Coeff.Name = "Coeff"
        Me.Coeff.ReadOnly = True
        Me.Coeff.RowHeadersVisible = False
        Me.Coeff.RowHeaderWidth = 0
        Me.Coeff.Size = New System.Drawing.Size(344, 89)
        Me.Coeff.TabIndex = 127
        Me.Coeff.TabStop = False
        '
        'CoeffZiffer
        '
        Me.CoeffZiffer.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CoeffZiffer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CoeffZiffer.HideSelection = False
        Me.CoeffZiffer.Location = New System.Drawing.Point(708, 44)
        Me.CoeffZiffer.MaxLength = 30
        Me.CoeffZiffer.Name = "CoeffZiffer"
        Me.CoeffZiffer.ReadOnly = True
        Me.CoeffZiffer.Size = New System.Drawing.Size(16, 22)
        Me.CoeffZiffer.TabIndex = 128
        Me.CoeffZiffer.TabStop = False
        Me.CoeffZiffer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CoeffZiffer.WordWrap = False
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(628, 48)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 17)
        Me.Label28.TabIndex = 129
        Me.Label28.Text = "ausgewählt:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Label28.Visible = False
        '
        'EtpNeuDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1088, 656)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.CoeffZiffer)
        Me.Controls.Add(Me.Coeff)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Fahrzeit)
        Me.Controls.Add(Me.EtpBeschr)
        Me.Controls.Add(Me.PlanLg)
        Me.Controls.Add(Me.KalkMinLg)
        Me.Controls.Add(Me.HöhenDiff)
        Me.Controls.Add(Me.Entfernung)
        Me.Controls.Add(Me.ZOrtBeschr)
        Me.Controls.Add(Me.ZOrtName)
        Me.Controls.Add(Me.SOrtName)
        Me.Controls.Add(Me.SOrtBeschr)
        Me.Controls.Add(Me.ZOrtHöhe)
        Me.Controls.Add(Me.BrMin)
        Me.Controls.Add(Me.BrGrad)
        Me.Controls.Add(Me.LgMin)
        Me.Controls.Add(Me.LgWO)
        Me.Controls.Add(Me.LgGrad)
        Me.Controls.Add(Me.SOrtHöhe)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Rundkurs)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.btnNeu)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnESC)
        Me.Controls.Add(Me.btnKarte)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ZOrte)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SOrte)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EtpNeuDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Etappe neu anlegen"
        CType(Me.SOrte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ZOrte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Coeff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
