''' <summary>
''' A small dialog for the start of a simulation: text fields under their labels, or a list to pick
''' one entry from, with OK and Abbrechen.
''' </summary>
Public Class Eingabe
    Inherits Form

    ''' <summary>
    ''' One text box per label, in the order of beschriftungen, so callers read them by index:
    ''' Felder(0) belongs to the first label.
    ''' </summary>
    Public Felder As New List(Of TextBox)
    Public Liste As New ListBox

    Public Sub New(ByVal titel As String, ByVal beschriftungen As String(), ByVal einträge As IEnumerable(Of String))
        Dim y As Integer = 10
        Text = titel
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        For Each beschriftung As String In beschriftungen
            Controls.Add(New Label With {.Text = beschriftung, .Location = New Point(10, y), .AutoSize = True})
            Felder.Add(New TextBox With {.Location = New Point(10, y + 18), .Width = 260})
            Controls.Add(Felder(Felder.Count - 1))
            ' Each label and field pair takes 48 pixels: the label sits at y and its box 18 pixels
            ' lower.
            y += 48
        Next
        If einträge IsNot Nothing Then
            Liste.Bounds = New Rectangle(10, y, 260, 160)
            Liste.Items.AddRange(einträge.ToArray())
            ' An empty list is still shown, but nothing is selected and SelectedIndex stays -1.
            If Liste.Items.Count > 0 Then Liste.SelectedIndex = 0
            Controls.Add(Liste)
            y += 170
        End If
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(110, y)}
        Dim abbrechen As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel, .Location = New Point(195, y)}
        Controls.Add(ok)
        Controls.Add(abbrechen)
        AcceptButton = ok
        CancelButton = abbrechen
        ' The height leaves 35 pixels below the buttons. For example, three labels and no list
        ' give y = 10 + 3 × 48 = 154 and a client area of 280 × 189.
        ClientSize = New Size(280, y + 35)
    End Sub
End Class
