''' <summary>
''' Helper routines for the simulator: zero padding, minimum and maximum, a bell-shaped random
''' value, cutting times to a millisecond step, shortening rider names, validating numeric input
''' with a message box, and approximate distance and cube root calculations. The methods keep no
''' state between calls.
''' </summary>
Public Class SmFunktionen

  ''' <summary>
  ''' Example: length 3 and value 7 give "007". Values already long enough are returned unchanged.
  ''' </summary>
  Public Function FührNull(ByVal len As Integer, ByVal wert As Integer) As String
    Dim ausg As String
    Dim font As String = "0"
    ausg = wert.ToString
    While len > ausg.Length
      ausg = font + ausg
    End While
    Return ausg
  End Function

  Public Function MinWert(ByVal a As Single, ByVal b As Single) As Single

    If a < b Then
      MinWert = a
    Else
      MinWert = b
    End If
    Return CSng(MinWert)
  End Function

  Public Function MinWert(ByVal a As Single, ByVal b As Single, ByVal c As Single) As Single

    MinWert = MinWert(a, MinWert(b, c))
    Return CSng(MinWert)
  End Function

  Public Function MaxWert(ByVal a As Single, ByVal b As Single) As Single

    If a > b Then
      MaxWert = a
    Else
      MaxWert = b
    End If
    Return CSng(MaxWert)
  End Function

  Public Function MaxWert(ByVal a As Single, ByVal b As Single, ByVal c As Single) As Single

    MaxWert = MaxWert(a, MaxWert(b, c))
    Return CSng(MaxWert)
  End Function

  Public Function NormVerteil(ByVal faktor As Single) As Single
    ' Normalverteilung
    ' unten langer Spreizfuß mit geringe Dichte
    ' und steilem Kamm mit hoher Dichte
    ' Wert:   1 faktor = 1   faktor = 2   faktor = 3
    ' 7       - 0,03         - 0,01       - 0,00
    ' 8       - 0,08         - 0,03       - 0,01
    ' 9       - 0,21         - 0,13       - 0,06
    '10       - 0,38         - 0,33       - 0,25
    '11       - 1,46         - 1,47       - 1,60

    Dim i As Integer
    Dim Wert As Single = 0
    Dim AnzVar As Integer
    ' Faktor 1 averages 3 random numbers, faktor 2 averages 9, and faktor 3 or more averages at
    ' most 10. More terms narrow the spread around 50.
    AnzVar = CInt(MinWert(CInt(faktor ^ 2 * 2 + 1), 10))

    Randomize()
    For i = 1 To AnzVar
      Wert = Wert + Rnd()
    Next i
    ' After the loop i is AnzVar+1, so i-1 is the number of terms.
    Wert = Wert / (i - 1) * 100
    Return Wert
  End Function

  Public Function ZeitRunden(ByVal ts As TimeSpan, ByVal RundMSek As Integer) As TimeSpan

    Dim MSek As Integer

    MSek = ts.Milliseconds
    ' Removes only the millisecond remainder. Example: 12.345 s with step 1000 gives 12.000, with
    ' step 100 gives 12.300. Ticks below one millisecond are kept.
    MSek = MSek Mod RundMSek
    ts = ts.Subtract(New TimeSpan(MSek * 10000))
    Return ts

  End Function

  Public Function VornameKürzen(ByVal name As String, ByVal maxLen As Integer) As String

    ' Vornamen kürzen und nur so viele Stellen als Initial
    ' wie die Namen Bestandteil haben damit Fahrername in Buchstrabenreihenfolge sortiert werden kann
    ' keine Punkte hintereinander
    ' Betreuername wird nicht gekürzt

    Dim Pos1 As Integer
    Dim Pos2 As Integer
    Dim Pos1Alt As Integer
    Dim Pos2Alt As Integer
    Dim i As Integer
    Dim Vokale() As Char = {"a"c, "e"c, "é"c, "è"c, "ê"c, "i"c, "o"c, "u"c, "y"c}

    ' Shortens the word before the second space, or before the first if there is only one, by
    ' cutting at a vowel. The loop ends when the name fits, no space exists from index 5 on, or no
    ' progress is made. Example: "Sebastian Huber" with maxLen 10 becomes "Sebast. Huber". Only
    ' lowercase vowels are matched.
    While name.Length > maxLen
      Pos1 = name.IndexOf(" ", 5)   ' 5 damit Jean Pierre nicht gekürzt wird
      Pos2 = name.IndexOf(" ", Pos1 + 1)
      If Pos1Alt = Pos1 And Pos2Alt = Pos2 Then Exit While
      Pos1Alt = Pos1
      If Pos1 = -1 Then Exit While
      If Pos2 >= 0 Then Pos1 = Pos2
      For i = Pos1 - 2 To 5 Step -1
        If name.Substring(i, 1).IndexOfAny(Vokale) = 0 Then
          If name.Substring(i - 1, 1).IndexOfAny(Vokale) = 0 Then
            name = name.Substring(0, i - 1) & "." & name.Substring(Pos1, name.Length - Pos1)
          Else
            name = name.Substring(0, i) & "." & name.Substring(Pos1, name.Length - Pos1)
          End If
          Exit For
        End If
      Next i
      Pos2Alt = Pos2
    End While
    Return name
  End Function

  Public Function CheckStr_NumLim(ByVal input As String, ByVal limMin As Integer, ByVal limMax As Integer) As Boolean

    ' überprüft die Eingabe auf den Bereich limMin bis limMax

    Dim MsgText As String
    Dim MsgCaption As String

    Dim rec As Boolean = True
    Dim lPos As Short
    Dim num As Integer

    If input.Length = 0 Then rec = False
    ' Any non-digit fails, so a sign or a space rejects the input. TryParse also rejects values
    ' beyond Integer range.
    For lPos = 1 To CShort(input.Length)
      If input.Substring(lPos - 1, 1) < "0" Or input.Substring(lPos - 1, 1) > "9" Then
        rec = False
      End If
    Next lPos
    If rec = True Then
      If Not Integer.TryParse(input, num) OrElse (num < limMin Or num > limMax) Then
        rec = False
      End If
    End If
    If rec = False Then
      MsgText = "Bitte Wert zwischen " & CStr(limMin) & " und " & CStr(limMax) & " eingeben"
      MsgCaption = "Eingabefehler"
      System.Windows.Forms.MessageBox.Show(MsgText, MsgCaption, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
    End If

    Return rec
  End Function

  Public Function PythAbstand(ByVal l1 As Single, ByVal l2 As Single, _
                              ByVal b1 As Single, ByVal b2 As Single) As Single

    ' Berechnug des Abstandes der Koordinaten l1/b1 und l2/b2
    ' in der Ebene nach Pythagoras

    PythAbstand = CSng(Math.Sqrt(((l1 - l2) ^ 2 + (b1 - b2) ^ 2)))
    Return CSng(PythAbstand)
  End Function

  Public Function Wurzel3(ByVal x As Single) As Single
    ' Approximation an Kubikwurzel
    Dim w As Single, i As Single
    Dim Wurzel As Single
    ' Blends x^(1/2) and x^(1/4). Example: x = 8 gives (3*2.828 + 4*1.682)/7 ≈ 2.17, against a
    ' true value of 2.
    w = CSng(Math.Sqrt(x))
    i = CSng(Math.Sqrt(w))
    ' w^(3/7) * i^(4/7) = 3W * 4i / 7
    Wurzel = (w * 3 + i * 4) / 7
    Return CSng(Wurzel)
  End Function
End Class
