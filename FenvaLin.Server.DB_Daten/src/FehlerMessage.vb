''' <summary>
''' Shows an error message in a dialog window with a contact link that opens its web address in the
''' default handler when clicked. Callers pass the text through DisplayText; the OK button closes
''' the window.
''' </summary>
Public Class FehlerMessage

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie alle Initialisierungen nach dem Aufruf von InitializeComponent() hinzu

    End Sub

    Private Sub LLelnora_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLelnora.LinkClicked

        LLelnora.Links(LLelnora.Links.IndexOf(e.Link)).Visited = True
        Dim target As String = e.Link.LinkData
        System.Diagnostics.Process.Start(target)

    End Sub
    Public Sub DisplayText(ByVal fText As String)
        Try
            ' The link covers the first 34 characters of the label text.
            LLelnora.Links.Add(0, 34, "http://www.elnora.de/kontakt.htm")
            FehlerText.Text = fText
        Catch exp As Exception
            MsgBox(exp.ToString)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
