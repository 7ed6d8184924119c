Partial Class Zeitstrahl
    Inherits System.Windows.Forms.Form
#Region " Vom Windows Form Designer generierter Code "

    'Form überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents Fortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents Überschrift As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Zeitstrahl))
        Me.Fortschritt = New System.Windows.Forms.ProgressBar()
        Me.Überschrift = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Fortschritt
        '
        Me.Fortschritt.Location = New System.Drawing.Point(24, 64)
        Me.Fortschritt.Name = "Fortschritt"
        Me.Fortschritt.Size = New System.Drawing.Size(440, 23)
        Me.Fortschritt.TabIndex = 0
        '
        'Überschrift
        '
        Me.Überschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Überschrift.Location = New System.Drawing.Point(24, 24)
        Me.Überschrift.Name = "Überschrift"
        Me.Überschrift.Size = New System.Drawing.Size(440, 24)
        Me.Überschrift.TabIndex = 1
        Me.Überschrift.Text = "Label1"
        '
        'Zeitstrahl
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(488, 110)
        Me.Controls.Add(Me.Überschrift)
        Me.Controls.Add(Me.Fortschritt)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Zeitstrahl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Aufgabe in Arbeit"
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
