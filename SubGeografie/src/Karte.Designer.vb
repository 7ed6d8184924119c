Partial Class Karte
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das 
    'Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents BrMin As System.Windows.Forms.TextBox
    Friend WithEvents BrGrad As System.Windows.Forms.TextBox
    Friend WithEvents LgMin As System.Windows.Forms.TextBox
    Friend WithEvents LgWO As System.Windows.Forms.TextBox
    Friend WithEvents LgGrad As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtnNeu As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents AbstLg As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents AbstBr As System.Windows.Forms.TextBox
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents BtnHelp As System.Windows.Forms.Button
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents Meer As System.Windows.Forms.RadioButton
    Friend WithEvents Land As System.Windows.Forms.RadioButton
    Friend WithEvents Folge As System.Windows.Forms.TextBox
    Friend WithEvents VerwUmriss As System.Windows.Forms.GroupBox
    Friend WithEvents BtnLupePLus As System.Windows.Forms.Button
    Friend WithEvents BtnLupeMinus As System.Windows.Forms.Button
    Friend WithEvents BtnOrteMinus As System.Windows.Forms.Button
    Friend WithEvents BtnOrtePlus As System.Windows.Forms.Button
    Friend WithEvents BtnPoint As System.Windows.Forms.Button
    Friend WithEvents BtnUmriss As System.Windows.Forms.Button
    Friend WithEvents BtnAusschnitt As System.Windows.Forms.Button
    Friend WithEvents PicKarte As System.Windows.Forms.Panel
    Friend WithEvents VerwEtappe As System.Windows.Forms.GroupBox
    Friend WithEvents BtnVV As System.Windows.Forms.Button
    Friend WithEvents BtnBrgK3 As System.Windows.Forms.Button
    Friend WithEvents BtnBrgK4 As System.Windows.Forms.Button
    Friend WithEvents BtnZwZt As System.Windows.Forms.Button
    Friend WithEvents BtnSprint As System.Windows.Forms.Button
    Friend WithEvents BtnBrgK1 As System.Windows.Forms.Button
    Friend WithEvents BtnBrgK2 As System.Windows.Forms.Button
    Friend WithEvents BtnBrgHC As System.Windows.Forms.Button
    Friend WithEvents GpProfil As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents Profil As System.Windows.Forms.PictureBox
    Friend WithEvents BtnAbschnitt As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BtnESC As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Karte))
        Me.BrMin = New System.Windows.Forms.TextBox
        Me.BrGrad = New System.Windows.Forms.TextBox
        Me.LgMin = New System.Windows.Forms.TextBox
        Me.LgWO = New System.Windows.Forms.TextBox
        Me.LgGrad = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.BtnNeu = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Meer = New System.Windows.Forms.RadioButton
        Me.Land = New System.Windows.Forms.RadioButton
        Me.AbstLg = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.AbstBr = New System.Windows.Forms.TextBox
        Me.BtnDel = New System.Windows.Forms.Button
        Me.BtnHelp = New System.Windows.Forms.Button
        Me.BtnOK = New System.Windows.Forms.Button
        Me.PicKarte = New System.Windows.Forms.Panel
        Me.Folge = New System.Windows.Forms.TextBox
        Me.VerwUmriss = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.BtnLupePLus = New System.Windows.Forms.Button
        Me.BtnLupeMinus = New System.Windows.Forms.Button
        Me.BtnOrteMinus = New System.Windows.Forms.Button
        Me.BtnOrtePlus = New System.Windows.Forms.Button
        Me.BtnPoint = New System.Windows.Forms.Button
        Me.BtnAusschnitt = New System.Windows.Forms.Button
        Me.BtnUmriss = New System.Windows.Forms.Button
        Me.VerwEtappe = New System.Windows.Forms.GroupBox
        Me.BtnZwZt = New System.Windows.Forms.Button
        Me.BtnSprint = New System.Windows.Forms.Button
        Me.BtnBrgK1 = New System.Windows.Forms.Button
        Me.BtnBrgK2 = New System.Windows.Forms.Button
        Me.BtnBrgHC = New System.Windows.Forms.Button
        Me.BtnVV = New System.Windows.Forms.Button
        Me.BtnBrgK3 = New System.Windows.Forms.Button
        Me.BtnBrgK4 = New System.Windows.Forms.Button
        Me.GpProfil = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Label63 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label67 = New System.Windows.Forms.Label
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.Profil = New System.Windows.Forms.PictureBox
        Me.BtnAbschnitt = New System.Windows.Forms.Button
        Me.BtnESC = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.VerwUmriss.SuspendLayout()
        Me.VerwEtappe.SuspendLayout()
        Me.GpProfil.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Profil, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BrMin
        '
        Me.BrMin.BackColor = System.Drawing.Color.White
        Me.BrMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BrMin.HideSelection = False
        Me.BrMin.Location = New System.Drawing.Point(184, 16)
        Me.BrMin.MaxLength = 2
        Me.BrMin.Name = "BrMin"
        Me.BrMin.Size = New System.Drawing.Size(24, 22)
        Me.BrMin.TabIndex = 6
        Me.BrMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.BrMin.WordWrap = False
        '
        'BrGrad
        '
        Me.BrGrad.BackColor = System.Drawing.Color.White
        Me.BrGrad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BrGrad.HideSelection = False
        Me.BrGrad.Location = New System.Drawing.Point(160, 16)
        Me.BrGrad.MaxLength = 2
        Me.BrGrad.Name = "BrGrad"
        Me.BrGrad.Size = New System.Drawing.Size(24, 22)
        Me.BrGrad.TabIndex = 5
        Me.BrGrad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.BrGrad.WordWrap = False
        '
        'LgMin
        '
        Me.LgMin.BackColor = System.Drawing.Color.White
        Me.LgMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgMin.HideSelection = False
        Me.LgMin.Location = New System.Drawing.Point(88, 16)
        Me.LgMin.MaxLength = 2
        Me.LgMin.Name = "LgMin"
        Me.LgMin.Size = New System.Drawing.Size(24, 22)
        Me.LgMin.TabIndex = 3
        Me.LgMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.LgMin.WordWrap = False
        '
        'LgWO
        '
        Me.LgWO.BackColor = System.Drawing.Color.White
        Me.LgWO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgWO.HideSelection = False
        Me.LgWO.Location = New System.Drawing.Point(48, 16)
        Me.LgWO.MaxLength = 1
        Me.LgWO.Name = "LgWO"
        Me.LgWO.Size = New System.Drawing.Size(16, 22)
        Me.LgWO.TabIndex = 1
        Me.LgWO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.LgWO.WordWrap = False
        '
        'LgGrad
        '
        Me.LgGrad.BackColor = System.Drawing.Color.White
        Me.LgGrad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgGrad.HideSelection = False
        Me.LgGrad.Location = New System.Drawing.Point(64, 16)
        Me.LgGrad.MaxLength = 2
        Me.LgGrad.Name = "LgGrad"
        Me.LgGrad.Size = New System.Drawing.Size(24, 22)
        Me.LgGrad.TabIndex = 2
        Me.LgGrad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.LgGrad.WordWrap = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(112, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 17)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "Breite"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 17)
        Me.Label4.TabIndex = 80
        Me.Label4.Text = "Länge"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BtnNeu
        '
        Me.BtnNeu.Enabled = False
        Me.BtnNeu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BtnNeu.Location = New System.Drawing.Point(440, 16)
        Me.BtnNeu.Name = "btnNeu"
        Me.BtnNeu.Size = New System.Drawing.Size(104, 23)
        Me.BtnNeu.TabIndex = 9
        Me.BtnNeu.Text = "Punkt anlegen"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Meer)
        Me.GroupBox1.Controls.Add(Me.Land)
        Me.GroupBox1.Location = New System.Drawing.Point(232, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(80, 64)
        Me.GroupBox1.TabIndex = 104
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Umgebung"
        '
        'Meer
        '
        Me.Meer.Location = New System.Drawing.Point(8, 40)
        Me.Meer.Name = "Meer"
        Me.Meer.Size = New System.Drawing.Size(48, 16)
        Me.Meer.TabIndex = 25
        Me.Meer.Text = "Meer"
        '
        'Land
        '
        Me.Land.Checked = True
        Me.Land.Location = New System.Drawing.Point(8, 16)
        Me.Land.Name = "Land"
        Me.Land.Size = New System.Drawing.Size(48, 16)
        Me.Land.TabIndex = 24
        Me.Land.TabStop = True
        Me.Land.Text = "Land"
        '
        'AbstLg
        '
        Me.AbstLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AbstLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.AbstLg.HideSelection = False
        Me.AbstLg.Location = New System.Drawing.Point(48, 40)
        Me.AbstLg.MaxLength = 30
        Me.AbstLg.Name = "AbstLg"
        Me.AbstLg.ReadOnly = True
        Me.AbstLg.Size = New System.Drawing.Size(64, 22)
        Me.AbstLg.TabIndex = 22
        Me.AbstLg.TabStop = False
        Me.AbstLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AbstLg.WordWrap = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 17)
        Me.Label1.TabIndex = 106
        Me.Label1.Text = "AbstLg"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(112, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 17)
        Me.Label2.TabIndex = 108
        Me.Label2.Text = "AbstBr"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'AbstBr
        '
        Me.AbstBr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AbstBr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.AbstBr.HideSelection = False
        Me.AbstBr.Location = New System.Drawing.Point(160, 40)
        Me.AbstBr.MaxLength = 30
        Me.AbstBr.Name = "AbstBr"
        Me.AbstBr.ReadOnly = True
        Me.AbstBr.Size = New System.Drawing.Size(64, 22)
        Me.AbstBr.TabIndex = 23
        Me.AbstBr.TabStop = False
        Me.AbstBr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AbstBr.WordWrap = False
        '
        'BtnDel
        '
        Me.BtnDel.Enabled = False
        Me.BtnDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BtnDel.Location = New System.Drawing.Point(440, 40)
        Me.BtnDel.Name = "btnDel"
        Me.BtnDel.Size = New System.Drawing.Size(104, 23)
        Me.BtnDel.TabIndex = 10
        Me.BtnDel.TabStop = False
        Me.BtnDel.Text = "Punkt löschen"
        '
        'BtnHelp
        '
        Me.BtnHelp.Enabled = False
        Me.BtnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnHelp.Location = New System.Drawing.Point(4, 692)
        Me.BtnHelp.Name = "btnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(36, 28)
        Me.BtnHelp.TabIndex = 110
        Me.BtnHelp.TabStop = False
        Me.BtnHelp.Text = "Hilfe"
        '
        'BtnOK
        '
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BtnOK.Location = New System.Drawing.Point(4, 660)
        Me.BtnOK.Name = "btnOK"
        Me.BtnOK.Size = New System.Drawing.Size(36, 28)
        Me.BtnOK.TabIndex = 111
        Me.BtnOK.TabStop = False
        Me.BtnOK.Text = "OK"
        '
        'PicKarte
        '
        Me.PicKarte.AutoScroll = True
        Me.PicKarte.BackColor = System.Drawing.Color.White
        Me.PicKarte.Location = New System.Drawing.Point(44, 0)
        Me.PicKarte.Name = "picKarte"
        Me.PicKarte.Size = New System.Drawing.Size(1040, 704)
        Me.PicKarte.TabIndex = 112
        '
        'Folge
        '
        Me.Folge.BackColor = System.Drawing.Color.White
        Me.Folge.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Folge.HideSelection = False
        Me.Folge.Location = New System.Drawing.Point(384, 16)
        Me.Folge.MaxLength = 6
        Me.Folge.Name = "Folge"
        Me.Folge.Size = New System.Drawing.Size(40, 22)
        Me.Folge.TabIndex = 8
        Me.Folge.TabStop = False
        Me.Folge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Folge.WordWrap = False
        '
        'VerwUmriss
        '
        Me.VerwUmriss.Controls.Add(Me.LgMin)
        Me.VerwUmriss.Controls.Add(Me.BrGrad)
        Me.VerwUmriss.Controls.Add(Me.LgWO)
        Me.VerwUmriss.Controls.Add(Me.BrMin)
        Me.VerwUmriss.Controls.Add(Me.LgGrad)
        Me.VerwUmriss.Controls.Add(Me.Label3)
        Me.VerwUmriss.Controls.Add(Me.Label4)
        Me.VerwUmriss.Controls.Add(Me.BtnNeu)
        Me.VerwUmriss.Controls.Add(Me.GroupBox1)
        Me.VerwUmriss.Controls.Add(Me.AbstLg)
        Me.VerwUmriss.Controls.Add(Me.Label1)
        Me.VerwUmriss.Controls.Add(Me.Label2)
        Me.VerwUmriss.Controls.Add(Me.AbstBr)
        Me.VerwUmriss.Controls.Add(Me.BtnDel)
        Me.VerwUmriss.Controls.Add(Me.Folge)
        Me.VerwUmriss.Controls.Add(Me.Label6)
        Me.VerwUmriss.Location = New System.Drawing.Point(44, 852)
        Me.VerwUmriss.Name = "VerwUmriss"
        Me.VerwUmriss.Size = New System.Drawing.Size(556, 72)
        Me.VerwUmriss.TabIndex = 113
        Me.VerwUmriss.TabStop = False
        Me.VerwUmriss.Text = "UmrissVerwalten"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(320, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 17)
        Me.Label6.TabIndex = 114
        Me.Label6.Text = "FolgeNr"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BtnLupePLus
        '
        Me.BtnLupePLus.Image = CType(resources.GetObject("btnLupePLus.Image"), System.Drawing.Image)
        Me.BtnLupePLus.Location = New System.Drawing.Point(4, 48)
        Me.BtnLupePLus.Name = "btnLupePLus"
        Me.BtnLupePLus.Size = New System.Drawing.Size(36, 36)
        Me.BtnLupePLus.TabIndex = 114
        '
        'BtnLupeMinus
        '
        Me.BtnLupeMinus.Image = CType(resources.GetObject("btnLupeMinus.Image"), System.Drawing.Image)
        Me.BtnLupeMinus.Location = New System.Drawing.Point(4, 88)
        Me.BtnLupeMinus.Name = "btnLupeMinus"
        Me.BtnLupeMinus.Size = New System.Drawing.Size(36, 36)
        Me.BtnLupeMinus.TabIndex = 115
        '
        'BtnOrteMinus
        '
        Me.BtnOrteMinus.Image = CType(resources.GetObject("btnOrteMinus.Image"), System.Drawing.Image)
        Me.BtnOrteMinus.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnOrteMinus.Location = New System.Drawing.Point(4, 168)
        Me.BtnOrteMinus.Name = "btnOrteMinus"
        Me.BtnOrteMinus.Size = New System.Drawing.Size(36, 36)
        Me.BtnOrteMinus.TabIndex = 117
        '
        'BtnOrtePlus
        '
        Me.BtnOrtePlus.Image = CType(resources.GetObject("btnOrtePlus.Image"), System.Drawing.Image)
        Me.BtnOrtePlus.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnOrtePlus.Location = New System.Drawing.Point(4, 128)
        Me.BtnOrtePlus.Name = "btnOrtePlus"
        Me.BtnOrtePlus.Size = New System.Drawing.Size(36, 36)
        Me.BtnOrtePlus.TabIndex = 116
        '
        'BtnPoint
        '
        Me.BtnPoint.Image = CType(resources.GetObject("btnPoint.Image"), System.Drawing.Image)
        Me.BtnPoint.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnPoint.Location = New System.Drawing.Point(4, 208)
        Me.BtnPoint.Name = "btnPoint"
        Me.BtnPoint.Size = New System.Drawing.Size(36, 36)
        Me.BtnPoint.TabIndex = 118
        '
        'BtnAusschnitt
        '
        Me.BtnAusschnitt.Image = CType(resources.GetObject("btnAusschnitt.Image"), System.Drawing.Image)
        Me.BtnAusschnitt.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnAusschnitt.Location = New System.Drawing.Point(4, 248)
        Me.BtnAusschnitt.Name = "btnAusschnitt"
        Me.BtnAusschnitt.Size = New System.Drawing.Size(36, 36)
        Me.BtnAusschnitt.TabIndex = 119
        '
        'BtnUmriss
        '
        Me.BtnUmriss.Image = CType(resources.GetObject("btnUmriss.Image"), System.Drawing.Image)
        Me.BtnUmriss.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnUmriss.Location = New System.Drawing.Point(4, 8)
        Me.BtnUmriss.Name = "btnUmriss"
        Me.BtnUmriss.Size = New System.Drawing.Size(36, 36)
        Me.BtnUmriss.TabIndex = 120
        '
        'VerwEtappe
        '
        Me.VerwEtappe.Controls.Add(Me.BtnZwZt)
        Me.VerwEtappe.Controls.Add(Me.BtnSprint)
        Me.VerwEtappe.Controls.Add(Me.BtnBrgK1)
        Me.VerwEtappe.Controls.Add(Me.BtnBrgK2)
        Me.VerwEtappe.Controls.Add(Me.BtnBrgHC)
        Me.VerwEtappe.Controls.Add(Me.BtnVV)
        Me.VerwEtappe.Controls.Add(Me.BtnBrgK3)
        Me.VerwEtappe.Controls.Add(Me.BtnBrgK4)
        Me.VerwEtappe.Location = New System.Drawing.Point(0, 320)
        Me.VerwEtappe.Name = "VerwEtappe"
        Me.VerwEtappe.Size = New System.Drawing.Size(44, 336)
        Me.VerwEtappe.TabIndex = 130
        Me.VerwEtappe.TabStop = False
        '
        'BtnZwZt
        '
        Me.BtnZwZt.Image = CType(resources.GetObject("btnZwZt.Image"), System.Drawing.Image)
        Me.BtnZwZt.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnZwZt.Location = New System.Drawing.Point(4, 48)
        Me.BtnZwZt.Name = "btnZwZt"
        Me.BtnZwZt.Size = New System.Drawing.Size(36, 36)
        Me.BtnZwZt.TabIndex = 134
        '
        'BtnSprint
        '
        Me.BtnSprint.Image = CType(resources.GetObject("btnSprint.Image"), System.Drawing.Image)
        Me.BtnSprint.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSprint.Location = New System.Drawing.Point(4, 8)
        Me.BtnSprint.Name = "btnSprint"
        Me.BtnSprint.Size = New System.Drawing.Size(36, 36)
        Me.BtnSprint.TabIndex = 133
        '
        'BtnBrgK1
        '
        Me.BtnBrgK1.Image = CType(resources.GetObject("btnBrgK1.Image"), System.Drawing.Image)
        Me.BtnBrgK1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnBrgK1.Location = New System.Drawing.Point(4, 128)
        Me.BtnBrgK1.Name = "btnBrgK1"
        Me.BtnBrgK1.Size = New System.Drawing.Size(36, 36)
        Me.BtnBrgK1.TabIndex = 132
        '
        'BtnBrgK2
        '
        Me.BtnBrgK2.Image = CType(resources.GetObject("btnBrgK2.Image"), System.Drawing.Image)
        Me.BtnBrgK2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnBrgK2.Location = New System.Drawing.Point(4, 176)
        Me.BtnBrgK2.Name = "btnBrgK2"
        Me.BtnBrgK2.Size = New System.Drawing.Size(36, 36)
        Me.BtnBrgK2.TabIndex = 131
        '
        'BtnBrgHC
        '
        Me.BtnBrgHC.Image = CType(resources.GetObject("btnBrgHC.Image"), System.Drawing.Image)
        Me.BtnBrgHC.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnBrgHC.Location = New System.Drawing.Point(4, 88)
        Me.BtnBrgHC.Name = "btnBrgHC"
        Me.BtnBrgHC.Size = New System.Drawing.Size(36, 36)
        Me.BtnBrgHC.TabIndex = 130
        '
        'BtnVV
        '
        Me.BtnVV.Image = CType(resources.GetObject("btnVV.Image"), System.Drawing.Image)
        Me.BtnVV.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnVV.Location = New System.Drawing.Point(4, 296)
        Me.BtnVV.Name = "btnVV"
        Me.BtnVV.Size = New System.Drawing.Size(36, 36)
        Me.BtnVV.TabIndex = 129
        '
        'BtnBrgK3
        '
        Me.BtnBrgK3.Image = CType(resources.GetObject("btnBrgK3.Image"), System.Drawing.Image)
        Me.BtnBrgK3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnBrgK3.Location = New System.Drawing.Point(4, 216)
        Me.BtnBrgK3.Name = "btnBrgK3"
        Me.BtnBrgK3.Size = New System.Drawing.Size(36, 36)
        Me.BtnBrgK3.TabIndex = 128
        '
        'BtnBrgK4
        '
        Me.BtnBrgK4.Image = CType(resources.GetObject("btnBrgK4.Image"), System.Drawing.Image)
        Me.BtnBrgK4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnBrgK4.Location = New System.Drawing.Point(4, 256)
        Me.BtnBrgK4.Name = "btnBrgK4"
        Me.BtnBrgK4.Size = New System.Drawing.Size(36, 36)
        Me.BtnBrgK4.TabIndex = 127
        '
        'GpProfil
        '
        Me.GpProfil.Controls.Add(Me.Panel1)
        Me.GpProfil.Controls.Add(Me.Label64)
        Me.GpProfil.Controls.Add(Me.Label65)
        Me.GpProfil.Controls.Add(Me.Label66)
        Me.GpProfil.Controls.Add(Me.PictureBox1)
        Me.GpProfil.Controls.Add(Me.Label67)
        Me.GpProfil.Controls.Add(Me.Panel12)
        Me.GpProfil.Controls.Add(Me.Panel13)
        Me.GpProfil.Controls.Add(Me.Panel14)
        Me.GpProfil.Controls.Add(Me.Panel15)
        Me.GpProfil.Controls.Add(Me.Panel16)
        Me.GpProfil.Controls.Add(Me.Panel17)
        Me.GpProfil.Controls.Add(Me.Panel18)
        Me.GpProfil.Controls.Add(Me.Panel19)
        Me.GpProfil.Controls.Add(Me.Profil)
        Me.GpProfil.Location = New System.Drawing.Point(520, 824)
        Me.GpProfil.Name = "gpProfil"
        Me.GpProfil.Size = New System.Drawing.Size(544, 100)
        Me.GpProfil.TabIndex = 131
        Me.GpProfil.TabStop = False
        Me.GpProfil.Text = "Streckenprofil Etappe"
        Me.GpProfil.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label61)
        Me.Panel1.Controls.Add(Me.Label62)
        Me.Panel1.Controls.Add(Me.Panel11)
        Me.Panel1.Controls.Add(Me.Label63)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Location = New System.Drawing.Point(0, 416)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(264, 24)
        Me.Panel1.TabIndex = 92
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(108, 8)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(48, 12)
        Me.Label61.TabIndex = 97
        Me.Label61.Text = "Maßstab"
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(212, 8)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(32, 12)
        Me.Label62.TabIndex = 96
        Me.Label62.Text = "200m"
        '
        'Panel11
        '
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel11.Location = New System.Drawing.Point(32, 2)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(200, 2)
        Me.Panel11.TabIndex = 95
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(28, 8)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(20, 12)
        Me.Label63.TabIndex = 94
        Me.Label63.Text = "0m"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(240, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(23, 23)
        Me.Button1.TabIndex = 25
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(0, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(23, 23)
        Me.Button2.TabIndex = 24
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.Yellow
        Me.Label64.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label64.Location = New System.Drawing.Point(286, 18)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(8, 10)
        Me.Label64.TabIndex = 90
        Me.Label64.Text = "0"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(368, 16)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(24, 16)
        Me.Label65.TabIndex = 89
        Me.Label65.Text = "+25"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(200, 16)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(22, 16)
        Me.Label66.TabIndex = 88
        Me.Label66.Text = "-25"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(216, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(156, 13)
        Me.PictureBox1.TabIndex = 87
        Me.PictureBox1.TabStop = False
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(2, 16)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(206, 16)
        Me.Label67.TabIndex = 86
        Me.Label67.Text = "durchschnittl. Neigung / Steigung (in %)"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.SystemColors.Control
        Me.Panel12.Location = New System.Drawing.Point(48, 16)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(0, 0)
        Me.Panel12.TabIndex = 36
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.SystemColors.Control
        Me.Panel13.Location = New System.Drawing.Point(56, 16)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(0, 0)
        Me.Panel13.TabIndex = 35
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.SystemColors.Control
        Me.Panel14.Location = New System.Drawing.Point(40, 16)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(0, 0)
        Me.Panel14.TabIndex = 34
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.SystemColors.Control
        Me.Panel15.Location = New System.Drawing.Point(32, 16)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(0, 0)
        Me.Panel15.TabIndex = 33
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.SystemColors.Control
        Me.Panel16.Location = New System.Drawing.Point(16, 16)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(0, 0)
        Me.Panel16.TabIndex = 32
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.SystemColors.Control
        Me.Panel17.Location = New System.Drawing.Point(24, 16)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(0, 0)
        Me.Panel17.TabIndex = 31
        '
        'Panel18
        '
        Me.Panel18.BackColor = System.Drawing.SystemColors.Control
        Me.Panel18.Location = New System.Drawing.Point(8, 16)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(0, 0)
        Me.Panel18.TabIndex = 30
        '
        'Panel19
        '
        Me.Panel19.BackColor = System.Drawing.SystemColors.Control
        Me.Panel19.Location = New System.Drawing.Point(0, 16)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(0, 0)
        Me.Panel19.TabIndex = 29
        '
        'Profil
        '
        Me.Profil.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Profil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Profil.Location = New System.Drawing.Point(0, 32)
        Me.Profil.Name = "Profil"
        Me.Profil.Size = New System.Drawing.Size(544, 232)
        Me.Profil.TabIndex = 91
        Me.Profil.TabStop = False
        '
        'BtnAbschnitt
        '
        Me.BtnAbschnitt.Image = CType(resources.GetObject("btnAbschnitt.Image"), System.Drawing.Image)
        Me.BtnAbschnitt.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BtnAbschnitt.Location = New System.Drawing.Point(4, 288)
        Me.BtnAbschnitt.Name = "btnAbschnitt"
        Me.BtnAbschnitt.Size = New System.Drawing.Size(36, 36)
        Me.BtnAbschnitt.TabIndex = 132
        Me.BtnAbschnitt.Visible = False
        '
        'BtnESC
        '
        Me.BtnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnESC.Location = New System.Drawing.Point(4, 724)
        Me.BtnESC.Name = "btnESC"
        Me.BtnESC.Size = New System.Drawing.Size(36, 28)
        Me.BtnESC.TabIndex = 133
        Me.BtnESC.TabStop = False
        Me.BtnESC.Text = "Abbr"
        '
        'Karte
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(973, 693)
        Me.Controls.Add(Me.BtnESC)
        Me.Controls.Add(Me.BtnAbschnitt)
        Me.Controls.Add(Me.GpProfil)
        Me.Controls.Add(Me.VerwEtappe)
        Me.Controls.Add(Me.BtnAusschnitt)
        Me.Controls.Add(Me.BtnPoint)
        Me.Controls.Add(Me.BtnLupeMinus)
        Me.Controls.Add(Me.BtnLupePLus)
        Me.Controls.Add(Me.PicKarte)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnOrtePlus)
        Me.Controls.Add(Me.BtnOrteMinus)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnUmriss)
        Me.Controls.Add(Me.VerwUmriss)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Karte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Karte"
        Me.GroupBox1.ResumeLayout(False)
        Me.VerwUmriss.ResumeLayout(False)
        Me.VerwUmriss.PerformLayout()
        Me.VerwEtappe.ResumeLayout(False)
        Me.GpProfil.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Profil, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
