<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimModJFDialog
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

    Friend WithEvents SimName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents EtpName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents EtpTyp As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents EtpLg As System.Windows.Forms.TextBox
    Friend WithEvents EtpHDiff As System.Windows.Forms.TextBox
    Friend WithEvents EtpBrgKat As System.Windows.Forms.TextBox
    Friend WithEvents EtpSprCnt As System.Windows.Forms.TextBox
    Friend WithEvents Fahrer As System.Windows.Forms.DataGrid
    Friend WithEvents gpPlMin As System.Windows.Forms.GroupBox
    Friend WithEvents minus1 As System.Windows.Forms.Button
    Friend WithEvents minus8 As System.Windows.Forms.Button
    Friend WithEvents minus7 As System.Windows.Forms.Button
    Friend WithEvents minus6 As System.Windows.Forms.Button
    Friend WithEvents minus5 As System.Windows.Forms.Button
    Friend WithEvents minus4 As System.Windows.Forms.Button
    Friend WithEvents minus3 As System.Windows.Forms.Button
    Friend WithEvents minus2 As System.Windows.Forms.Button
    Friend WithEvents minus0 As System.Windows.Forms.Button
    Friend WithEvents plus1 As System.Windows.Forms.Button
    Friend WithEvents plus8 As System.Windows.Forms.Button
    Friend WithEvents plus7 As System.Windows.Forms.Button
    Friend WithEvents plus6 As System.Windows.Forms.Button
    Friend WithEvents plus5 As System.Windows.Forms.Button
    Friend WithEvents plus4 As System.Windows.Forms.Button
    Friend WithEvents plus3 As System.Windows.Forms.Button
    Friend WithEvents plus2 As System.Windows.Forms.Button
    Friend WithEvents plus0 As System.Windows.Forms.Button
    Friend WithEvents LblFhr As System.Windows.Forms.Label
    Friend WithEvents lbl1Proz As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Spieler As System.Windows.Forms.TextBox
    Friend WithEvents btnZrck As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Team As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SimModJFDialog))
        Me.SimName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnZrck = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.EtpName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EtpLg = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.EtpHDiff = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.EtpBrgKat = New System.Windows.Forms.TextBox()
        Me.EtpSprCnt = New System.Windows.Forms.TextBox()
        Me.EtpTyp = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Fahrer = New System.Windows.Forms.DataGrid()
        Me.LblFhr = New System.Windows.Forms.Label()
        Me.gpPlMin = New System.Windows.Forms.GroupBox()
        Me.lbl1Proz = New System.Windows.Forms.Label()
        Me.minus1 = New System.Windows.Forms.Button()
        Me.minus8 = New System.Windows.Forms.Button()
        Me.minus7 = New System.Windows.Forms.Button()
        Me.minus6 = New System.Windows.Forms.Button()
        Me.minus5 = New System.Windows.Forms.Button()
        Me.minus4 = New System.Windows.Forms.Button()
        Me.minus3 = New System.Windows.Forms.Button()
        Me.minus2 = New System.Windows.Forms.Button()
        Me.minus0 = New System.Windows.Forms.Button()
        Me.plus1 = New System.Windows.Forms.Button()
        Me.plus8 = New System.Windows.Forms.Button()
        Me.plus7 = New System.Windows.Forms.Button()
        Me.plus6 = New System.Windows.Forms.Button()
        Me.plus5 = New System.Windows.Forms.Button()
        Me.plus4 = New System.Windows.Forms.Button()
        Me.plus3 = New System.Windows.Forms.Button()
        Me.plus2 = New System.Windows.Forms.Button()
        Me.plus0 = New System.Windows.Forms.Button()
        Me.Spieler = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.Team = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        CType(Me.Fahrer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpPlMin.SuspendLayout()
        Me.SuspendLayout()
        '
        'SimName
        '
        Me.SimName.BackColor = System.Drawing.SystemColors.Info
        Me.SimName.Enabled = False
        Me.SimName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SimName.HideSelection = False
        Me.SimName.Location = New System.Drawing.Point(104, 56)
        Me.SimName.MaxLength = 30
        Me.SimName.Name = "SimName"
        Me.SimName.ReadOnly = True
        Me.SimName.Size = New System.Drawing.Size(432, 22)
        Me.SimName.TabIndex = 27
        Me.SimName.WordWrap = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 32)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "ausgewählte Simulation: "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'btnZrck
        '
        Me.btnZrck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnZrck.Location = New System.Drawing.Point(246, 392)
        Me.btnZrck.Name = "btnZrck"
        Me.btnZrck.Size = New System.Drawing.Size(96, 23)
        Me.btnZrck.TabIndex = 31
        Me.btnZrck.Text = "Zurücksetzenen"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOK.Location = New System.Drawing.Point(104, 392)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(96, 23)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "OK"
        '
        'EtpName
        '
        Me.EtpName.BackColor = System.Drawing.SystemColors.Info
        Me.EtpName.Enabled = False
        Me.EtpName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpName.HideSelection = False
        Me.EtpName.Location = New System.Drawing.Point(104, 96)
        Me.EtpName.MaxLength = 30
        Me.EtpName.Name = "EtpName"
        Me.EtpName.ReadOnly = True
        Me.EtpName.Size = New System.Drawing.Size(432, 22)
        Me.EtpName.TabIndex = 34
        Me.EtpName.WordWrap = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(15, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 32)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "ausgewählte Etappe: "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpLg
        '
        Me.EtpLg.BackColor = System.Drawing.SystemColors.Info
        Me.EtpLg.Enabled = False
        Me.EtpLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpLg.HideSelection = False
        Me.EtpLg.Location = New System.Drawing.Point(352, 128)
        Me.EtpLg.MaxLength = 30
        Me.EtpLg.Name = "EtpLg"
        Me.EtpLg.ReadOnly = True
        Me.EtpLg.Size = New System.Drawing.Size(32, 22)
        Me.EtpLg.TabIndex = 36
        Me.EtpLg.WordWrap = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(256, 130)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Etappenlänge: "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpHDiff
        '
        Me.EtpHDiff.BackColor = System.Drawing.SystemColors.Info
        Me.EtpHDiff.Enabled = False
        Me.EtpHDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpHDiff.HideSelection = False
        Me.EtpHDiff.Location = New System.Drawing.Point(504, 128)
        Me.EtpHDiff.MaxLength = 30
        Me.EtpHDiff.Name = "EtpHDiff"
        Me.EtpHDiff.ReadOnly = True
        Me.EtpHDiff.Size = New System.Drawing.Size(32, 22)
        Me.EtpHDiff.TabIndex = 38
        Me.EtpHDiff.WordWrap = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(400, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Höhendifferenz: "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(232, 162)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 16)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Berge (Kategorie) "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(0, 162)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 16)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Wertungen:  ZwSprint (Anz.) "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpBrgKat
        '
        Me.EtpBrgKat.BackColor = System.Drawing.SystemColors.Info
        Me.EtpBrgKat.Enabled = False
        Me.EtpBrgKat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpBrgKat.HideSelection = False
        Me.EtpBrgKat.Location = New System.Drawing.Point(352, 160)
        Me.EtpBrgKat.MaxLength = 30
        Me.EtpBrgKat.Name = "EtpBrgKat"
        Me.EtpBrgKat.ReadOnly = True
        Me.EtpBrgKat.Size = New System.Drawing.Size(184, 22)
        Me.EtpBrgKat.TabIndex = 43
        Me.EtpBrgKat.WordWrap = False
        '
        'EtpSprCnt
        '
        Me.EtpSprCnt.BackColor = System.Drawing.SystemColors.Info
        Me.EtpSprCnt.Enabled = False
        Me.EtpSprCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpSprCnt.HideSelection = False
        Me.EtpSprCnt.Location = New System.Drawing.Point(200, 160)
        Me.EtpSprCnt.MaxLength = 30
        Me.EtpSprCnt.Name = "EtpSprCnt"
        Me.EtpSprCnt.ReadOnly = True
        Me.EtpSprCnt.Size = New System.Drawing.Size(32, 22)
        Me.EtpSprCnt.TabIndex = 42
        Me.EtpSprCnt.WordWrap = False
        '
        'EtpTyp
        '
        Me.EtpTyp.BackColor = System.Drawing.SystemColors.Info
        Me.EtpTyp.Enabled = False
        Me.EtpTyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpTyp.HideSelection = False
        Me.EtpTyp.Location = New System.Drawing.Point(104, 128)
        Me.EtpTyp.MaxLength = 30
        Me.EtpTyp.Name = "EtpTyp"
        Me.EtpTyp.ReadOnly = True
        Me.EtpTyp.Size = New System.Drawing.Size(128, 22)
        Me.EtpTyp.TabIndex = 45
        Me.EtpTyp.Text = "EinzelZeitFahren"
        Me.EtpTyp.WordWrap = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(40, 130)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Typ: "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Fahrer
        '
        Me.Fahrer.CaptionVisible = False
        Me.Fahrer.DataMember = ""
        Me.Fahrer.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Fahrer.Location = New System.Drawing.Point(104, 200)
        Me.Fahrer.Name = "Fahrer"
        Me.Fahrer.ReadOnly = True
        Me.Fahrer.RowHeadersVisible = False
        Me.Fahrer.RowHeaderWidth = 0
        Me.Fahrer.Size = New System.Drawing.Size(384, 176)
        Me.Fahrer.TabIndex = 46
        '
        'LblFhr
        '
        Me.LblFhr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFhr.Location = New System.Drawing.Point(48, 220)
        Me.LblFhr.Name = "LblFhr"
        Me.LblFhr.Size = New System.Drawing.Size(56, 16)
        Me.LblFhr.TabIndex = 47
        Me.LblFhr.Text = "Fahrer:"
        Me.LblFhr.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'gpPlMin
        '
        Me.gpPlMin.Controls.Add(Me.lbl1Proz)
        Me.gpPlMin.Controls.Add(Me.minus1)
        Me.gpPlMin.Controls.Add(Me.minus8)
        Me.gpPlMin.Controls.Add(Me.minus7)
        Me.gpPlMin.Controls.Add(Me.minus6)
        Me.gpPlMin.Controls.Add(Me.minus5)
        Me.gpPlMin.Controls.Add(Me.minus4)
        Me.gpPlMin.Controls.Add(Me.minus3)
        Me.gpPlMin.Controls.Add(Me.minus2)
        Me.gpPlMin.Controls.Add(Me.minus0)
        Me.gpPlMin.Controls.Add(Me.plus1)
        Me.gpPlMin.Controls.Add(Me.plus8)
        Me.gpPlMin.Controls.Add(Me.plus7)
        Me.gpPlMin.Controls.Add(Me.plus6)
        Me.gpPlMin.Controls.Add(Me.plus5)
        Me.gpPlMin.Controls.Add(Me.plus4)
        Me.gpPlMin.Controls.Add(Me.plus3)
        Me.gpPlMin.Controls.Add(Me.plus2)
        Me.gpPlMin.Controls.Add(Me.plus0)
        Me.gpPlMin.Location = New System.Drawing.Point(484, 194)
        Me.gpPlMin.Name = "gpPlMin"
        Me.gpPlMin.Size = New System.Drawing.Size(52, 181)
        Me.gpPlMin.TabIndex = 67
        Me.gpPlMin.TabStop = False
        '
        'lbl1Proz
        '
        Me.lbl1Proz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1Proz.Location = New System.Drawing.Point(4, 8)
        Me.lbl1Proz.Name = "lbl1Proz"
        Me.lbl1Proz.Size = New System.Drawing.Size(40, 16)
        Me.lbl1Proz.TabIndex = 85
        Me.lbl1Proz.Text = "je 1%"
        Me.lbl1Proz.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'minus1
        '
        Me.minus1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minus1.Location = New System.Drawing.Point(28, 44)
        Me.minus1.Name = "minus1"
        Me.minus1.Size = New System.Drawing.Size(17, 17)
        Me.minus1.TabIndex = 84
        Me.minus1.Text = "-"
        Me.minus1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'minus8
        '
        Me.minus8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minus8.Location = New System.Drawing.Point(28, 163)
        Me.minus8.Name = "minus8"
        Me.minus8.Size = New System.Drawing.Size(17, 17)
        Me.minus8.TabIndex = 83
        Me.minus8.Text = "-"
        Me.minus8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'minus7
        '
        Me.minus7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minus7.Location = New System.Drawing.Point(28, 146)
        Me.minus7.Name = "minus7"
        Me.minus7.Size = New System.Drawing.Size(17, 17)
        Me.minus7.TabIndex = 82
        Me.minus7.Text = "-"
        Me.minus7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'minus6
        '
        Me.minus6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minus6.Location = New System.Drawing.Point(28, 129)
        Me.minus6.Name = "minus6"
        Me.minus6.Size = New System.Drawing.Size(17, 17)
        Me.minus6.TabIndex = 81
        Me.minus6.Text = "-"
        Me.minus6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'minus5
        '
        Me.minus5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minus5.Location = New System.Drawing.Point(28, 112)
        Me.minus5.Name = "minus5"
        Me.minus5.Size = New System.Drawing.Size(17, 17)
        Me.minus5.TabIndex = 80
        Me.minus5.Text = "-"
        Me.minus5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'minus4
        '
        Me.minus4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minus4.Location = New System.Drawing.Point(28, 95)
        Me.minus4.Name = "minus4"
        Me.minus4.Size = New System.Drawing.Size(17, 17)
        Me.minus4.TabIndex = 79
        Me.minus4.Text = "-"
        Me.minus4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'minus3
        '
        Me.minus3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minus3.Location = New System.Drawing.Point(28, 78)
        Me.minus3.Name = "minus3"
        Me.minus3.Size = New System.Drawing.Size(17, 17)
        Me.minus3.TabIndex = 78
        Me.minus3.Text = "-"
        Me.minus3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'minus2
        '
        Me.minus2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minus2.Location = New System.Drawing.Point(28, 61)
        Me.minus2.Name = "minus2"
        Me.minus2.Size = New System.Drawing.Size(17, 17)
        Me.minus2.TabIndex = 77
        Me.minus2.Text = "-"
        Me.minus2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'minus0
        '
        Me.minus0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minus0.Location = New System.Drawing.Point(28, 27)
        Me.minus0.Name = "minus0"
        Me.minus0.Size = New System.Drawing.Size(17, 17)
        Me.minus0.TabIndex = 76
        Me.minus0.Text = "-"
        Me.minus0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plus1
        '
        Me.plus1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plus1.Location = New System.Drawing.Point(6, 44)
        Me.plus1.Name = "plus1"
        Me.plus1.Size = New System.Drawing.Size(17, 17)
        Me.plus1.TabIndex = 75
        Me.plus1.Text = "+"
        Me.plus1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plus8
        '
        Me.plus8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plus8.Location = New System.Drawing.Point(6, 163)
        Me.plus8.Name = "plus8"
        Me.plus8.Size = New System.Drawing.Size(17, 17)
        Me.plus8.TabIndex = 74
        Me.plus8.Text = "+"
        Me.plus8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plus7
        '
        Me.plus7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plus7.Location = New System.Drawing.Point(6, 146)
        Me.plus7.Name = "plus7"
        Me.plus7.Size = New System.Drawing.Size(17, 17)
        Me.plus7.TabIndex = 73
        Me.plus7.Text = "+"
        Me.plus7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plus6
        '
        Me.plus6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plus6.Location = New System.Drawing.Point(6, 129)
        Me.plus6.Name = "plus6"
        Me.plus6.Size = New System.Drawing.Size(17, 17)
        Me.plus6.TabIndex = 72
        Me.plus6.Text = "+"
        Me.plus6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plus5
        '
        Me.plus5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plus5.Location = New System.Drawing.Point(6, 112)
        Me.plus5.Name = "plus5"
        Me.plus5.Size = New System.Drawing.Size(17, 17)
        Me.plus5.TabIndex = 71
        Me.plus5.Text = "+"
        Me.plus5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plus4
        '
        Me.plus4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plus4.Location = New System.Drawing.Point(6, 95)
        Me.plus4.Name = "plus4"
        Me.plus4.Size = New System.Drawing.Size(17, 17)
        Me.plus4.TabIndex = 70
        Me.plus4.Text = "+"
        Me.plus4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plus3
        '
        Me.plus3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plus3.Location = New System.Drawing.Point(6, 78)
        Me.plus3.Name = "plus3"
        Me.plus3.Size = New System.Drawing.Size(17, 17)
        Me.plus3.TabIndex = 69
        Me.plus3.Text = "+"
        Me.plus3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plus2
        '
        Me.plus2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plus2.Location = New System.Drawing.Point(6, 61)
        Me.plus2.Name = "plus2"
        Me.plus2.Size = New System.Drawing.Size(17, 17)
        Me.plus2.TabIndex = 68
        Me.plus2.Text = "+"
        Me.plus2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plus0
        '
        Me.plus0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plus0.Location = New System.Drawing.Point(6, 27)
        Me.plus0.Name = "plus0"
        Me.plus0.Size = New System.Drawing.Size(17, 17)
        Me.plus0.TabIndex = 67
        Me.plus0.Text = "+"
        Me.plus0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Spieler
        '
        Me.Spieler.BackColor = System.Drawing.SystemColors.Info
        Me.Spieler.Enabled = False
        Me.Spieler.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Spieler.HideSelection = False
        Me.Spieler.Location = New System.Drawing.Point(104, 16)
        Me.Spieler.MaxLength = 30
        Me.Spieler.Name = "Spieler"
        Me.Spieler.ReadOnly = True
        Me.Spieler.Size = New System.Drawing.Size(128, 22)
        Me.Spieler.TabIndex = 69
        Me.Spieler.WordWrap = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(24, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 18)
        Me.Label7.TabIndex = 68
        Me.Label7.Text = "Spieler: "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(388, 392)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(96, 23)
        Me.btnHelp.TabIndex = 70
        Me.btnHelp.Text = "Hilfe"
        '
        'Team
        '
        Me.Team.BackColor = System.Drawing.SystemColors.Info
        Me.Team.Enabled = False
        Me.Team.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Team.HideSelection = False
        Me.Team.Location = New System.Drawing.Point(296, 16)
        Me.Team.MaxLength = 30
        Me.Team.Name = "Team"
        Me.Team.ReadOnly = True
        Me.Team.Size = New System.Drawing.Size(240, 22)
        Me.Team.TabIndex = 71
        Me.Team.WordWrap = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(248, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 18)
        Me.Label9.TabIndex = 72
        Me.Label9.Text = "Team: "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SimModJFDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(552, 430)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Team)
        Me.Controls.Add(Me.Spieler)
        Me.Controls.Add(Me.EtpTyp)
        Me.Controls.Add(Me.EtpBrgKat)
        Me.Controls.Add(Me.EtpSprCnt)
        Me.Controls.Add(Me.EtpHDiff)
        Me.Controls.Add(Me.EtpLg)
        Me.Controls.Add(Me.EtpName)
        Me.Controls.Add(Me.SimName)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.gpPlMin)
        Me.Controls.Add(Me.LblFhr)
        Me.Controls.Add(Me.Fahrer)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnZrck)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SimModJFDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einflussnahme Leistungsfähigkeit"
        CType(Me.Fahrer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpPlMin.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
