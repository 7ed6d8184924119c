Partial Class FehlerMessage
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LLelnora As System.Windows.Forms.LinkLabel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FehlerText As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FehlerMessage))
        Me.LLelnora = New System.Windows.Forms.LinkLabel()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.FehlerText = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LLelnora
        '
        Me.LLelnora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LLelnora.Location = New System.Drawing.Point(120, 216)
        Me.LLelnora.Name = "LLelnora"
        Me.LLelnora.Size = New System.Drawing.Size(504, 20)
        Me.LLelnora.TabIndex = 113
        Me.LLelnora.TabStop = True
        Me.LLelnora.Text = "http://www.elnora.de/kontakt.htm"
        '
        'Label25
        '
        Me.Label25.Enabled = False
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(12, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(100, 24)
        Me.Label25.TabIndex = 112
        Me.Label25.Text = "Fehlernachricht"
        '
        'Label26
        '
        Me.Label26.Enabled = False
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(120, 196)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(496, 20)
        Me.Label26.TabIndex = 111
        Me.Label26.Text = "bei wiederholtem Auftreten: bitte an nachfolgen Link weitergeben"
        '
        'FehlerText
        '
        Me.FehlerText.AutoSize = False
        Me.FehlerText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FehlerText.Location = New System.Drawing.Point(120, 16)
        Me.FehlerText.Multiline = True
        Me.FehlerText.Name = "FehlerText"
        Me.FehlerText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.FehlerText.Size = New System.Drawing.Size(496, 168)
        Me.FehlerText.TabIndex = 114
        Me.FehlerText.Text = "TextBox1"
        '
        'Label1
        '
        Me.Label1.Enabled = False
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(120, 236)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(496, 20)
        Me.Label1.TabIndex = 111
        Me.Label1.Text = "Fehlernachricht bitte kopieren"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOK.Location = New System.Drawing.Point(268, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 23)
        Me.btnOK.TabIndex = 115
        Me.btnOK.Text = "OK"
        '
        'FehlerMessage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 308)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.FehlerText)
        Me.Controls.Add(Me.LLelnora)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FehlerMessage"
        Me.Text = "Fehler-Meldung zu ""Tour de France"" an Elnora.de"
        Me.ResumeLayout(False)

    End Sub

End Class
