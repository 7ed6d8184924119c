''' <summary>
''' Maps a slope percentage to a colour: yellow when level, shading toward red for climbs and toward
''' green for descents up to 25 %, and black beyond that.
''' </summary>
Public Class FunkProfil


 Public Function calcFarbeNeigung(ByVal proz As Integer) As System.Drawing.Color

    Dim c As System.Drawing.Color

    Dim rot As Integer

    rot = 255
    ' Alpha 255 is opaque; beyond ±25 % black, because at ±25 the components reach (205,45,25) and
    ' (80,170,50).
    If proz = 0 Then
     c = Color.Yellow
    ElseIf proz > 0 Then
     If proz > 25 Then
      c = Color.Black
     Else
      c = Color.FromArgb(rot, 255 - 2 * proz, 245 - 8 * proz, proz)
     End If
    ElseIf proz < 0 Then
     If proz < -25 Then
      c = Color.Black
     Else
      ' For example, -10 gives R 185, G 215, B 20.
      c = color.FromArgb(rot, 255 + 7 * proz, 245 + 3 * proz, -2 * proz)
     End If
    End If

    calcFarbeNeigung = c

   End Function
End Class
