Partial Class EAModDialog
    Inherits System.Windows.Forms.Form

    'Die Form überschreibt den Löschvorgang der Basisklasse, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents mBonus As System.Windows.Forms.CheckBox
    Friend WithEvents BkatDopp As System.Windows.Forms.CheckBox
    Friend WithEvents BogenRW As System.Windows.Forms.CheckBox
    Friend WithEvents EtpZielOrt As System.Windows.Forms.TextBox
    Friend WithEvents EtpStartOrt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents EAHDiff As System.Windows.Forms.TextBox
    Friend WithEvents EAkmStand As System.Windows.Forms.TextBox
    Friend WithEvents EAIstLg As System.Windows.Forms.TextBox
    Friend WithEvents EAKalkLg As System.Windows.Forms.TextBox
    Friend WithEvents EAPlanDauer As System.Windows.Forms.TextBox
    Friend WithEvents EANeutrLg As System.Windows.Forms.TextBox
    Friend WithEvents EAPlanLg As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents UmgebungIst As System.Windows.Forms.TextBox
    Friend WithEvents PlanStrBel As System.Windows.Forms.TextBox
    Friend WithEvents PlanStrBr As System.Windows.Forms.TextBox
    Friend WithEvents PlanHWechsel As System.Windows.Forms.TextBox
    Friend WithEvents PlanKurv As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Umgebung As System.Windows.Forms.DataGrid
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Rundkurs As System.Windows.Forms.CheckBox
    Friend WithEvents EAZielOrt As System.Windows.Forms.TextBox
    Friend WithEvents EAStartOrt As System.Windows.Forms.TextBox
    Friend WithEvents AnzahlBW As System.Windows.Forms.TextBox
    Friend WithEvents AnzahlPW As System.Windows.Forms.TextBox
    Friend WithEvents AnzahlSW As System.Windows.Forms.TextBox
    Friend WithEvents btnMod As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents AnzahlVV As System.Windows.Forms.TextBox
    Friend WithEvents AnzahlZZ As System.Windows.Forms.TextBox
    Friend WithEvents BWKat As System.Windows.Forms.TextBox
    Friend WithEvents mZGut As System.Windows.Forms.CheckBox
    Friend WithEvents oZGut As System.Windows.Forms.CheckBox
    Friend WithEvents PWKat As System.Windows.Forms.TextBox
    Friend WithEvents ZwZeit As System.Windows.Forms.CheckBox
    Friend WithEvents Verpfl As System.Windows.Forms.CheckBox
    Friend WithEvents btnFix As System.Windows.Forms.Button
    Friend WithEvents btnUpd As System.Windows.Forms.Button
    Friend WithEvents EtappeTyp As System.Windows.Forms.TextBox
    Friend WithEvents LiBogen As System.Windows.Forms.CheckBox
    Friend WithEvents ReBogen As System.Windows.Forms.CheckBox
    Friend WithEvents ReBogen2 As System.Windows.Forms.CheckBox
    Friend WithEvents LiBogen2 As System.Windows.Forms.CheckBox
    Friend WithEvents Senke As System.Windows.Forms.CheckBox
    Friend WithEvents Kuppe As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents HöheSO As System.Windows.Forms.TextBox
    Friend WithEvents HöheZO As System.Windows.Forms.TextBox
    Friend WithEvents btnCheck As System.Windows.Forms.Button
    Friend WithEvents Senke2 As System.Windows.Forms.CheckBox
    Friend WithEvents Kuppe2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EAModDialog))
        Me.EtappeTyp = New System.Windows.Forms.TextBox
        Me.EtpZielOrt = New System.Windows.Forms.TextBox
        Me.EtpStartOrt = New System.Windows.Forms.TextBox
        Me.Rundkurs = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.EAZielOrt = New System.Windows.Forms.TextBox
        Me.EAStartOrt = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.EAHDiff = New System.Windows.Forms.TextBox
        Me.EAkmStand = New System.Windows.Forms.TextBox
        Me.EAIstLg = New System.Windows.Forms.TextBox
        Me.EAKalkLg = New System.Windows.Forms.TextBox
        Me.EAPlanDauer = New System.Windows.Forms.TextBox
        Me.EANeutrLg = New System.Windows.Forms.TextBox
        Me.EAPlanLg = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.UmgebungIst = New System.Windows.Forms.TextBox
        Me.PlanStrBel = New System.Windows.Forms.TextBox
        Me.PlanStrBr = New System.Windows.Forms.TextBox
        Me.PlanHWechsel = New System.Windows.Forms.TextBox
        Me.PlanKurv = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Umgebung = New System.Windows.Forms.DataGrid
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.AnzahlBW = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.AnzahlVV = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.AnzahlZZ = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.AnzahlPW = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.AnzahlSW = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.BWKat = New System.Windows.Forms.TextBox
        Me.mZGut = New System.Windows.Forms.CheckBox
        Me.oZGut = New System.Windows.Forms.CheckBox
        Me.PWKat = New System.Windows.Forms.TextBox
        Me.ZwZeit = New System.Windows.Forms.CheckBox
        Me.Verpfl = New System.Windows.Forms.CheckBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.btnMod = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnFix = New System.Windows.Forms.Button
        Me.btnUpd = New System.Windows.Forms.Button
        Me.LiBogen = New System.Windows.Forms.CheckBox
        Me.ReBogen = New System.Windows.Forms.CheckBox
        Me.ReBogen2 = New System.Windows.Forms.CheckBox
        Me.LiBogen2 = New System.Windows.Forms.CheckBox
        Me.BogenRW = New System.Windows.Forms.CheckBox
        Me.Senke = New System.Windows.Forms.CheckBox
        Me.Kuppe = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.HöheSO = New System.Windows.Forms.TextBox
        Me.HöheZO = New System.Windows.Forms.TextBox
        Me.btnCheck = New System.Windows.Forms.Button
        Me.Senke2 = New System.Windows.Forms.CheckBox
        Me.Kuppe2 = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.mBonus = New System.Windows.Forms.CheckBox
        Me.BkatDopp = New System.Windows.Forms.CheckBox
        CType(Me.Umgebung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EtappeTyp
        '
        Me.EtappeTyp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtappeTyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtappeTyp.HideSelection = False
        Me.EtappeTyp.Location = New System.Drawing.Point(420, 16)
        Me.EtappeTyp.MaxLength = 30
        Me.EtappeTyp.Name = "EtappeTyp"
        Me.EtappeTyp.ReadOnly = True
        Me.EtappeTyp.Size = New System.Drawing.Size(136, 22)
        Me.EtappeTyp.TabIndex = 104
        Me.EtappeTyp.TabStop = False
        Me.EtappeTyp.WordWrap = False
        '
        'EtpZielOrt
        '
        Me.EtpZielOrt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpZielOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpZielOrt.HideSelection = False
        Me.EtpZielOrt.Location = New System.Drawing.Point(120, 40)
        Me.EtpZielOrt.MaxLength = 30
        Me.EtpZielOrt.Name = "EtpZielOrt"
        Me.EtpZielOrt.ReadOnly = True
        Me.EtpZielOrt.Size = New System.Drawing.Size(168, 22)
        Me.EtpZielOrt.TabIndex = 101
        Me.EtpZielOrt.TabStop = False
        Me.EtpZielOrt.WordWrap = False
        '
        'EtpStartOrt
        '
        Me.EtpStartOrt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpStartOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpStartOrt.HideSelection = False
        Me.EtpStartOrt.Location = New System.Drawing.Point(120, 16)
        Me.EtpStartOrt.MaxLength = 30
        Me.EtpStartOrt.Name = "EtpStartOrt"
        Me.EtpStartOrt.ReadOnly = True
        Me.EtpStartOrt.Size = New System.Drawing.Size(168, 22)
        Me.EtpStartOrt.TabIndex = 100
        Me.EtpStartOrt.TabStop = False
        Me.EtpStartOrt.WordWrap = False
        '
        'Rundkurs
        '
        Me.Rundkurs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rundkurs.Location = New System.Drawing.Point(346, 46)
        Me.Rundkurs.Name = "Rundkurs"
        Me.Rundkurs.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Rundkurs.Size = New System.Drawing.Size(88, 16)
        Me.Rundkurs.TabIndex = 108
        Me.Rundkurs.TabStop = False
        Me.Rundkurs.Text = "Rundkurs "
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(332, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.TabIndex = 103
        Me.Label4.Text = "Etappentyp"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(64, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 99
        Me.Label3.Text = "Startort"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(64, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 98
        Me.Label2.Text = "Zielort"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 97
        Me.Label1.Text = "Etappe"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'EAZielOrt
        '
        Me.EAZielOrt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAZielOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAZielOrt.HideSelection = False
        Me.EAZielOrt.Location = New System.Drawing.Point(120, 96)
        Me.EAZielOrt.MaxLength = 30
        Me.EAZielOrt.Name = "EAZielOrt"
        Me.EAZielOrt.ReadOnly = True
        Me.EAZielOrt.Size = New System.Drawing.Size(168, 22)
        Me.EAZielOrt.TabIndex = 113
        Me.EAZielOrt.TabStop = False
        Me.EAZielOrt.WordWrap = False
        '
        'EAStartOrt
        '
        Me.EAStartOrt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAStartOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAStartOrt.HideSelection = False
        Me.EAStartOrt.Location = New System.Drawing.Point(120, 72)
        Me.EAStartOrt.MaxLength = 30
        Me.EAStartOrt.Name = "EAStartOrt"
        Me.EAStartOrt.ReadOnly = True
        Me.EAStartOrt.Size = New System.Drawing.Size(168, 22)
        Me.EAStartOrt.TabIndex = 112
        Me.EAStartOrt.TabStop = False
        Me.EAStartOrt.WordWrap = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(64, 74)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 16)
        Me.Label10.TabIndex = 111
        Me.Label10.Text = "Startort"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(64, 98)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 16)
        Me.Label11.TabIndex = 110
        Me.Label11.Text = "Zielort"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 74)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.TabIndex = 109
        Me.Label12.Text = "Abschnitt"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'EAHDiff
        '
        Me.EAHDiff.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAHDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAHDiff.HideSelection = False
        Me.EAHDiff.Location = New System.Drawing.Point(562, 84)
        Me.EAHDiff.MaxLength = 30
        Me.EAHDiff.Name = "EAHDiff"
        Me.EAHDiff.ReadOnly = True
        Me.EAHDiff.Size = New System.Drawing.Size(48, 22)
        Me.EAHDiff.TabIndex = 132
        Me.EAHDiff.TabStop = False
        Me.EAHDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAHDiff.WordWrap = False
        '
        'EAkmStand
        '
        Me.EAkmStand.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAkmStand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAkmStand.HideSelection = False
        Me.EAkmStand.Location = New System.Drawing.Point(562, 128)
        Me.EAkmStand.MaxLength = 30
        Me.EAkmStand.Name = "EAkmStand"
        Me.EAkmStand.ReadOnly = True
        Me.EAkmStand.Size = New System.Drawing.Size(48, 22)
        Me.EAkmStand.TabIndex = 130
        Me.EAkmStand.TabStop = False
        Me.EAkmStand.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAkmStand.WordWrap = False
        '
        'EAIstLg
        '
        Me.EAIstLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAIstLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAIstLg.HideSelection = False
        Me.EAIstLg.Location = New System.Drawing.Point(420, 160)
        Me.EAIstLg.MaxLength = 30
        Me.EAIstLg.Name = "EAIstLg"
        Me.EAIstLg.ReadOnly = True
        Me.EAIstLg.Size = New System.Drawing.Size(48, 22)
        Me.EAIstLg.TabIndex = 128
        Me.EAIstLg.TabStop = False
        Me.EAIstLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAIstLg.WordWrap = False
        '
        'EAKalkLg
        '
        Me.EAKalkLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAKalkLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAKalkLg.HideSelection = False
        Me.EAKalkLg.Location = New System.Drawing.Point(420, 128)
        Me.EAKalkLg.MaxLength = 30
        Me.EAKalkLg.Name = "EAKalkLg"
        Me.EAKalkLg.ReadOnly = True
        Me.EAKalkLg.Size = New System.Drawing.Size(48, 22)
        Me.EAKalkLg.TabIndex = 126
        Me.EAKalkLg.TabStop = False
        Me.EAKalkLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAKalkLg.WordWrap = False
        '
        'EAPlanDauer
        '
        Me.EAPlanDauer.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAPlanDauer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAPlanDauer.HideSelection = False
        Me.EAPlanDauer.Location = New System.Drawing.Point(578, 160)
        Me.EAPlanDauer.MaxLength = 30
        Me.EAPlanDauer.Name = "EAPlanDauer"
        Me.EAPlanDauer.ReadOnly = True
        Me.EAPlanDauer.Size = New System.Drawing.Size(32, 22)
        Me.EAPlanDauer.TabIndex = 124
        Me.EAPlanDauer.TabStop = False
        Me.EAPlanDauer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAPlanDauer.WordWrap = False
        '
        'EANeutrLg
        '
        Me.EANeutrLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EANeutrLg.Enabled = False
        Me.EANeutrLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EANeutrLg.HideSelection = False
        Me.EANeutrLg.Location = New System.Drawing.Point(120, 160)
        Me.EANeutrLg.MaxLength = 6
        Me.EANeutrLg.Name = "EANeutrLg"
        Me.EANeutrLg.Size = New System.Drawing.Size(48, 22)
        Me.EANeutrLg.TabIndex = 123
        Me.EANeutrLg.TabStop = False
        Me.EANeutrLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EANeutrLg.WordWrap = False
        '
        'EAPlanLg
        '
        Me.EAPlanLg.BackColor = System.Drawing.Color.White
        Me.EAPlanLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAPlanLg.HideSelection = False
        Me.EAPlanLg.Location = New System.Drawing.Point(120, 128)
        Me.EAPlanLg.MaxLength = 6
        Me.EAPlanLg.Name = "EAPlanLg"
        Me.EAPlanLg.Size = New System.Drawing.Size(48, 22)
        Me.EAPlanLg.TabIndex = 120
        Me.EAPlanLg.TabStop = False
        Me.EAPlanLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAPlanLg.WordWrap = False
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(356, 74)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 16)
        Me.Label14.TabIndex = 133
        Me.Label14.Text = "Höhe (m)"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(474, 130)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 16)
        Me.Label15.TabIndex = 131
        Me.Label15.Text = "km-Stand (m)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(324, 162)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 16)
        Me.Label13.TabIndex = 129
        Me.Label13.Text = "Ist-Länge (m)"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(308, 122)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 32)
        Me.Label8.TabIndex = 127
        Me.Label8.Text = "kalkulierte Mind.Länge (m)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(490, 154)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 32)
        Me.Label16.TabIndex = 125
        Me.Label16.Text = "Plandauer (in Min)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(16, 130)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 16)
        Me.Label17.TabIndex = 122
        Me.Label17.Text = "Plan-Länge (m)"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(24, 154)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(88, 32)
        Me.Label18.TabIndex = 121
        Me.Label18.Text = "davon Neutralisation"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'UmgebungIst
        '
        Me.UmgebungIst.BackColor = System.Drawing.Color.WhiteSmoke
        Me.UmgebungIst.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.UmgebungIst.HideSelection = False
        Me.UmgebungIst.Location = New System.Drawing.Point(420, 200)
        Me.UmgebungIst.MaxLength = 30
        Me.UmgebungIst.Name = "UmgebungIst"
        Me.UmgebungIst.ReadOnly = True
        Me.UmgebungIst.Size = New System.Drawing.Size(217, 22)
        Me.UmgebungIst.TabIndex = 145
        Me.UmgebungIst.TabStop = False
        Me.UmgebungIst.WordWrap = False
        '
        'PlanStrBel
        '
        Me.PlanStrBel.BackColor = System.Drawing.Color.White
        Me.PlanStrBel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlanStrBel.HideSelection = False
        Me.PlanStrBel.Location = New System.Drawing.Point(264, 272)
        Me.PlanStrBel.MaxLength = 1
        Me.PlanStrBel.Name = "PlanStrBel"
        Me.PlanStrBel.Size = New System.Drawing.Size(24, 22)
        Me.PlanStrBel.TabIndex = 4
        Me.PlanStrBel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PlanStrBel.WordWrap = False
        '
        'PlanStrBr
        '
        Me.PlanStrBr.BackColor = System.Drawing.Color.White
        Me.PlanStrBr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlanStrBr.HideSelection = False
        Me.PlanStrBr.Location = New System.Drawing.Point(264, 248)
        Me.PlanStrBr.MaxLength = 2
        Me.PlanStrBr.Name = "PlanStrBr"
        Me.PlanStrBr.Size = New System.Drawing.Size(24, 22)
        Me.PlanStrBr.TabIndex = 3
        Me.PlanStrBr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PlanStrBr.WordWrap = False
        '
        'PlanHWechsel
        '
        Me.PlanHWechsel.BackColor = System.Drawing.Color.White
        Me.PlanHWechsel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlanHWechsel.HideSelection = False
        Me.PlanHWechsel.Location = New System.Drawing.Point(264, 224)
        Me.PlanHWechsel.MaxLength = 2
        Me.PlanHWechsel.Name = "PlanHWechsel"
        Me.PlanHWechsel.Size = New System.Drawing.Size(24, 22)
        Me.PlanHWechsel.TabIndex = 2
        Me.PlanHWechsel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PlanHWechsel.WordWrap = False
        '
        'PlanKurv
        '
        Me.PlanKurv.BackColor = System.Drawing.Color.White
        Me.PlanKurv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlanKurv.HideSelection = False
        Me.PlanKurv.Location = New System.Drawing.Point(264, 200)
        Me.PlanKurv.MaxLength = 1
        Me.PlanKurv.Name = "PlanKurv"
        Me.PlanKurv.Size = New System.Drawing.Size(24, 22)
        Me.PlanKurv.TabIndex = 1
        Me.PlanKurv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PlanKurv.WordWrap = False
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(332, 232)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 16)
        Me.Label23.TabIndex = 146
        Me.Label23.Text = "neu setzen"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Umgebung
        '
        Me.Umgebung.BackColor = System.Drawing.Color.LightYellow
        Me.Umgebung.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Umgebung.CaptionVisible = False
        Me.Umgebung.DataMember = ""
        Me.Umgebung.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Umgebung.Location = New System.Drawing.Point(420, 232)
        Me.Umgebung.Name = "Umgebung"
        Me.Umgebung.ReadOnly = True
        Me.Umgebung.RowHeadersVisible = False
        Me.Umgebung.RowHeaderWidth = 0
        Me.Umgebung.Size = New System.Drawing.Size(217, 64)
        Me.Umgebung.TabIndex = 144
        Me.Umgebung.TabStop = False
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(332, 202)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 16)
        Me.Label21.TabIndex = 143
        Me.Label21.Text = "Umgebung"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(160, 274)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 16)
        Me.Label19.TabIndex = 142
        Me.Label19.Text = "Straßenbelag"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(168, 250)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(88, 16)
        Me.Label20.TabIndex = 141
        Me.Label20.Text = "Straßenbreite"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(160, 226)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 16)
        Me.Label9.TabIndex = 140
        Me.Label9.Text = "Höhenwechsel"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(208, 202)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(48, 16)
        Me.Label22.TabIndex = 139
        Me.Label22.Text = "Kurven"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(48, 202)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(120, 16)
        Me.Label24.TabIndex = 138
        Me.Label24.Text = "Planwerte Strecke"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(112, 312)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(176, 16)
        Me.Label25.TabIndex = 147
        Me.Label25.Text = "bisher in Etappe eingerichtet"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'AnzahlBW
        '
        Me.AnzahlBW.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AnzahlBW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.AnzahlBW.HideSelection = False
        Me.AnzahlBW.Location = New System.Drawing.Point(264, 352)
        Me.AnzahlBW.MaxLength = 30
        Me.AnzahlBW.Name = "AnzahlBW"
        Me.AnzahlBW.ReadOnly = True
        Me.AnzahlBW.Size = New System.Drawing.Size(24, 22)
        Me.AnzahlBW.TabIndex = 148
        Me.AnzahlBW.TabStop = False
        Me.AnzahlBW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AnzahlBW.WordWrap = False
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(72, 352)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(184, 16)
        Me.Label26.TabIndex = 149
        Me.Label26.Text = "Anzahl Bergwertungen"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'AnzahlVV
        '
        Me.AnzahlVV.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AnzahlVV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.AnzahlVV.HideSelection = False
        Me.AnzahlVV.Location = New System.Drawing.Point(264, 424)
        Me.AnzahlVV.MaxLength = 30
        Me.AnzahlVV.Name = "AnzahlVV"
        Me.AnzahlVV.ReadOnly = True
        Me.AnzahlVV.Size = New System.Drawing.Size(24, 22)
        Me.AnzahlVV.TabIndex = 150
        Me.AnzahlVV.TabStop = False
        Me.AnzahlVV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AnzahlVV.WordWrap = False
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(72, 424)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(184, 16)
        Me.Label27.TabIndex = 151
        Me.Label27.Text = "Anzahl Verpflegungsstationen"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'AnzahlZZ
        '
        Me.AnzahlZZ.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AnzahlZZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.AnzahlZZ.HideSelection = False
        Me.AnzahlZZ.Location = New System.Drawing.Point(264, 400)
        Me.AnzahlZZ.MaxLength = 30
        Me.AnzahlZZ.Name = "AnzahlZZ"
        Me.AnzahlZZ.ReadOnly = True
        Me.AnzahlZZ.Size = New System.Drawing.Size(24, 22)
        Me.AnzahlZZ.TabIndex = 152
        Me.AnzahlZZ.TabStop = False
        Me.AnzahlZZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AnzahlZZ.WordWrap = False
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(72, 400)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(184, 16)
        Me.Label28.TabIndex = 153
        Me.Label28.Text = "Anzahl Zwischenzeitnahmen"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'AnzahlPW
        '
        Me.AnzahlPW.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AnzahlPW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.AnzahlPW.HideSelection = False
        Me.AnzahlPW.Location = New System.Drawing.Point(264, 376)
        Me.AnzahlPW.MaxLength = 30
        Me.AnzahlPW.Name = "AnzahlPW"
        Me.AnzahlPW.ReadOnly = True
        Me.AnzahlPW.Size = New System.Drawing.Size(24, 22)
        Me.AnzahlPW.TabIndex = 154
        Me.AnzahlPW.TabStop = False
        Me.AnzahlPW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AnzahlPW.WordWrap = False
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(72, 376)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(184, 16)
        Me.Label29.TabIndex = 155
        Me.Label29.Text = "Anzahl Prämienwertungen"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'AnzahlSW
        '
        Me.AnzahlSW.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AnzahlSW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.AnzahlSW.HideSelection = False
        Me.AnzahlSW.Location = New System.Drawing.Point(264, 328)
        Me.AnzahlSW.MaxLength = 30
        Me.AnzahlSW.Name = "AnzahlSW"
        Me.AnzahlSW.ReadOnly = True
        Me.AnzahlSW.Size = New System.Drawing.Size(24, 22)
        Me.AnzahlSW.TabIndex = 156
        Me.AnzahlSW.TabStop = False
        Me.AnzahlSW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AnzahlSW.WordWrap = False
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(72, 328)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(184, 16)
        Me.Label30.TabIndex = 157
        Me.Label30.Text = "Anzahl Sprintwertungen"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BWKat
        '
        Me.BWKat.BackColor = System.Drawing.Color.White
        Me.BWKat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BWKat.HideSelection = False
        Me.BWKat.Location = New System.Drawing.Point(308, 352)
        Me.BWKat.MaxLength = 2
        Me.BWKat.Name = "BWKat"
        Me.BWKat.Size = New System.Drawing.Size(24, 22)
        Me.BWKat.TabIndex = 6
        Me.BWKat.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.BWKat.WordWrap = False
        '
        'mZGut
        '
        Me.mZGut.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.mZGut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mZGut.Location = New System.Drawing.Point(308, 331)
        Me.mZGut.Name = "mZGut"
        Me.mZGut.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mZGut.Size = New System.Drawing.Size(44, 16)
        Me.mZGut.TabIndex = 108
        Me.mZGut.TabStop = False
        Me.mZGut.Text = "mit"
        Me.mZGut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'oZGut
        '
        Me.oZGut.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.oZGut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oZGut.Location = New System.Drawing.Point(352, 330)
        Me.oZGut.Name = "oZGut"
        Me.oZGut.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.oZGut.Size = New System.Drawing.Size(129, 20)
        Me.oZGut.TabIndex = 108
        Me.oZGut.TabStop = False
        Me.oZGut.Text = "ohne Zeitgutschr"
        Me.oZGut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PWKat
        '
        Me.PWKat.BackColor = System.Drawing.Color.White
        Me.PWKat.Enabled = False
        Me.PWKat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PWKat.HideSelection = False
        Me.PWKat.Location = New System.Drawing.Point(308, 376)
        Me.PWKat.MaxLength = 1
        Me.PWKat.Name = "PWKat"
        Me.PWKat.Size = New System.Drawing.Size(24, 22)
        Me.PWKat.TabIndex = 137
        Me.PWKat.TabStop = False
        Me.PWKat.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PWKat.WordWrap = False
        '
        'ZwZeit
        '
        Me.ZwZeit.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ZwZeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZwZeit.Location = New System.Drawing.Point(309, 401)
        Me.ZwZeit.Name = "ZwZeit"
        Me.ZwZeit.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ZwZeit.Size = New System.Drawing.Size(100, 20)
        Me.ZwZeit.TabIndex = 108
        Me.ZwZeit.TabStop = False
        Me.ZwZeit.Text = "Zeitnahme"
        '
        'Verpfl
        '
        Me.Verpfl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Verpfl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Verpfl.Location = New System.Drawing.Point(309, 425)
        Me.Verpfl.Name = "Verpfl"
        Me.Verpfl.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Verpfl.Size = New System.Drawing.Size(112, 20)
        Me.Verpfl.TabIndex = 108
        Me.Verpfl.TabStop = False
        Me.Verpfl.Text = "Verpflegung"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(308, 312)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(176, 16)
        Me.Label31.TabIndex = 147
        Me.Label31.Text = "Ende aktueller Abschnitt"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(340, 354)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(112, 16)
        Me.Label32.TabIndex = 147
        Me.Label32.Text = "Berg-Kategorie"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label33
        '
        Me.Label33.Enabled = False
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(340, 378)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(120, 16)
        Me.Label33.TabIndex = 147
        Me.Label33.Text = "Prämien-Kategorie"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnMod
        '
        Me.btnMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnMod.Location = New System.Drawing.Point(170, 464)
        Me.btnMod.Name = "btnMod"
        Me.btnMod.Size = New System.Drawing.Size(152, 23)
        Me.btnMod.TabIndex = 7
        Me.btnMod.Text = "Strecke neu berechnen"
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHelp.Location = New System.Drawing.Point(372, 504)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(72, 23)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "Hilfe"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOK.Location = New System.Drawing.Point(210, 504)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        '
        'btnFix
        '
        Me.btnFix.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnFix.Enabled = False
        Me.btnFix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnFix.Location = New System.Drawing.Point(493, 464)
        Me.btnFix.Name = "btnFix"
        Me.btnFix.Size = New System.Drawing.Size(144, 23)
        Me.btnFix.TabIndex = 8
        Me.btnFix.Text = "Modellierung fixieren"
        '
        'btnUpd
        '
        Me.btnUpd.Enabled = False
        Me.btnUpd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnUpd.Location = New System.Drawing.Point(16, 464)
        Me.btnUpd.Name = "btnUpd"
        Me.btnUpd.Size = New System.Drawing.Size(136, 23)
        Me.btnUpd.TabIndex = 5
        Me.btnUpd.Text = "Parameter Ändern"
        '
        'LiBogen
        '
        Me.LiBogen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LiBogen.Location = New System.Drawing.Point(460, 378)
        Me.LiBogen.Name = "LiBogen"
        Me.LiBogen.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LiBogen.Size = New System.Drawing.Size(128, 20)
        Me.LiBogen.TabIndex = 161
        Me.LiBogen.TabStop = False
        Me.LiBogen.Text = "mit Linksbogen"
        '
        'ReBogen
        '
        Me.ReBogen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReBogen.Location = New System.Drawing.Point(460, 396)
        Me.ReBogen.Name = "ReBogen"
        Me.ReBogen.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ReBogen.Size = New System.Drawing.Size(128, 20)
        Me.ReBogen.TabIndex = 164
        Me.ReBogen.TabStop = False
        Me.ReBogen.Text = "mit Rechtsbogen"
        '
        'ReBogen2
        '
        Me.ReBogen2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReBogen2.Location = New System.Drawing.Point(613, 396)
        Me.ReBogen2.Name = "ReBogen2"
        Me.ReBogen2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ReBogen2.Size = New System.Drawing.Size(24, 20)
        Me.ReBogen2.TabIndex = 171
        Me.ReBogen2.TabStop = False
        '
        'LiBogen2
        '
        Me.LiBogen2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LiBogen2.Location = New System.Drawing.Point(613, 378)
        Me.LiBogen2.Name = "LiBogen2"
        Me.LiBogen2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LiBogen2.Size = New System.Drawing.Size(24, 20)
        Me.LiBogen2.TabIndex = 170
        Me.LiBogen2.TabStop = False
        '
        'BogenRW
        '
        Me.BogenRW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BogenRW.Location = New System.Drawing.Point(588, 387)
        Me.BogenRW.Name = "BogenRW"
        Me.BogenRW.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BogenRW.Size = New System.Drawing.Size(24, 20)
        Me.BogenRW.TabIndex = 176
        Me.BogenRW.TabStop = False
        '
        'Senke
        '
        Me.Senke.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Senke.Location = New System.Drawing.Point(460, 432)
        Me.Senke.Name = "Senke"
        Me.Senke.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Senke.Size = New System.Drawing.Size(128, 20)
        Me.Senke.TabIndex = 166
        Me.Senke.TabStop = False
        Me.Senke.Text = "mit Senke"
        '
        'Kuppe
        '
        Me.Kuppe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Kuppe.Location = New System.Drawing.Point(460, 414)
        Me.Kuppe.Name = "Kuppe"
        Me.Kuppe.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Kuppe.Size = New System.Drawing.Size(128, 20)
        Me.Kuppe.TabIndex = 165
        Me.Kuppe.TabStop = False
        Me.Kuppe.Text = "mit Kuppe"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(498, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 167
        Me.Label5.Text = "Differenz"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'HöheSO
        '
        Me.HöheSO.BackColor = System.Drawing.Color.WhiteSmoke
        Me.HöheSO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.HöheSO.HideSelection = False
        Me.HöheSO.Location = New System.Drawing.Point(420, 72)
        Me.HöheSO.MaxLength = 30
        Me.HöheSO.Name = "HöheSO"
        Me.HöheSO.ReadOnly = True
        Me.HöheSO.Size = New System.Drawing.Size(48, 22)
        Me.HöheSO.TabIndex = 168
        Me.HöheSO.TabStop = False
        Me.HöheSO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.HöheSO.WordWrap = False
        '
        'HöheZO
        '
        Me.HöheZO.BackColor = System.Drawing.Color.WhiteSmoke
        Me.HöheZO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.HöheZO.HideSelection = False
        Me.HöheZO.Location = New System.Drawing.Point(420, 96)
        Me.HöheZO.MaxLength = 30
        Me.HöheZO.Name = "HöheZO"
        Me.HöheZO.ReadOnly = True
        Me.HöheZO.Size = New System.Drawing.Size(48, 22)
        Me.HöheZO.TabIndex = 169
        Me.HöheZO.TabStop = False
        Me.HöheZO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.HöheZO.WordWrap = False
        '
        'btnCheck
        '
        Me.btnCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnCheck.Location = New System.Drawing.Point(340, 464)
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.Size = New System.Drawing.Size(136, 23)
        Me.btnCheck.TabIndex = 7
        Me.btnCheck.Text = "Strecke prüfen"
        '
        'Senke2
        '
        Me.Senke2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Senke2.Location = New System.Drawing.Point(613, 432)
        Me.Senke2.Name = "Senke2"
        Me.Senke2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Senke2.Size = New System.Drawing.Size(24, 20)
        Me.Senke2.TabIndex = 173
        Me.Senke2.TabStop = False
        '
        'Kuppe2
        '
        Me.Kuppe2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Kuppe2.Location = New System.Drawing.Point(613, 414)
        Me.Kuppe2.Name = "Kuppe2"
        Me.Kuppe2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Kuppe2.Size = New System.Drawing.Size(24, 20)
        Me.Kuppe2.TabIndex = 172
        Me.Kuppe2.TabStop = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(566, 362)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 18)
        Me.Label6.TabIndex = 174
        Me.Label6.Text = "Anf   rw  End  "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'mBonus
        '
        Me.mBonus.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.mBonus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mBonus.Location = New System.Drawing.Point(479, 330)
        Me.mBonus.Name = "mBonus"
        Me.mBonus.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mBonus.Size = New System.Drawing.Size(92, 20)
        Me.mBonus.TabIndex = 175
        Me.mBonus.TabStop = False
        Me.mBonus.Text = "nur Bonus"
        Me.mBonus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BkatDopp
        '
        Me.BkatDopp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BkatDopp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BkatDopp.Location = New System.Drawing.Point(443, 353)
        Me.BkatDopp.Name = "BkatDopp"
        Me.BkatDopp.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BkatDopp.Size = New System.Drawing.Size(92, 20)
        Me.BkatDopp.TabIndex = 175
        Me.BkatDopp.TabStop = False
        Me.BkatDopp.Text = "doppelt"
        Me.BkatDopp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EAModDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 540)
        Me.Controls.Add(Me.BogenRW)
        Me.Controls.Add(Me.BkatDopp)
        Me.Controls.Add(Me.mBonus)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Senke2)
        Me.Controls.Add(Me.Kuppe2)
        Me.Controls.Add(Me.ReBogen2)
        Me.Controls.Add(Me.LiBogen2)
        Me.Controls.Add(Me.HöheZO)
        Me.Controls.Add(Me.HöheSO)
        Me.Controls.Add(Me.AnzahlSW)
        Me.Controls.Add(Me.AnzahlPW)
        Me.Controls.Add(Me.AnzahlZZ)
        Me.Controls.Add(Me.AnzahlVV)
        Me.Controls.Add(Me.AnzahlBW)
        Me.Controls.Add(Me.UmgebungIst)
        Me.Controls.Add(Me.PlanStrBel)
        Me.Controls.Add(Me.PlanStrBr)
        Me.Controls.Add(Me.PlanHWechsel)
        Me.Controls.Add(Me.PlanKurv)
        Me.Controls.Add(Me.EAHDiff)
        Me.Controls.Add(Me.EAkmStand)
        Me.Controls.Add(Me.EAIstLg)
        Me.Controls.Add(Me.EAKalkLg)
        Me.Controls.Add(Me.EAPlanDauer)
        Me.Controls.Add(Me.EANeutrLg)
        Me.Controls.Add(Me.EAPlanLg)
        Me.Controls.Add(Me.EAZielOrt)
        Me.Controls.Add(Me.EAStartOrt)
        Me.Controls.Add(Me.EtappeTyp)
        Me.Controls.Add(Me.EtpZielOrt)
        Me.Controls.Add(Me.EtpStartOrt)
        Me.Controls.Add(Me.BWKat)
        Me.Controls.Add(Me.PWKat)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Senke)
        Me.Controls.Add(Me.Kuppe)
        Me.Controls.Add(Me.ReBogen)
        Me.Controls.Add(Me.LiBogen)
        Me.Controls.Add(Me.btnUpd)
        Me.Controls.Add(Me.btnMod)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Umgebung)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Rundkurs)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.mZGut)
        Me.Controls.Add(Me.oZGut)
        Me.Controls.Add(Me.ZwZeit)
        Me.Controls.Add(Me.Verpfl)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.btnFix)
        Me.Controls.Add(Me.btnCheck)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EAModDialog"
        Me.Text = "Modellierung Etappen-Abschnitt"
        CType(Me.Umgebung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
