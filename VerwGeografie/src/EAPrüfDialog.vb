''' <summary>
''' Draws the road sections of one EA as a scaled map sketch so that a user can step through them
''' page by page. On load the form fills the screen's working area and reads every section for the
''' EA id from the Access database into a list sorted by kilometre position. showEA draws
''' consecutive sections from a given start index, each as a line or an arc coloured by its slope.
''' It carries the end point and heading of each section into the next and returns the index where
''' drawing stopped. The button and map-click handlers keep the current page in _idxFirstStrAb and
''' _idxLastStrAb and enable OK once drawing has run past the last section.
''' </summary>
Public Class EAPrüfDialog

    Dim conn As New OleDb.OleDbConnection
    Private trans As OleDb.OleDbTransaction

    Dim dbAllgemein As New FenvaLin.Server.DB_Daten.Allgemein
    Dim dbStrAb As New FenvaLin.Server.DB_Daten.StrAbschnitt
    Dim smStrAb As FenvaLin.Server.Simulator.SimStrAb
    Dim smFunk As New FenvaLin.Server.Simulator.SmFunktionen

    Dim _EAId As Long
    ''' <summary>
    ''' Heading in degrees of the approach before the first section, set by the constructor; showEA
    ''' uses it only when a page starts at index 0.
    ''' </summary>
    Dim _RichtungAlt As Integer
    ''' <summary>
    ''' Keyed by KmStand, so SortedList.Add throws ArgumentException if two sections share a
    ''' kilometre position.
    ''' </summary>
    Private _slStrAb As New SortedList
    ''' <summary>
    ''' Page bounds: the index where the current page starts and the index showEA returned for it.
    ''' </summary>
    Private _idxFirstStrAb As Integer
    Private _idxLastStrAb As Integer

    ' Pens für tatsächliche Fahrrichtung
    Private arrStift As Array
    ''' <summary>
    ''' Caps how many sections one showEA call draws; drawing stops once this many have been drawn.
    ''' </summary>
    Private arrStiftCnt As Integer = 128
    ''' <summary>
    ''' The only Pen object; every arrStift slot is set to it, so each section changes its width and
    ''' colour just before drawing with it.
    ''' </summary>
    Private PenStrAb As New Pen(Color.Blue)

    ''' <summary>
    ''' Zoom factor applied to lengths, radii and pen widths; the zoom buttons double or halve it.
    ''' </summary>
    Private _Maßstab As Single = 1

    Private Sub PrüfForm_Loaded(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim bearbeiten As Boolean = True
        Dim Arbeitsfläche As Rectangle = Screen.GetWorkingArea(Me)
        Me.Width = Arbeitsfläche.Width
        Me.Height = Arbeitsfläche.Height
        ' The buttons are placed relative to the map size, so they move with the screen working
        ' area.
        picKarte.Width = Me.Width - 128 '+/- abhängig von Anzahl der Buttons
        picKarte.Height = Me.Height - 48  '+/- abhängig vom Arbeitsbereich oben & unten

        btnStart.Location = New Point(picKarte.Width + 24, picKarte.Height - 206)
        btnWeiter.Location = New Point(picKarte.Width + 24, picKarte.Height - 166)
        btnLupePLus.Location = New Point(picKarte.Width + 24, picKarte.Height - 126)
        btnLupeMinus.Location = New Point(picKarte.Width + 68, picKarte.Height - 126)
        btnOK.Location = New Point(picKarte.Width + 24, picKarte.Height - 72)
        btnFehler.Location = New Point(picKarte.Width + 24, picKarte.Height - 32)

        ' Pens für tatsächliche Fahrrichtung
        arrStift = Array.CreateInstance(GetType(Pen), arrStiftCnt)

        conn = FenvaLin.Server.DB_Daten.Allgemein.ConnectToAccess
        ' Reads the EA's sections into _slStrAb, which every later draw works from.
        dbStrAb.SelByEtAbIdSAIdSortKmSt(conn, trans, _EAId, 0, False)
        While dbStrAb.ReadNextAll
            smStrAb = New FenvaLin.Server.Simulator.SimStrAb(dbStrAb.StrAbId)
            smStrAb.Init(dbStrAb)
            _slStrAb.Add(smStrAb.KmStand, smStrAb)
        End While
        dbStrAb.Abschließen(True)
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnStart.Click
        _idxFirstStrAb = 0
        _idxLastStrAb = showEA(0)
        ' After a complete pass, VB leaves the For counter at Count, so a returned index of Count
        ' - 1 or less means drawing stopped early and more pages remain. With no sections it
        ' returns 0 and OK is enabled at once.
        If _idxLastStrAb <= _slStrAb.Count - 1 Then
            btnWeiter.Enabled = True
            btnWeiter.Focus()
        Else
            btnWeiter.Enabled = False
            btnOK.Enabled = True
            btnOK.Focus()
        End If
    End Sub

    Private Sub btnWeiter_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnWeiter.Click
        ' Picks the next page start. Example: first=0, last=5 gives 4, so the section before the
        ' one that ran off the map is drawn again. first=last=3 gives 4, which avoids redrawing
        ' the same single section forever. first=3, last=4 gives 4.
        If _idxLastStrAb - _idxFirstStrAb > 1 Then
            _idxFirstStrAb = _idxLastStrAb - 1
        ElseIf _idxLastStrAb - _idxFirstStrAb = 0 Then
            _idxFirstStrAb = _idxLastStrAb + 1
        Else
            _idxFirstStrAb = _idxLastStrAb
        End If
        _idxLastStrAb = showEA(_idxFirstStrAb)
        If _idxLastStrAb > _slStrAb.Count - 1 Then
            btnWeiter.Enabled = False
            btnOK.Enabled = True
            btnOK.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Redraws the current page, because drawing through CreateGraphics is not kept by the control.
    ''' </summary>
    Private Sub picKarte_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles picKarte.Click
        _idxLastStrAb = showEA(_idxFirstStrAb)
        If _idxLastStrAb > _slStrAb.Count - 1 Then
            btnWeiter.Enabled = False
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub btnLupePLus_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnLupePLus.Click

        _Maßstab = _Maßstab * 2
        _idxLastStrAb = showEA(_idxFirstStrAb)
        If _idxLastStrAb > _slStrAb.Count - 1 Then
            btnWeiter.Enabled = False
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub btnLupeminus_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnLupeMinus.Click
        _Maßstab = _Maßstab / 2
        _idxLastStrAb = showEA(_idxFirstStrAb)
        If _idxLastStrAb > _slStrAb.Count - 1 Then
            btnWeiter.Enabled = False
            btnOK.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Disposes and closes the form; btnFehler does exactly the same.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.Dispose()
    End Sub
    Private Sub btnFehler_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnFehler.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the index of the section where drawing stopped, or Count after a complete pass. fltX
    ''' and fltY hold the current pen position in pixels. Winkel and WinkelAlt hold the current and
    ''' previous headings as angles counter-clockwise from the x-axis, and Alpha holds the previous
    ''' one in radians.
    ''' </summary>
    Private Function showEA(ByVal startIdxStrAb As Integer) As Integer

        Dim grf As System.Drawing.Graphics = picKarte.CreateGraphics
        Dim Neigung As Integer
        Dim Red As Integer = 255
        Dim pX, pY, pWX, pWY As Single
        Dim fltX, fltY As Single
        Dim ChordX, ChordY As Single
        Dim abRichtung As Integer
        Dim WinkelAlt, Gamma As Single
        Dim Winkel As Single = 90
        Dim abWinkel As Single
        Dim Beta As Single = CSng(Math.PI / 2)
        Dim Alpha As Single = Beta
        Dim GammaBogen, BogenWinkel, StartY, FensterWinkel As Single
        Dim Richtung As Boolean
        Dim SehnenBogen As Single
        Dim KurvenRadiusAlt As Single
        Dim KurvenRadius As Single
        Dim radiusLuft As Single
        Dim KurvenX, KurvenY As Single
        Dim LuftX, LuftY As Single
        Dim LängeIst As Integer
        Dim Stift As Integer
        Dim StrAb As Integer
        Dim Rand As Integer = 20

        Try
            For StrAb = startIdxStrAb To _slStrAb.Count - 1
                smStrAb = _slStrAb.GetByIndex(StrAb)
                If StrAb = startIdxStrAb Then
                    ' neue Strecke: löschen, Startkoordinaten inkl. Richtung und Winkel
                    grf.Clear(Color.White)
                    If StrAb = 0 Then
                        ' 450 - r equals 90 - r modulo 360 and turns a clockwise heading into a
                        ' counter-clockwise angle; r=90 gives 360, which is 0, along +x.
                        WinkelAlt = (450 - _RichtungAlt)
                        Alpha = WinkelAlt * Math.PI / 180
                    Else
                        smStrAb = Me._slStrAb.GetByIndex(StrAb - 1)
                        WinkelAlt = (450 - smStrAb.Richtung)    ' ein Kurvenstück zurücksetzen
                        Alpha = CSng(WinkelAlt * Math.PI / 180)
                        smStrAb = Me._slStrAb.GetByIndex(StrAb)
                    End If

                    abRichtung = smStrAb.Richtung
                    ' Bezug zu Kartenrand, ersten Punkt ermitteln
                    Select Case abRichtung
                        ' The start point lies on the edge the section comes from, between a
                        ' quarter and three quarters of that edge. Example: r=0 and width 900 give
                        ' x=225+225=450, the middle of the bottom edge; r=45 gives 225.
                        Case Is <= 45   ' y = unterer Rand; x um 1/4 B verschieben & skaliert
                            fltX = picKarte.Width / 4 + picKarte.Width / 90 * (45 - abRichtung) / 2
                            fltY = picKarte.Height - Rand
                        Case Is <= 135  ' x = linker Rand; y um 1/4 H verschieben & skaliert
                            fltX = Rand
                            fltY = picKarte.Height / 90 * (135 - abRichtung) / 2 + picKarte.Height / 4
                        Case Is <= 225  ' y = oberer Rand; x um 1/4 B verschieben & skaliert
                            fltX = (picKarte.Width / 4 + picKarte.Width / 90 * (abRichtung - 135) / 2)
                            fltY = Rand
                        Case Is <= 315  ' x = rechter Rand; y um 1/4 H verschieben & skaliert
                            fltX = picKarte.Width - Rand
                            fltY = picKarte.Height / 90 * (abRichtung - 225) / 2 + picKarte.Height / 4
                        Case Else       ' y = unterer Rand; x um 1/4 B verschieben & skaliert
                            fltX = (picKarte.Width / 4 + picKarte.Width / 90 * (405 - abRichtung) / 2)
                            fltY = picKarte.Height - Rand
                    End Select

                    ' Brings 450 - r into the range 0 to 360; r=45 gives 405, which becomes 45.
                    Winkel = 450 - smStrAb.Richtung
                    If Winkel < 0 Then
                        Winkel = Winkel + 360
                    ElseIf Winkel > 360 Then
                        Winkel = Winkel - 360
                    End If

                End If 'StrAb = startIdxStrAb


                LängeIst = smStrAb.IstLg

                Neigung = smStrAb.Neigung
                ' Stift counts the sections drawn in this call.
                arrStift(Stift) = PenStrAb
                arrStift(Stift).Width = smStrAb.Breite * _Maßstab
                If Neigung = 0 Then
                    arrStift(Stift).Color = Color.Yellow
                ElseIf Neigung > 0 Then
                    ' The first argument of FromArgb is alpha. Neigung=10 gives RGB (235,165,10).
                    ' Above 30 the green value goes below 0, FromArgb throws, and the Catch stops
                    ' the drawing.
                    arrStift(Stift).Color = Color.FromArgb(Red, 255 - 2 * Neigung, 245 - 8 * Neigung, Neigung)
                ElseIf Neigung < 0 Then
                    ' Neigung=-10 gives RGB (185,215,20). Below -36 the red value goes below 0.
                    arrStift(Stift).Color = Color.FromArgb(Red, 255 + 7 * Neigung, 245 + 3 * Neigung, -2 * Neigung)
                End If

                If smStrAb.Kurve = 0 Then
                    BogenWinkel = Winkel * Math.PI / 180
                    ChordY = Math.Cos(BogenWinkel) * LängeIst * _Maßstab
                    ChordX = Math.Sin(BogenWinkel) * LängeIst * _Maßstab
                    ' ChordY holds the horizontal offset and ChordX the vertical one. Screen y
                    ' grows downward, so the vertical offset is subtracted. Example: Winkel=90 and
                    ' length 100 move the end point 100 px straight up.
                    pX = fltX + ChordY
                    pY = fltX
                    pWX = fltY - ChordX
                    pWY = fltY
                    grf.DrawLine(CType(arrStift(Stift), Pen), pX, pWX, pY, pWY)
                Else
                    Winkel = 450 - smStrAb.Richtung
                    If Winkel < 0 Then
                        Winkel = Winkel + 360
                    ElseIf Winkel > 360 Then
                        Winkel = Winkel - 360
                    End If
                    ' Heading change over the curve; FensterWinkel wraps it into -180..180, and a
                    ' value of 0 or more is taken as a clockwise (right) turn.
                    abWinkel = WinkelAlt - Winkel

                    FensterWinkel = abWinkel
                    If FensterWinkel > 180 Then
                        FensterWinkel = FensterWinkel - 360
                    ElseIf FensterWinkel < -180 Then
                        FensterWinkel = FensterWinkel + 360
                    End If

                    If FensterWinkel >= 0 Then
                        Richtung = True
                    Else
                        Richtung = False
                    End If

                    If Richtung = True Then
                        If abWinkel >= 0 Then
                            ' Sets the start angle for DrawArc, which measures clockwise on
                            ' screen. Example: a right turn from 90 to 60 gives 270-90=180, the
                            ' point due left of a centre that lies to the right.
                            StartY = 270 - Me.smFunk.MaxWert(Winkel, WinkelAlt)
                        Else
                            StartY = 270 - Me.smFunk.MinWert(Winkel, WinkelAlt)
                        End If
                    Else
                        If abWinkel >= 0 Then
                            StartY = 90 - Me.smFunk.MinWert(Winkel, WinkelAlt)
                        Else
                            StartY = 90 - Me.smFunk.MaxWert(Winkel, WinkelAlt)
                        End If
                    End If
                    If StartY < 0 Then StartY = StartY + 360

                    FensterWinkel = Me.smFunk.MaxWert(1, Math.Abs(FensterWinkel))
                    If FensterWinkel > 0 Then
                        ' Turns the sweep into radians and divides it by the chord length of a
                        ' unit circle, sqrt(sin² + (1-cos)²). For 90°: 1.5708/1.4142=1.1107, so a
                        ' length of 100 gives a radius of about 90.03.
                        SehnenBogen = FensterWinkel * 2 * Math.PI / 360     ' Bogenmaß einer Sehne mit Radius = 1
                        SehnenBogen = Math.Abs(SehnenBogen / Math.Sqrt(Math.Pow(Math.Sin(SehnenBogen), 2) + Math.Pow(1 - Math.Cos(SehnenBogen), 2)))
                        KurvenRadiusAlt = LängeIst / SehnenBogen
                        KurvenRadius = KurvenRadiusAlt * _Maßstab
                    Else
                        KurvenRadius = 0
                    End If

                    ' Averages the two headings, adding 360 when they straddle 0°. Example: 350
                    ' and 10 give abWinkel 340, so (10+350+360)/2=360, which wraps to 0.
                    Select Case Math.Abs(abWinkel)
                        Case 0 To 180
                            Gamma = (Winkel + WinkelAlt) / 2
                        Case Is > 180
                            Gamma = (Winkel + WinkelAlt + 360) / 2
                            If Gamma >= 360 Then
                                Gamma = Gamma - 360
                            End If
                    End Select

                    BogenWinkel = Winkel * Math.PI / 180
                    GammaBogen = Gamma * Math.PI / 180

                    ' Sehne bestimmen, daraus Radius und Mittelpunkt des Bogens
                    ChordY = Math.Cos(GammaBogen) * KurvenRadius
                    ' Chord along the mean heading Gamma; ChordY and ChordX also become the pen's
                    ' advance below.
                    ChordX = Math.Sin(GammaBogen) * KurvenRadius
                    ' Beta is π/2, so sin(x - Beta) equals -cos x. The result is at least 1.
                    radiusLuft = Me.smFunk.MaxWert(1, Math.Abs(ChordX / Math.Abs(Math.Sin(Alpha - Beta) - Math.Sin(BogenWinkel - Beta))))
                    ' beide Sinusse immer +Richtung
                    KurvenY = Math.Cos(Alpha - Beta) * radiusLuft
                    ' Puts the arc centre square to the incoming heading: heading north gives a
                    ' centre radiusLuft to the right, and a left turn flips it to the left.
                    KurvenX = Math.Sin(Alpha - Beta) * radiusLuft
                    If Richtung = False Then
                        KurvenX = -KurvenX : KurvenY = -KurvenY
                    End If
                    LuftX = fltX + KurvenY
                    LuftY = fltY - KurvenX

                    grf.DrawArc(CType(arrStift(Stift), Pen), LuftX - radiusLuft, LuftY - radiusLuft, 2 * radiusLuft, 2 * radiusLuft, StartY, FensterWinkel)
                End If

                ' Advances to the section's end point for the next iteration.
                fltX = fltX + ChordY
                fltY = fltY - ChordX
                ' Leaving the map ends the page; StrAb then still holds this section's index, so
                ' the next page redraws near it.
                If fltX < 0 Or fltX > picKarte.Width Or fltY < 0 Or fltY > picKarte.Height Then Exit For

                ' The next section takes this section's heading as its starting heading.
                WinkelAlt = Winkel
                Alpha = BogenWinkel

                Stift = Stift + 1
                If Stift >= arrStiftCnt Then
                    Exit For
                End If

            Next ' EA-Durchlauf Schleife
        Catch ex As Exception
            ' Any error during drawing is shown to the user and ends the page at the current
            ' index.
            MsgBox(ex.ToString)
        Finally
            grf.Dispose()
        End Try
        Return StrAb
    End Function


    ''' <summary>
    ''' Stores the EA id and starting heading before Load reads and draws the data.
    ''' </summary>
    Public Sub New(ByVal eaId As Long, ByVal RichtungAlt As Integer)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        _EAId = eaId
        _RichtungAlt = RichtungAlt

    End Sub

End Class
