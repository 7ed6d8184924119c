Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class EA_DBclear
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnEAers = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label30 = New System.Windows.Forms.Label
        Me.cntEAersSA = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cntEAersSP = New System.Windows.Forms.TextBox
        Me.cntSPfrei = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnSPfrei = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnEAers
        '
        Me.btnEAers.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnEAers.Location = New System.Drawing.Point(280, 40)
        Me.btnEAers.Name = "btnEAers"
        Me.btnEAers.Size = New System.Drawing.Size(72, 23)
        Me.btnEAers.TabIndex = 11
        Me.btnEAers.Text = "Löschen"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOK.Location = New System.Drawing.Point(280, 128)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "OK"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(8, 40)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(256, 16)
        Me.Label30.TabIndex = 158
        Me.Label30.Text = "modellierte StrAb/StrPu zu geteilten EtAb"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'cntEAersSA
        '
        Me.cntEAersSA.BackColor = System.Drawing.Color.White
        Me.cntEAersSA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cntEAersSA.HideSelection = False
        Me.cntEAersSA.Location = New System.Drawing.Point(392, 40)
        Me.cntEAersSA.MaxLength = 6
        Me.cntEAersSA.Name = "cntEAersSA"
        Me.cntEAersSA.Size = New System.Drawing.Size(48, 22)
        Me.cntEAersSA.TabIndex = 159
        Me.cntEAersSA.TabStop = False
        Me.cntEAersSA.Text = ""
        Me.cntEAersSA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.cntEAersSA.WordWrap = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(352, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 160
        Me.Label1.Text = "gelöschte SA"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(448, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 162
        Me.Label2.Text = "gelöschte SP"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'cntEAersSP
        '
        Me.cntEAersSP.BackColor = System.Drawing.Color.White
        Me.cntEAersSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cntEAersSP.HideSelection = False
        Me.cntEAersSP.Location = New System.Drawing.Point(488, 40)
        Me.cntEAersSP.MaxLength = 6
        Me.cntEAersSP.Name = "cntEAersSP"
        Me.cntEAersSP.Size = New System.Drawing.Size(48, 22)
        Me.cntEAersSP.TabIndex = 161
        Me.cntEAersSP.TabStop = False
        Me.cntEAersSP.Text = ""
        Me.cntEAersSP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.cntEAersSP.WordWrap = False
        '
        'cntSPfrei
        '
        Me.cntSPfrei.BackColor = System.Drawing.Color.White
        Me.cntSPfrei.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cntSPfrei.HideSelection = False
        Me.cntSPfrei.Location = New System.Drawing.Point(488, 80)
        Me.cntSPfrei.MaxLength = 6
        Me.cntSPfrei.Name = "cntSPfrei"
        Me.cntSPfrei.Size = New System.Drawing.Size(48, 22)
        Me.cntSPfrei.TabIndex = 166
        Me.cntSPfrei.TabStop = False
        Me.cntSPfrei.Text = ""
        Me.cntSPfrei.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.cntSPfrei.WordWrap = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(256, 16)
        Me.Label3.TabIndex = 164
        Me.Label3.Text = "ungenutzte StreckenPunkte"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'btnSPfrei
        '
        Me.btnSPfrei.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnSPfrei.Location = New System.Drawing.Point(280, 80)
        Me.btnSPfrei.Name = "btnSPfrei"
        Me.btnSPfrei.Size = New System.Drawing.Size(72, 23)
        Me.btnSPfrei.TabIndex = 163
        Me.btnSPfrei.Text = "Löschen"
        '
        'EA_DBclear
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(552, 166)
        Me.Controls.Add(Me.cntSPfrei)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSPfrei)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cntEAersSP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cntEAersSA)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.btnEAers)
        Me.Controls.Add(Me.btnOK)
        Me.Name = "EA_DBclear"
        Me.Text = "EA_DBclear"
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Erforderlich für den Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnEAers As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cntEAersSA As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cntEAersSP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSPfrei As System.Windows.Forms.Button
    Friend WithEvents cntSPfrei As System.Windows.Forms.TextBox
#End Region
End Class
