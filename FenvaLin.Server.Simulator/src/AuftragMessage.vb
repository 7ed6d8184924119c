Public Class AuftragMessage

    Private smsim As SimSimulation

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    Public Sub DisplayText(ByVal simsim As SimSimulation, ByVal aText As String)
        smsim = simsim
        AuftragText.Text = aText
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        ' Das Cockpit hält die Simulation an und wählt das Team des Auftrags
        smsim.PauseAuftrag = True
    End Sub

    Public Sub Abschließen()
        Me.Dispose()
    End Sub
End Class
