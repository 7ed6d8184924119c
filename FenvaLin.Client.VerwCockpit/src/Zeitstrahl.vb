''' <summary>
''' Small progress window that moves to the screen position given to its constructor when it loads;
''' callers set its heading and bar value, which ProgressBar rejects outside its Minimum–Maximum
''' range.
''' </summary>
Public Class Zeitstrahl
    Private StartX As Integer
    Private StartY As Integer

    Public Sub New(ByVal posX As Integer, ByVal posY As Integer)
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Position festlegen
        StartX = posX
        StartY = posY
    End Sub

    Private Sub Zeitstrahl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Fenster positionieren
        Me.Location = New System.Drawing.Point(StartX, StartY)
    End Sub

    Public Sub setTitel(ByVal titel As String)
        Me.Überschrift.Text = titel
    End Sub

    Public Sub setBalken(ByVal proz As Integer)
        Me.Fortschritt.Value = proz
    End Sub
End Class
