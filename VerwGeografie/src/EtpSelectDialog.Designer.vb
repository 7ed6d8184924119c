<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EtpSelectDialog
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnKarte As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents EtpBeschr As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Etappen As System.Windows.Forms.DataGrid
    Friend WithEvents Label8 As Label
    Friend WithEvents SOrtHöhe As TextBox
    Friend WithEvents ZOrtHöhe As TextBox
    Friend WithEvents HöhenDiff As TextBox
    Friend WithEvents PlanLg As TextBox
    Friend WithEvents KalkLg As TextBox
    Friend WithEvents IstLg As TextBox
    Friend WithEvents Rundkurs As CheckBox
    Friend WithEvents btnEA As Button
    Friend WithEvents btnNeu As Button
    Friend WithEvents btnFrei As Button
    Friend WithEvents btnSperr As Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EtpSelectDialog))
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnKarte = New System.Windows.Forms.Button
        Me.EtpBeschr = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnEA = New System.Windows.Forms.Button
        Me.btnDel = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.SOrtHöhe = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.HöhenDiff = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.PlanLg = New System.Windows.Forms.TextBox
        Me.KalkLg = New System.Windows.Forms.TextBox
        Me.IstLg = New System.Windows.Forms.TextBox
        Me.Rundkurs = New System.Windows.Forms.CheckBox
        Me.Etappen = New System.Windows.Forms.DataGrid
        Me.Label8 = New System.Windows.Forms.Label
        Me.ZOrtHöhe = New System.Windows.Forms.TextBox
        Me.btnNeu = New System.Windows.Forms.Button
        Me.btnFrei = New System.Windows.Forms.Button
        Me.btnSperr = New System.Windows.Forms.Button
        CType(Me.Etappen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 32)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "vorhandene Etappen:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'btnKarte
        '
        Me.btnKarte.Enabled = False
        Me.btnKarte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnKarte.Location = New System.Drawing.Point(592, 552)
        Me.btnKarte.Name = "btnKarte"
        Me.btnKarte.Size = New System.Drawing.Size(144, 23)
        Me.btnKarte.TabIndex = 9
        Me.btnKarte.Text = "Karte anzeigen"
        '
        'EtpBeschr
        '
        Me.EtpBeschr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpBeschr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpBeschr.HideSelection = False
        Me.EtpBeschr.Location = New System.Drawing.Point(112, 392)
        Me.EtpBeschr.MaxLength = 30
        Me.EtpBeschr.Name = "EtpBeschr"
        Me.EtpBeschr.ReadOnly = True
        Me.EtpBeschr.Size = New System.Drawing.Size(624, 22)
        Me.EtpBeschr.TabIndex = 8
        Me.EtpBeschr.Text = ""
        Me.EtpBeschr.WordWrap = False
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOK.Location = New System.Drawing.Point(384, 552)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 23)
        Me.btnOK.TabIndex = 26
        Me.btnOK.Text = "Ende"
        '
        'btnEA
        '
        Me.btnEA.Enabled = False
        Me.btnEA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnEA.Location = New System.Drawing.Point(592, 424)
        Me.btnEA.Name = "btnEA"
        Me.btnEA.Size = New System.Drawing.Size(144, 23)
        Me.btnEA.TabIndex = 29
        Me.btnEA.Text = "Abschnitte bearbeiten"
        '
        'btnDel
        '
        Me.btnDel.Enabled = False
        Me.btnDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnDel.Location = New System.Drawing.Point(592, 520)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(144, 23)
        Me.btnDel.TabIndex = 30
        Me.btnDel.Text = "Etappe löschen"
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(488, 552)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(88, 23)
        Me.btnHelp.TabIndex = 32
        Me.btnHelp.Text = "Hilfe"
        '
        'SOrtHöhe
        '
        Me.SOrtHöhe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SOrtHöhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SOrtHöhe.HideSelection = False
        Me.SOrtHöhe.Location = New System.Drawing.Point(112, 424)
        Me.SOrtHöhe.MaxLength = 30
        Me.SOrtHöhe.Name = "SOrtHöhe"
        Me.SOrtHöhe.ReadOnly = True
        Me.SOrtHöhe.Size = New System.Drawing.Size(40, 22)
        Me.SOrtHöhe.TabIndex = 33
        Me.SOrtHöhe.Text = ""
        Me.SOrtHöhe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SOrtHöhe.WordWrap = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 386)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 32)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Etappen-Beschreibung: "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 426)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Höhe Start-Ort: "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 482)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 32)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Höhen-Differenz: "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(168, 426)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Plan-Länge"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'HöhenDiff
        '
        Me.HöhenDiff.BackColor = System.Drawing.Color.WhiteSmoke
        Me.HöhenDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.HöhenDiff.HideSelection = False
        Me.HöhenDiff.Location = New System.Drawing.Point(112, 488)
        Me.HöhenDiff.MaxLength = 30
        Me.HöhenDiff.Name = "HöhenDiff"
        Me.HöhenDiff.ReadOnly = True
        Me.HöhenDiff.Size = New System.Drawing.Size(40, 22)
        Me.HöhenDiff.TabIndex = 37
        Me.HöhenDiff.Text = ""
        Me.HöhenDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.HöhenDiff.WordWrap = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(168, 450)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 32)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "kalkulierte Mindestlänge"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(168, 490)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 16)
        Me.Label7.TabIndex = 39
        Me.Label7.Text = "Ist-Länge"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'PlanLg
        '
        Me.PlanLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PlanLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlanLg.HideSelection = False
        Me.PlanLg.Location = New System.Drawing.Point(280, 424)
        Me.PlanLg.MaxLength = 30
        Me.PlanLg.Name = "PlanLg"
        Me.PlanLg.ReadOnly = True
        Me.PlanLg.Size = New System.Drawing.Size(56, 22)
        Me.PlanLg.TabIndex = 41
        Me.PlanLg.Text = ""
        Me.PlanLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PlanLg.WordWrap = False
        '
        'KalkLg
        '
        Me.KalkLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.KalkLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.KalkLg.HideSelection = False
        Me.KalkLg.Location = New System.Drawing.Point(280, 456)
        Me.KalkLg.MaxLength = 30
        Me.KalkLg.Name = "KalkLg"
        Me.KalkLg.ReadOnly = True
        Me.KalkLg.Size = New System.Drawing.Size(56, 22)
        Me.KalkLg.TabIndex = 42
        Me.KalkLg.Text = ""
        Me.KalkLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.KalkLg.WordWrap = False
        '
        'IstLg
        '
        Me.IstLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.IstLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.IstLg.HideSelection = False
        Me.IstLg.Location = New System.Drawing.Point(280, 488)
        Me.IstLg.MaxLength = 30
        Me.IstLg.Name = "IstLg"
        Me.IstLg.ReadOnly = True
        Me.IstLg.Size = New System.Drawing.Size(56, 22)
        Me.IstLg.TabIndex = 43
        Me.IstLg.Text = ""
        Me.IstLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.IstLg.WordWrap = False
        '
        'Rundkurs
        '
        Me.Rundkurs.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Rundkurs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rundkurs.Location = New System.Drawing.Point(368, 426)
        Me.Rundkurs.Name = "Rundkurs"
        Me.Rundkurs.Size = New System.Drawing.Size(86, 16)
        Me.Rundkurs.TabIndex = 66
        Me.Rundkurs.Text = "Rundkurs"
        '
        'Etappen
        '
        Me.Etappen.BackColor = System.Drawing.Color.LightYellow
        Me.Etappen.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Etappen.CaptionVisible = False
        Me.Etappen.DataMember = ""
        Me.Etappen.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Etappen.Location = New System.Drawing.Point(112, 24)
        Me.Etappen.Name = "Etappen"
        Me.Etappen.ReadOnly = True
        Me.Etappen.RowHeadersVisible = False
        Me.Etappen.RowHeaderWidth = 0
        Me.Etappen.Size = New System.Drawing.Size(624, 352)
        Me.Etappen.TabIndex = 67
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 458)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 16)
        Me.Label8.TabIndex = 69
        Me.Label8.Text = "Höhe Ziel-Ort: "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'ZOrtHöhe
        '
        Me.ZOrtHöhe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ZOrtHöhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ZOrtHöhe.HideSelection = False
        Me.ZOrtHöhe.Location = New System.Drawing.Point(112, 456)
        Me.ZOrtHöhe.MaxLength = 30
        Me.ZOrtHöhe.Name = "ZOrtHöhe"
        Me.ZOrtHöhe.ReadOnly = True
        Me.ZOrtHöhe.Size = New System.Drawing.Size(40, 22)
        Me.ZOrtHöhe.TabIndex = 68
        Me.ZOrtHöhe.Text = ""
        Me.ZOrtHöhe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ZOrtHöhe.WordWrap = False
        '
        'btnNeu
        '
        Me.btnNeu.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.btnNeu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnNeu.Location = New System.Drawing.Point(112, 552)
        Me.btnNeu.Name = "btnNeu"
        Me.btnNeu.Size = New System.Drawing.Size(136, 23)
        Me.btnNeu.TabIndex = 70
        Me.btnNeu.Text = "Etappe neu anlegen"
        '
        'btnFrei
        '
        Me.btnFrei.Enabled = False
        Me.btnFrei.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnFrei.Location = New System.Drawing.Point(592, 456)
        Me.btnFrei.Name = "btnFrei"
        Me.btnFrei.Size = New System.Drawing.Size(144, 23)
        Me.btnFrei.TabIndex = 71
        Me.btnFrei.Text = "Etappe freigeben"
        '
        'btnSperr
        '
        Me.btnSperr.Enabled = False
        Me.btnSperr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnSperr.Location = New System.Drawing.Point(592, 488)
        Me.btnSperr.Name = "btnSperr"
        Me.btnSperr.Size = New System.Drawing.Size(144, 23)
        Me.btnSperr.TabIndex = 72
        Me.btnSperr.Text = "Etappe sperren"
        '
        'EtpSelectDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 590)
        Me.Controls.Add(Me.btnSperr)
        Me.Controls.Add(Me.btnFrei)
        Me.Controls.Add(Me.btnNeu)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ZOrtHöhe)
        Me.Controls.Add(Me.Etappen)
        Me.Controls.Add(Me.Rundkurs)
        Me.Controls.Add(Me.IstLg)
        Me.Controls.Add(Me.KalkLg)
        Me.Controls.Add(Me.PlanLg)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.HöhenDiff)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SOrtHöhe)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnEA)
        Me.Controls.Add(Me.EtpBeschr)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnKarte)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EtpSelectDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Auswahl Etappe zur Bearbeitung"
        CType(Me.Etappen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
