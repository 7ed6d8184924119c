Partial Class OrtModDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Orte As System.Windows.Forms.DataGrid
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnSel As System.Windows.Forms.Button
    Friend WithEvents btnUpd As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Ortsname As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LgGradW As System.Windows.Forms.TextBox
    Friend WithEvents LgMinW As System.Windows.Forms.TextBox
    Friend WithEvents LgSekW As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LgMinO As System.Windows.Forms.TextBox
    Friend WithEvents LgGradO As System.Windows.Forms.TextBox
    Friend WithEvents LgSekO As System.Windows.Forms.TextBox
    Friend WithEvents BrMin As System.Windows.Forms.TextBox
    Friend WithEvents BrGrad As System.Windows.Forms.TextBox
    Friend WithEvents BrSek As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents HöheNN As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Ausdehn As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents OrtBeschr As System.Windows.Forms.TextBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnESC As System.Windows.Forms.Button
    Friend WithEvents btnKarte As System.Windows.Forms.Button
    Friend WithEvents btnLeer As System.Windows.Forms.Button
    Friend WithEvents LgMinWdez As System.Windows.Forms.TextBox
    Friend WithEvents LgMinOdez As System.Windows.Forms.TextBox
    Friend WithEvents BrMinDez As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OrtModDialog))
        Me.Orte = New System.Windows.Forms.DataGrid()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnSel = New System.Windows.Forms.Button()
        Me.btnUpd = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Ortsname = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LgGradW = New System.Windows.Forms.TextBox()
        Me.LgMinW = New System.Windows.Forms.TextBox()
        Me.LgSekW = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LgMinO = New System.Windows.Forms.TextBox()
        Me.LgGradO = New System.Windows.Forms.TextBox()
        Me.LgSekO = New System.Windows.Forms.TextBox()
        Me.BrMin = New System.Windows.Forms.TextBox()
        Me.BrGrad = New System.Windows.Forms.TextBox()
        Me.BrSek = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.HöheNN = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Ausdehn = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.OrtBeschr = New System.Windows.Forms.TextBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnESC = New System.Windows.Forms.Button()
        Me.btnKarte = New System.Windows.Forms.Button()
        Me.btnLeer = New System.Windows.Forms.Button()
        Me.LgMinWdez = New System.Windows.Forms.TextBox()
        Me.LgMinOdez = New System.Windows.Forms.TextBox()
        Me.BrMinDez = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        CType(Me.Orte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Orte
        '
        Me.Orte.BackColor = System.Drawing.Color.LightYellow
        Me.Orte.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Orte.CaptionVisible = False
        Me.Orte.DataMember = ""
        Me.Orte.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Orte.Location = New System.Drawing.Point(160, 48)
        Me.Orte.Name = "Orte"
        Me.Orte.ReadOnly = True
        Me.Orte.RowHeadersVisible = False
        Me.Orte.RowHeaderWidth = 0
        Me.Orte.Size = New System.Drawing.Size(344, 200)
        Me.Orte.TabIndex = 3
        Me.Orte.TabStop = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(152, 16)
        Me.Label4.TabIndex = 68
        Me.Label4.Text = "vorhandene Ortsnamen"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'btnDel
        '
        Me.btnDel.Enabled = False
        Me.btnDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnDel.Location = New System.Drawing.Point(520, 384)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(80, 23)
        Me.btnDel.TabIndex = 113
        Me.btnDel.TabStop = False
        Me.btnDel.Text = "Löschen"
        '
        'btnNew
        '
        Me.btnNew.Enabled = False
        Me.btnNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnNew.Location = New System.Drawing.Point(520, 296)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(80, 23)
        Me.btnNew.TabIndex = 17
        Me.btnNew.Text = "Anlegen"
        '
        'btnSel
        '
        Me.btnSel.Enabled = False
        Me.btnSel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnSel.Location = New System.Drawing.Point(520, 136)
        Me.btnSel.Name = "btnSel"
        Me.btnSel.Size = New System.Drawing.Size(80, 23)
        Me.btnSel.TabIndex = 112
        Me.btnSel.TabStop = False
        Me.btnSel.Text = "Auswählen"
        '
        'btnUpd
        '
        Me.btnUpd.Enabled = False
        Me.btnUpd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnUpd.Location = New System.Drawing.Point(520, 328)
        Me.btnUpd.Name = "btnUpd"
        Me.btnUpd.Size = New System.Drawing.Size(80, 23)
        Me.btnUpd.TabIndex = 18
        Me.btnUpd.Text = "Ändern"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 16)
        Me.Label2.TabIndex = 69
        Me.Label2.Text = "neuer/selekt. Ortsname: "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Ortsname
        '
        Me.Ortsname.BackColor = System.Drawing.SystemColors.Window
        Me.Ortsname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Ortsname.HideSelection = False
        Me.Ortsname.Location = New System.Drawing.Point(160, 16)
        Me.Ortsname.MaxLength = 30
        Me.Ortsname.Name = "Ortsname"
        Me.Ortsname.Size = New System.Drawing.Size(344, 22)
        Me.Ortsname.TabIndex = 1
        Me.Ortsname.Text = ""
        Me.Ortsname.WordWrap = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(160, 264)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(416, 16)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "Koordinaten xx yyyyyy (Grad, Min dezimal) oder yy zz (..., Min, Sek)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 296)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 16)
        Me.Label3.TabIndex = 68
        Me.Label3.Text = "Länge westlich:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LgGradW
        '
        Me.LgGradW.BackColor = System.Drawing.SystemColors.Window
        Me.LgGradW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgGradW.HideSelection = False
        Me.LgGradW.Location = New System.Drawing.Point(160, 296)
        Me.LgGradW.MaxLength = 1
        Me.LgGradW.Name = "LgGradW"
        Me.LgGradW.Size = New System.Drawing.Size(24, 22)
        Me.LgGradW.TabIndex = 2
        Me.LgGradW.Text = ""
        Me.LgGradW.WordWrap = False
        '
        'LgMinW
        '
        Me.LgMinW.BackColor = System.Drawing.SystemColors.Window
        Me.LgMinW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgMinW.HideSelection = False
        Me.LgMinW.Location = New System.Drawing.Point(240, 296)
        Me.LgMinW.MaxLength = 2
        Me.LgMinW.Name = "LgMinW"
        Me.LgMinW.Size = New System.Drawing.Size(24, 22)
        Me.LgMinW.TabIndex = 4
        Me.LgMinW.Text = ""
        Me.LgMinW.WordWrap = False
        '
        'LgSekW
        '
        Me.LgSekW.BackColor = System.Drawing.SystemColors.Window
        Me.LgSekW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgSekW.HideSelection = False
        Me.LgSekW.Location = New System.Drawing.Point(272, 296)
        Me.LgSekW.MaxLength = 2
        Me.LgSekW.Name = "LgSekW"
        Me.LgSekW.Size = New System.Drawing.Size(24, 22)
        Me.LgSekW.TabIndex = 5
        Me.LgSekW.Text = ""
        Me.LgSekW.WordWrap = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(328, 320)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 68
        Me.Label5.Text = "Breite:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LgMinO
        '
        Me.LgMinO.BackColor = System.Drawing.SystemColors.Window
        Me.LgMinO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgMinO.HideSelection = False
        Me.LgMinO.Location = New System.Drawing.Point(240, 320)
        Me.LgMinO.MaxLength = 2
        Me.LgMinO.Name = "LgMinO"
        Me.LgMinO.Size = New System.Drawing.Size(24, 22)
        Me.LgMinO.TabIndex = 8
        Me.LgMinO.Text = ""
        Me.LgMinO.WordWrap = False
        '
        'LgGradO
        '
        Me.LgGradO.BackColor = System.Drawing.SystemColors.Window
        Me.LgGradO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgGradO.HideSelection = False
        Me.LgGradO.Location = New System.Drawing.Point(160, 320)
        Me.LgGradO.MaxLength = 1
        Me.LgGradO.Name = "LgGradO"
        Me.LgGradO.Size = New System.Drawing.Size(24, 22)
        Me.LgGradO.TabIndex = 6
        Me.LgGradO.Text = ""
        Me.LgGradO.WordWrap = False
        '
        'LgSekO
        '
        Me.LgSekO.BackColor = System.Drawing.SystemColors.Window
        Me.LgSekO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgSekO.HideSelection = False
        Me.LgSekO.Location = New System.Drawing.Point(272, 320)
        Me.LgSekO.MaxLength = 2
        Me.LgSekO.Name = "LgSekO"
        Me.LgSekO.Size = New System.Drawing.Size(24, 22)
        Me.LgSekO.TabIndex = 9
        Me.LgSekO.Text = ""
        Me.LgSekO.WordWrap = False
        '
        'BrMin
        '
        Me.BrMin.BackColor = System.Drawing.SystemColors.Window
        Me.BrMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BrMin.HideSelection = False
        Me.BrMin.Location = New System.Drawing.Point(448, 320)
        Me.BrMin.MaxLength = 2
        Me.BrMin.Name = "BrMin"
        Me.BrMin.Size = New System.Drawing.Size(24, 22)
        Me.BrMin.TabIndex = 12
        Me.BrMin.Text = ""
        Me.BrMin.WordWrap = False
        '
        'BrGrad
        '
        Me.BrGrad.BackColor = System.Drawing.SystemColors.Window
        Me.BrGrad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BrGrad.HideSelection = False
        Me.BrGrad.Location = New System.Drawing.Point(368, 320)
        Me.BrGrad.MaxLength = 2
        Me.BrGrad.Name = "BrGrad"
        Me.BrGrad.Size = New System.Drawing.Size(24, 22)
        Me.BrGrad.TabIndex = 10
        Me.BrGrad.Text = ""
        Me.BrGrad.WordWrap = False
        '
        'BrSek
        '
        Me.BrSek.BackColor = System.Drawing.SystemColors.Window
        Me.BrSek.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BrSek.HideSelection = False
        Me.BrSek.Location = New System.Drawing.Point(480, 320)
        Me.BrSek.MaxLength = 2
        Me.BrSek.Name = "BrSek"
        Me.BrSek.Size = New System.Drawing.Size(24, 22)
        Me.BrSek.TabIndex = 13
        Me.BrSek.Text = ""
        Me.BrSek.WordWrap = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 320)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(152, 16)
        Me.Label6.TabIndex = 68
        Me.Label6.Text = "Länge östlich:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'HöheNN
        '
        Me.HöheNN.BackColor = System.Drawing.SystemColors.Window
        Me.HöheNN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.HöheNN.HideSelection = False
        Me.HöheNN.Location = New System.Drawing.Point(160, 352)
        Me.HöheNN.MaxLength = 4
        Me.HöheNN.Name = "HöheNN"
        Me.HöheNN.Size = New System.Drawing.Size(40, 22)
        Me.HöheNN.TabIndex = 14
        Me.HöheNN.Text = ""
        Me.HöheNN.WordWrap = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 352)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(152, 16)
        Me.Label7.TabIndex = 68
        Me.Label7.Text = "Höhe über NN (xxxx m):"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(304, 352)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 16)
        Me.Label8.TabIndex = 68
        Me.Label8.Text = "Ausdehnung (xx,x km):"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Ausdehn
        '
        Me.Ausdehn.BackColor = System.Drawing.SystemColors.Window
        Me.Ausdehn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Ausdehn.HideSelection = False
        Me.Ausdehn.Location = New System.Drawing.Point(456, 352)
        Me.Ausdehn.MaxLength = 4
        Me.Ausdehn.Name = "Ausdehn"
        Me.Ausdehn.Size = New System.Drawing.Size(48, 22)
        Me.Ausdehn.TabIndex = 15
        Me.Ausdehn.Text = ""
        Me.Ausdehn.WordWrap = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 384)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(152, 16)
        Me.Label9.TabIndex = 69
        Me.Label9.Text = "Ortsbeschreibung:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'OrtBeschr
        '
        Me.OrtBeschr.BackColor = System.Drawing.SystemColors.Window
        Me.OrtBeschr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.OrtBeschr.HideSelection = False
        Me.OrtBeschr.Location = New System.Drawing.Point(160, 384)
        Me.OrtBeschr.MaxLength = 300
        Me.OrtBeschr.Multiline = True
        Me.OrtBeschr.Name = "OrtBeschr"
        Me.OrtBeschr.Size = New System.Drawing.Size(344, 72)
        Me.OrtBeschr.TabIndex = 16
        Me.OrtBeschr.Text = ""
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(400, 472)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(104, 23)
        Me.btnHelp.TabIndex = 116
        Me.btnHelp.TabStop = False
        Me.btnHelp.Text = "Hilfe"
        '
        'btnESC
        '
        Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnESC.Location = New System.Drawing.Point(280, 472)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.Size = New System.Drawing.Size(104, 23)
        Me.btnESC.TabIndex = 115
        Me.btnESC.TabStop = False
        Me.btnESC.Text = "Ende"
        '
        'btnKarte
        '
        Me.btnKarte.Enabled = False
        Me.btnKarte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnKarte.Location = New System.Drawing.Point(160, 472)
        Me.btnKarte.Name = "btnKarte"
        Me.btnKarte.Size = New System.Drawing.Size(104, 23)
        Me.btnKarte.TabIndex = 114
        Me.btnKarte.TabStop = False
        Me.btnKarte.Text = "Karte anzeigen"
        '
        'btnLeer
        '
        Me.btnLeer.Enabled = False
        Me.btnLeer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnLeer.Location = New System.Drawing.Point(520, 16)
        Me.btnLeer.Name = "btnLeer"
        Me.btnLeer.Size = New System.Drawing.Size(80, 23)
        Me.btnLeer.TabIndex = 117
        Me.btnLeer.TabStop = False
        Me.btnLeer.Text = "Leeren"
        '
        'LgMinWdez
        '
        Me.LgMinWdez.BackColor = System.Drawing.SystemColors.Window
        Me.LgMinWdez.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgMinWdez.HideSelection = False
        Me.LgMinWdez.Location = New System.Drawing.Point(192, 296)
        Me.LgMinWdez.MaxLength = 4
        Me.LgMinWdez.Name = "LgMinWdez"
        Me.LgMinWdez.Size = New System.Drawing.Size(36, 22)
        Me.LgMinWdez.TabIndex = 3
        Me.LgMinWdez.Text = ""
        Me.LgMinWdez.WordWrap = False
        '
        'LgMinOdez
        '
        Me.LgMinOdez.BackColor = System.Drawing.SystemColors.Window
        Me.LgMinOdez.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LgMinOdez.HideSelection = False
        Me.LgMinOdez.Location = New System.Drawing.Point(192, 320)
        Me.LgMinOdez.MaxLength = 4
        Me.LgMinOdez.Name = "LgMinOdez"
        Me.LgMinOdez.Size = New System.Drawing.Size(36, 22)
        Me.LgMinOdez.TabIndex = 7
        Me.LgMinOdez.Text = ""
        Me.LgMinOdez.WordWrap = False
        '
        'BrMinDez
        '
        Me.BrMinDez.BackColor = System.Drawing.SystemColors.Window
        Me.BrMinDez.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BrMinDez.HideSelection = False
        Me.BrMinDez.Location = New System.Drawing.Point(400, 320)
        Me.BrMinDez.MaxLength = 4
        Me.BrMinDez.Name = "BrMinDez"
        Me.BrMinDez.Size = New System.Drawing.Size(36, 22)
        Me.BrMinDez.TabIndex = 11
        Me.BrMinDez.Text = ""
        Me.BrMinDez.WordWrap = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(160, 280)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 16)
        Me.Label10.TabIndex = 68
        Me.Label10.Text = "xx"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(192, 280)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 16)
        Me.Label11.TabIndex = 68
        Me.Label11.Text = "yyyy"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(240, 280)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 16)
        Me.Label12.TabIndex = 68
        Me.Label12.Text = "yy"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(272, 280)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 16)
        Me.Label13.TabIndex = 68
        Me.Label13.Text = "zz"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(368, 304)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 16)
        Me.Label14.TabIndex = 120
        Me.Label14.Text = "xx"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(400, 304)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 16)
        Me.Label15.TabIndex = 121
        Me.Label15.Text = "yyyy"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(448, 304)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 16)
        Me.Label16.TabIndex = 118
        Me.Label16.Text = "yy"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(480, 304)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 16)
        Me.Label17.TabIndex = 119
        Me.Label17.Text = "zz"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'OrtModDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(616, 510)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.LgMinWdez)
        Me.Controls.Add(Me.btnLeer)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnESC)
        Me.Controls.Add(Me.btnKarte)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnSel)
        Me.Controls.Add(Me.btnUpd)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Orte)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Ortsname)
        Me.Controls.Add(Me.LgGradW)
        Me.Controls.Add(Me.LgMinW)
        Me.Controls.Add(Me.LgSekW)
        Me.Controls.Add(Me.LgMinO)
        Me.Controls.Add(Me.LgGradO)
        Me.Controls.Add(Me.LgSekO)
        Me.Controls.Add(Me.BrMin)
        Me.Controls.Add(Me.BrGrad)
        Me.Controls.Add(Me.BrSek)
        Me.Controls.Add(Me.HöheNN)
        Me.Controls.Add(Me.Ausdehn)
        Me.Controls.Add(Me.OrtBeschr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.LgMinOdez)
        Me.Controls.Add(Me.BrMinDez)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "OrtModDialog"
        Me.Text = "Ort einrichten"
        CType(Me.Orte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
