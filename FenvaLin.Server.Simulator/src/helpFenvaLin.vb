Imports System.IO

''' <summary>
''' The program's help: one short text per topic, read from the embedded file Hilfe.txt (one line
''' per topic: the topic, a tab, the text) and shown in a message box titled with the topic.
''' </summary>
Public Class helpFenvaLin

    Public Sub DisplayHelp(ByVal thema As String)
        Dim text As String = ""
        Using leser As New StreamReader(GetType(helpFenvaLin).Assembly.GetManifestResourceStream("Hilfe.txt"))
            Do While leser.Peek() >= 0
                Dim zeile() As String = leser.ReadLine().Split(ControlChars.Tab)
                If zeile(0) = thema Then text = zeile(1)
            Loop
        End Using
        MessageBox.Show(text, "Hilfe: " & thema, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
