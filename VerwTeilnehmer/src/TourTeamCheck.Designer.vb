Partial Public Class TourTeamCheck
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lstJahr As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Status As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents gelb As System.Windows.Forms.Label
    Friend WithEvents grün As System.Windows.Forms.Label
    Friend WithEvents weiss As System.Windows.Forms.Label
    Friend WithEvents rot As System.Windows.Forms.Label
    Friend WithEvents Picgelb As System.Windows.Forms.PictureBox
    Friend WithEvents Picgrün As System.Windows.Forms.PictureBox
    Friend WithEvents Picweiss As System.Windows.Forms.PictureBox
    Friend WithEvents Picrot As System.Windows.Forms.PictureBox
    Private components As System.ComponentModel.IContainer

    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TourTeamCheck))
        Me.lstJahr = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Status = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.gelb = New System.Windows.Forms.Label()
        Me.Picgelb = New System.Windows.Forms.PictureBox()
        Me.Picgrün = New System.Windows.Forms.PictureBox()
        Me.grün = New System.Windows.Forms.Label()
        Me.Picweiss = New System.Windows.Forms.PictureBox()
        Me.weiss = New System.Windows.Forms.Label()
        Me.Picrot = New System.Windows.Forms.PictureBox()
        Me.rot = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        CType(Me.Picgelb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picgrün, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picweiss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picrot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstJahr
        '
        Me.lstJahr.BackColor = System.Drawing.SystemColors.Info
        Me.lstJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lstJahr.HorizontalScrollbar = True
        Me.lstJahr.ItemHeight = 16
        Me.lstJahr.Location = New System.Drawing.Point(16, 32)
        Me.lstJahr.Name = "lstJahr"
        Me.lstJahr.Size = New System.Drawing.Size(56, 100)
        Me.lstJahr.Sorted = True
        Me.lstJahr.TabIndex = 43
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 16)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Tour-Jahr"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(100, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 16)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Kürzel"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(212, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 16)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "StartNr"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(320, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 16)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(152, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 16)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "Trikot"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(264, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 16)
        Me.Label10.TabIndex = 44
        Me.Label10.Text = "Anz.Fhr"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Status"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Status
        '
        Me.Status.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Status.HideSelection = False
        Me.Status.Location = New System.Drawing.Point(16, 152)
        Me.Status.MaxLength = 30
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.Size = New System.Drawing.Size(40, 22)
        Me.Status.TabIndex = 76
        Me.Status.WordWrap = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(588, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 16)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Trikot"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(700, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 16)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "Anz.Fhr"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(536, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 16)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Kürzel"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(648, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 16)
        Me.Label11.TabIndex = 44
        Me.Label11.Text = "StartNr"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(756, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(52, 16)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "Name"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOK.Location = New System.Drawing.Point(520, 664)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 23)
        Me.btnOK.TabIndex = 77
        Me.btnOK.Text = "OK"
        '
        'gelb
        '
        Me.gelb.Location = New System.Drawing.Point(100, 664)
        Me.gelb.Name = "gelb"
        Me.gelb.Size = New System.Drawing.Size(28, 20)
        Me.gelb.TabIndex = 78
        Me.gelb.Text = "gelb"
        '
        'Picgelb
        '
        Me.Picgelb.Image = CType(resources.GetObject("Picgelb.Image"), System.Drawing.Image)
        Me.Picgelb.Location = New System.Drawing.Point(156, 660)
        Me.Picgelb.Name = "Picgelb"
        Me.Picgelb.Size = New System.Drawing.Size(10, 25)
        Me.Picgelb.TabIndex = 79
        Me.Picgelb.TabStop = False
        '
        'Picgrün
        '
        Me.Picgrün.Image = CType(resources.GetObject("Picgrün.Image"), System.Drawing.Image)
        Me.Picgrün.Location = New System.Drawing.Point(256, 660)
        Me.Picgrün.Name = "Picgrün"
        Me.Picgrün.Size = New System.Drawing.Size(10, 25)
        Me.Picgrün.TabIndex = 81
        Me.Picgrün.TabStop = False
        '
        'grün
        '
        Me.grün.Location = New System.Drawing.Point(200, 664)
        Me.grün.Name = "grün"
        Me.grün.Size = New System.Drawing.Size(28, 20)
        Me.grün.TabIndex = 80
        Me.grün.Text = "grün"
        '
        'Picweiss
        '
        Me.Picweiss.Image = CType(resources.GetObject("Picweiss.Image"), System.Drawing.Image)
        Me.Picweiss.Location = New System.Drawing.Point(456, 660)
        Me.Picweiss.Name = "Picweiss"
        Me.Picweiss.Size = New System.Drawing.Size(10, 25)
        Me.Picweiss.TabIndex = 85
        Me.Picweiss.TabStop = False
        '
        'weiss
        '
        Me.weiss.Location = New System.Drawing.Point(400, 664)
        Me.weiss.Name = "weiss"
        Me.weiss.Size = New System.Drawing.Size(36, 20)
        Me.weiss.TabIndex = 84
        Me.weiss.Text = "weiss"
        '
        'Picrot
        '
        Me.Picrot.Image = CType(resources.GetObject("Picrot.Image"), System.Drawing.Image)
        Me.Picrot.Location = New System.Drawing.Point(352, 660)
        Me.Picrot.Name = "Picrot"
        Me.Picrot.Size = New System.Drawing.Size(10, 25)
        Me.Picrot.TabIndex = 83
        Me.Picrot.TabStop = False
        '
        'rot
        '
        Me.rot.Location = New System.Drawing.Point(304, 664)
        Me.rot.Name = "rot"
        Me.rot.Size = New System.Drawing.Size(28, 20)
        Me.rot.TabIndex = 82
        Me.rot.Text = "rot"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(472, 660)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 50)
        Me.PictureBox1.TabIndex = 86
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(368, 660)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 50)
        Me.PictureBox2.TabIndex = 87
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(272, 660)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 50)
        Me.PictureBox3.TabIndex = 88
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(172, 660)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(20, 50)
        Me.PictureBox4.TabIndex = 89
        Me.PictureBox4.TabStop = False
        '
        'TourTeamCheck
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1294, 733)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Picweiss)
        Me.Controls.Add(Me.weiss)
        Me.Controls.Add(Me.Picrot)
        Me.Controls.Add(Me.rot)
        Me.Controls.Add(Me.Picgrün)
        Me.Controls.Add(Me.grün)
        Me.Controls.Add(Me.Picgelb)
        Me.Controls.Add(Me.gelb)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lstJahr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TourTeamCheck"
        Me.Text = "TourTeamCheck"
        CType(Me.Picgelb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picgrün, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picweiss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picrot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
