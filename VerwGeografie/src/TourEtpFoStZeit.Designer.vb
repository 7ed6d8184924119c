Partial Class TourEtpFoStZeit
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

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  Friend WithEvents EtpBeschr As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents TourStatus As System.Windows.Forms.TextBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents StZtHH As System.Windows.Forms.TextBox
  Friend WithEvents StZtMM As System.Windows.Forms.TextBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents btnHelp As System.Windows.Forms.Button
  Friend WithEvents btnOK As System.Windows.Forms.Button
  Friend WithEvents EtpTyp As System.Windows.Forms.TextBox
  Friend WithEvents btnESC As System.Windows.Forms.Button
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TourEtpFoStZeit))
    Me.EtpBeschr = New System.Windows.Forms.TextBox
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.StZtHH = New System.Windows.Forms.TextBox
    Me.StZtMM = New System.Windows.Forms.TextBox
    Me.Label4 = New System.Windows.Forms.Label
    Me.btnHelp = New System.Windows.Forms.Button
    Me.btnOK = New System.Windows.Forms.Button
    Me.btnESC = New System.Windows.Forms.Button
    Me.EtpTyp = New System.Windows.Forms.TextBox
    Me.SuspendLayout()
    '
    'EtpBeschr
    '
    Me.EtpBeschr.BackColor = System.Drawing.Color.WhiteSmoke
    Me.EtpBeschr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
    Me.EtpBeschr.HideSelection = False
    Me.EtpBeschr.Location = New System.Drawing.Point(104, 16)
    Me.EtpBeschr.MaxLength = 30
    Me.EtpBeschr.Multiline = True
    Me.EtpBeschr.Name = "EtpBeschr"
    Me.EtpBeschr.ReadOnly = True
    Me.EtpBeschr.Size = New System.Drawing.Size(264, 40)
    Me.EtpBeschr.TabIndex = 13
    Me.EtpBeschr.TabStop = False
    Me.EtpBeschr.Text = ""
    '
    'Label2
    '
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.Location = New System.Drawing.Point(8, 16)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(96, 32)
    Me.Label2.TabIndex = 14
    Me.Label2.Text = "Etappen-Beschreibung: "
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'Label3
    '
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(24, 64)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(80, 20)
    Me.Label3.TabIndex = 94
    Me.Label3.Text = "Etappentyp"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label1
    '
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(24, 96)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(80, 20)
    Me.Label1.TabIndex = 94
    Me.Label1.Text = "Startzeit"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'StZtHH
    '
    Me.StZtHH.BackColor = System.Drawing.Color.White
    Me.StZtHH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
    Me.StZtHH.HideSelection = False
    Me.StZtHH.Location = New System.Drawing.Point(104, 96)
    Me.StZtHH.MaxLength = 4
    Me.StZtHH.Name = "StZtHH"
    Me.StZtHH.Size = New System.Drawing.Size(24, 22)
    Me.StZtHH.TabIndex = 93
    Me.StZtHH.Text = ""
    Me.StZtHH.WordWrap = False
    '
    'StZtMM
    '
    Me.StZtMM.BackColor = System.Drawing.Color.White
    Me.StZtMM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
    Me.StZtMM.HideSelection = False
    Me.StZtMM.Location = New System.Drawing.Point(140, 96)
    Me.StZtMM.MaxLength = 4
    Me.StZtMM.Name = "StZtMM"
    Me.StZtMM.Size = New System.Drawing.Size(24, 22)
    Me.StZtMM.TabIndex = 93
    Me.StZtMM.Text = ""
    Me.StZtMM.WordWrap = False
    '
    'Label4
    '
    Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.Location = New System.Drawing.Point(132, 96)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(8, 20)
    Me.Label4.TabIndex = 94
    Me.Label4.Text = ":"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'btnHelp
    '
    Me.btnHelp.Enabled = False
    Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
    Me.btnHelp.Location = New System.Drawing.Point(288, 136)
    Me.btnHelp.Name = "btnHelp"
    Me.btnHelp.Size = New System.Drawing.Size(80, 23)
    Me.btnHelp.TabIndex = 98
    Me.btnHelp.Text = "Hilfe"
    '
    'btnOK
    '
    Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.btnOK.Enabled = False
    Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
    Me.btnOK.Location = New System.Drawing.Point(104, 136)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(80, 23)
    Me.btnOK.TabIndex = 96
    Me.btnOK.Text = "OK"
    '
    'btnESC
    '
    Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
    Me.btnESC.Location = New System.Drawing.Point(196, 136)
    Me.btnESC.Name = "btnESC"
    Me.btnESC.Size = New System.Drawing.Size(80, 23)
    Me.btnESC.TabIndex = 97
    Me.btnESC.Text = "Abbrechen"
    '
    'EtpTyp
    '
    Me.EtpTyp.BackColor = System.Drawing.Color.WhiteSmoke
    Me.EtpTyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
    Me.EtpTyp.HideSelection = False
    Me.EtpTyp.Location = New System.Drawing.Point(104, 64)
    Me.EtpTyp.MaxLength = 4
    Me.EtpTyp.Name = "EtpTyp"
    Me.EtpTyp.ReadOnly = True
    Me.EtpTyp.Size = New System.Drawing.Size(128, 22)
    Me.EtpTyp.TabIndex = 93
    Me.EtpTyp.TabStop = False
    Me.EtpTyp.Text = ""
    Me.EtpTyp.WordWrap = False
    '
    'TourEtpFoStZeit
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(384, 174)
    Me.Controls.Add(Me.btnHelp)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.btnESC)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.EtpBeschr)
    Me.Controls.Add(Me.StZtHH)
    Me.Controls.Add(Me.StZtMM)
    Me.Controls.Add(Me.EtpTyp)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.Label4)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "TourEtpFoStZeit"
    Me.Text = "Startzeit für Etappe festlegen"
    Me.ResumeLayout(False)

  End Sub

End Class
