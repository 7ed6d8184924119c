' Draws a stage's elevation profile into a picture box and places small rider markers over it.
' PrepProfil and PrepProfFhr have to run first. The first fills the pens used for the segments,
' and the second creates the 64 marker boxes and stores the frame object. SetSkalierung then
' creates the drawing surface and sets the pixels-per-km and pixels-per-metre factors that every
' drawing routine reads. FillProfEtp draws a whole stage, while FillProfEtAb draws a window of
' road sections and spreads group markers along it. Both hand each marked point to DispWertung,
' which shares the label position and flag fields with them.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Imports FenvaLin.Server
Imports FenvaLin.Server.DBTypen
Imports FenvaLin.Server.Simulator
Public Class PicProfil

    Private smSim As SimSimulation
    Private smEtp As SimEtappe
    ''' <summary>
    ''' Current stage section. DispWertung reads this field rather than a parameter, so the drawing
    ''' loops set it before each call.
    ''' </summary>
    Private smEtAb As SimEtAb
    Private smStrAb As SimStrAb
    Private smStand As SimStand
    Private smStandL As SimStand
    Private smGrp As SimGruppe
    Private smFunk As New SmFunktionen
    Private fuProfil As New FunkProfil
    ''' <summary>
    ''' Frame whose Profil control holds the markers, read late-bound. It is set only by
    ''' PrepProfFhr, so FillProfEtAb depends on that call having run.
    ''' </summary>
    Private cpR As Object
    Private picProf As GroupBox     '  System.Windows.Forms.Groupbox
    ''' <summary>
    ''' Created only in SetSkalierung. Every Clear, DrawLine and DrawString in the class fails until
    ''' that method has run.
    ''' </summary>
    Private grafik As Graphics
    Private pen As Pen
    Private drawFont As New Font("Arial", 8)
    Private drawBrush As New SolidBrush(Color.Black)
    Private sizeFhrvoll As New Size(16, 12)
    Private sizeFhrhalb As New Size(8, 12)
    ''' <summary>
    ''' Its width of 34 pixels is the minimum horizontal gap between kilometre labels.
    ''' </summary>
    Private sizePktS As New Size(34, 12)
    Private sizeHöhe As New Size(29, 12)

    Private _MaxHöheProf As Integer
    ''' <summary>
    ''' Lifts the profile baseline 32 pixels above the box bottom, leaving the two label rows at
    ''' Height-16 and Height-28 clear.
    ''' </summary>
    Private _HöheVersatz As Integer = -32
    Private _kmAngVersatz As Integer
    Private _HöheText As String
    Private _BWText As String
    ''' <summary>
    ''' Off-screen spot where markers are parked before they are repositioned.
    ''' </summary>
    Private locFahrer As New Point(-30, -30)
    Private arrStift As Array
    ''' <summary>
    ''' Pen count. SetFarbeNeigung ignores segment indices at or above it.
    ''' </summary>
    Private arrStiftCnt As Integer = 4096
    Private arrFahrer As Array
    Private arrGrpPos As Array

    Private Neigung As Integer

    ''' <summary>
    ''' Pixels per kilometre along x and pixels per metre of height along y, both set by
    ''' SetSkalierung.
    ''' </summary>
    Private XPntKm As Single
    Private YPntm As Single

    ''' <summary>
    ''' x of the last bottom-row kilometre label, used to space out the labels. BergDisp records
    ''' that a mountain mark was just labelled, so the next nearby mark does not reduce the label
    ''' count.
    ''' </summary>
    Private dispX As Single
    Private dispKm As Boolean
    Private BergDisp As Boolean

    Public Sub PrepProfil()
        Try
            ' Each pen starts blue and 3 pixels wide. SetFarbeNeigung later recolours it per
            ' segment by gradient.
            arrStift = Array.CreateInstance(GetType(Pen), arrStiftCnt)

            Dim i As Int32

            For i = 0 To arrStiftCnt - 1
                arrStift.SetValue(New Pen(Color.Blue), i)
                arrStift(i).Width = 3
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub PrepProfFhr(ByVal simSim As SimSimulation, ByVal CpRahmen As Object)
        smSim = simSim
        smEtp = smSim.smEtappe

        cpR = CpRahmen

        Try
            ' Markers 0 to 3 each get their own image and are placed for four start numbers in
            ' FillProfEtAb; the rest share one image. A missing file throws, shows a message box,
            ' and leaves the later markers uncreated.
            arrFahrer = Array.CreateInstance(GetType(PictureBox), 64)
            arrGrpPos = Array.CreateInstance(GetType(Single), 64)
            Dim i As Int32

            For i = 0 To 63
                arrFahrer.SetValue(New PictureBox, i)
                arrFahrer(i).size = sizeFhrvoll
                arrFahrer(i).borderstyle = BorderStyle.None
                arrFahrer(i).BackColor = Color.White
                Select Case i
                    Case 0
                        arrFahrer(i).image = Image.FromFile(smSim.PFAD & "/Controls/ProfilGE.JPG")
                    Case 1
                        arrFahrer(i).image = Image.FromFile(smSim.PFAD & "/Controls/ProfilGR.JPG")
                    Case 2
                        arrFahrer(i).image = Image.FromFile(smSim.PFAD & "/Controls/ProfilRO.JPG")
                    Case 3
                        arrFahrer(i).image = Image.FromFile(smSim.PFAD & "/Controls/ProfilWE.JPG")
                    Case Is > 3
                        arrFahrer(i).image = Image.FromFile(smSim.PFAD & "/Controls/ProfilSW.JPG")
                End Select
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub FillProfEtp(ByVal prof As PictureBox, ByVal slEtAb As SortedList)
        Try
            ' Uses the surface from the last SetSkalierung call, which this method does not make
            ' itself.
            grafik.Clear(Color.White)

            If slEtAb.Count > 0 Then
                smEtAb = CType(slEtAb.GetByIndex(0), SimEtAb)
                Dim i, km, ZX As Integer
                Dim x1, x2, y1, y2 As Single

                ' Screen y grows downward, so height is subtracted. For example, with Height 200,
                ' YPntm 0.1 and 500 m: 200 - 32 - 50 = 118.
                y1 = prof.Height + _HöheVersatz - smEtAb.SOHöhe * YPntm
                x1 = 40
                km = 0

                For i = 0 To slEtAb.Count - 1
                    smEtAb = CType(slEtAb.GetByIndex(i), SimEtAb)
                    ' Running maximum of the start heights. The final end height is added after
                    ' the loop.
                    _MaxHöheProf = CInt(smFunk.MaxWert(CSng(smEtAb.SOHöhe), _MaxHöheProf))
                    ' Gradient in percent: a rise of 50 m over 1000 m gives 5. For a zero length,
                    ' the rise is divided by 100 instead.
                    If smEtAb.IstLg <> 0 Then
                        Neigung = CInt((smEtAb.ZOHöhe - smEtAb.SOHöhe) / smEtAb.IstLg * 100)
                    Else
                        Neigung = CInt((smEtAb.ZOHöhe - smEtAb.SOHöhe) / 100)
                    End If
                    SetFarbeNeigung(i)

                    y2 = prof.Height + _HöheVersatz - smEtAb.ZOHöhe * YPntm
                    ' KmStand is in metres, and 40 is the left margin kept for height labels. For
                    ' example, 12500 m at 10 px/km gives 125 + 40 = 165.
                    x2 = CSng(smEtAb.KmStand / 1000) * XPntKm + 40

                    grafik.DrawLine(CType(arrStift(i), Pen), x1, y1, x2, y2)

                    ' The first segment writes the 0km label and sets dispX to the start, so the
                    ' next label is measured from there.
                    If i = 0 Then
                        grafik.DrawString("0km", drawFont, drawBrush, x1 - 5, prof.Height - 16)
                        dispX = 40
                        km = 1
                    End If

                    ' When DispWertung returns a smaller count, km is lowered here and the label
                    ' is still forced. The later increment then leaves the count unchanged for
                    ' that point.
                    ZX = DispWertung(i, km, CInt(x1), CInt(y1), CInt(x2), CInt(y2), smEtAb.KmStand, slEtAb)
                    If ZX < km Then
                        km -= 1
                        dispKm = True
                    End If
                    ' Marked points put their label in the upper row and always show it. Unmarked
                    ' points show a label only when more than 34 pixels past the last bottom-row
                    ' label.
                    _kmAngVersatz = 16
                    If smEtAb.SprintWertung > " " Or smEtAb.BergWertung > " " _
                        Or smEtAb.Verpflegung > " " Or smEtAb.ZwZeit > " " Then
                        _kmAngVersatz = 28
                        dispKm = True
                        If smEtAb.BergWertung > " " Then BergDisp = True
                    Else
                        If x2 - dispX > sizePktS.Width Then dispKm = True
                    End If

                    If dispKm Then
                        If _kmAngVersatz = 16 Then dispX = x2
                        ' Rounds to hundreds of metres, then divides by ten, giving one decimal.
                        ' For example, 12345 becomes 123, shown as 12.3.
                        grafik.DrawString(CStr(CSng(CInt(smEtAb.KmStand / 100) / 10)), drawFont, drawBrush, x2 - 15, prof.Height - _kmAngVersatz)
                        km += 1
                        dispKm = False
                    End If

                    ' Drawing stops once 55 labels have been counted, even if sections remain.
                    If km = 55 Then Exit For


                    x1 = x2
                    y1 = y2
                Next

                _MaxHöheProf = CInt(smFunk.MaxWert(CSng(smEtAb.ZOHöhe), _MaxHöheProf))
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rescales to the whole stage and places marker 4 over the section holding the chosen rider.
    ''' The rider is found by StartNr when it is positive, otherwise at the lowest occupied
    ''' position.
    ''' </summary>
    Public Sub FillProfEtpFhr(ByVal smSim As SimSimulation, ByVal cpR As Object)

        Dim i As Int32
        Dim x1, x2, y1, y2 As Single
        Dim pKmStand As Single
        Try
            ' Only the first 32 markers are parked here.
            For i = 0 To 31
                arrFahrer(i).location = locFahrer
            Next

            SetSkalierung(CType(cpR.Profil, PictureBox), smEtp.IstLg, smEtp.HöheMax)

            If smSim.StartNr > 0 Then
                smStand = smSim.StandObjKeyStNr(smSim.StartNr)
            Else
                smStand = smSim.StandObjKeyPos(1)
                If smStand Is Nothing Then
                    ' Searches positions 2 up to the list count. smStand stays Nothing when none
                    ' is occupied, and no marker is placed.
                    For i = 2 To smSim.StandListObjByPos.Count
                        smStand = smSim.StandObjKeyPos(i)
                        If Not smStand Is Nothing Then Exit For
                    Next
                End If
            End If

            smEtAb = smSim.EtAbObjIdxKm(0)

            y1 = CSng(cpR.Profil.Height + _HöheVersatz - (smEtAb.SOHöhe * YPntm))
            x1 = 40

            For i = 0 To smSim.EtAbListObjBykm.Count - 1
                smEtAb = smSim.EtAbObjIdxKm(i)

                y2 = CSng(cpR.Profil.Height + _HöheVersatz - (smEtAb.ZOHöhe * YPntm))
                If Not smStand Is Nothing Then
                    If smStand.EtAbId = smEtAb.EtAbId Then
                        ' The marker sits 30 pixels above the midpoint of the section's start and
                        ' end heights. It is shifted 16 pixels (one marker width) left of the
                        ' rider's km.
                        y2 = (y1 + y2) / 2
                        y2 -= 30

                        cpR.Profil.Controls.Add(arrFahrer(4))

                        arrFahrer(4).Location = New Point(CInt(smStand.KmStand / 1000 * XPntKm + 40 - 16), CInt(y2))
                    End If
                End If
                pKmStand = x2
                x1 = pKmStand
                y1 = y2
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The window runs from the section of the last-placed rider (o) to ten sections past the
    ''' leader's section (n), capped at the list end. The window's length and top height set the
    ''' scale.
    ''' </summary>
    Public Sub FillProfEtAb(ByVal smSim As SimSimulation, ByVal profil As Object)
        Dim ids, i, j, km As Int32
        Dim sEA As Boolean
        Dim md As Int32 = 1
        Dim pKm, pStKm, pStSum, pKmF As Int32
        Dim x1, x2, y1, y2 As Single
        Dim h As Single

        dispX = 0
        Dim o, n, p As Int32

        Try
            For i = 0 To 63
                ' All 64 markers are added to the frame and parked. Zero in arrGrpPos marks a
                ' group slot with no x yet.
                cpR.Profil.Controls.Add(arrFahrer(i))
                arrFahrer(i).location = locFahrer
            Next

            For i = 0 To 63
                arrGrpPos(i) = 0
            Next

            smStand = smSim.StandObjKeyPos(1)
            If smStand Is Nothing Then
                For i = 2 To smSim.StandListObjByPos.Count
                    smStand = smSim.StandObjKeyPos(i)
                    If Not smStand Is Nothing Then Exit For
                Next
            End If

            If Not smStand Is Nothing Then
                ' Maps the stand's section id to its km key, then to a list index. For example, a
                ' leader at index 7 gives n = 17 if the list is long enough.
                ids = CInt(smSim.StrAbListKmById(smStand.StrAbId))
                n = CInt(smSim.StrAbListObjByKm.IndexOfKey(ids))
                n = CInt((smFunk.MinWert((n + 10), smSim.StrAbListObjByKm.Count - 1)))

                ' The highest position number is taken as the last rider, and o becomes that
                ' rider's section index.
                smStand = smSim.StandObjKeyPos(smSim.StandListObjByPos.Count)
                ids = smSim.StrAbListKmById(smStand.StrAbId)
                o = smSim.StrAbListObjByKm.IndexOfKey(ids)

                For i = o To n
                    smStrAb = smSim.StrAbObjIdxKm(i)
                    ' pKmF sums the window's lengths for the x scale. The maximum start height,
                    ' plus the last end height, sets the y scale.
                    pKmF = pKmF + smStrAb.IstLg
                    _MaxHöheProf = CInt(smFunk.MaxWert(_MaxHöheProf, CSng(smStrAb.SPHöhe)))
                Next
                _MaxHöheProf = CInt(smFunk.MaxWert(_MaxHöheProf, CSng(smStrAb.ZPHöhe)))

                SetSkalierung(profil, pKmF, _MaxHöheProf)


                For i = o To n
                    smStrAb = smSim.StrAbObjIdxKm(i)
                    If i = o Then
                        If i = o Then
                            ' ids still holds the last rider's section km key, so pStKm is the
                            ' start km of the window. All x values are measured from it.
                            pStKm = ids - smStrAb.IstLg
                            x1 = 40
                            y1 = CSng(profil.Height + _HöheVersatz - (smStrAb.SPHöhe * YPntm))
                        End If
                        km = 1
                    End If
                    ' The stage section of each road section, so marks past the first one are met.
                    p = smStrAb.IndexSlEtAb
                    smEtAb = CType(smSim.EtAbListObjBykm.GetByIndex(p), SimEtAb)

                    ' The gradient is recomputed only for sections longer than 10 m. Shorter ones
                    ' keep the previous colour value.
                    If smStrAb.IstLg > 10 Then Neigung = CInt((smStrAb.ZPHöhe - smStrAb.SPHöhe) / smStrAb.IstLg * 100)


                    ' Pens are indexed from 0 within the window, not by list index.
                    SetFarbeNeigung(i - o)

                    y2 = CSng(profil.Height + _HöheVersatz - (smStrAb.ZPHöhe * YPntm))
                    x2 = CSng((smStrAb.KmStand - pStKm) / 1000) * XPntKm + 40

                    pen = CType(arrStift.GetValue(i - o), Pen)
                    grafik.DrawLine(CType(arrStift.GetValue(i - o), Pen), x1, y1, x2, y2)

                    ' Marks are drawn only where a stage section ends at the same km as this road
                    ' section.
                    If smEtAb.KmStand = smStrAb.KmStand Then
                        Dim ZX As Integer
                        ZX = DispWertung(i, km, CInt(x1), CInt(y1), CInt(x2), CInt(y2), smStrAb.KmStand, smSim.EtAbListObjBykm)
                        If ZX < km Then km -= 1
                        dispKm = True
                    Else
                        If x2 - dispX > sizePktS.Width Then dispKm = True
                    End If

                    ' The label goes to the upper row only for a mountain mark. Every drawn label
                    ' here updates dispX.
                    If dispKm Then
                        If smEtAb.BergWertung > " " Then
                            _kmAngVersatz = 28
                        Else
                            _kmAngVersatz = 16
                        End If
                        grafik.DrawString(CStr(CInt(smStrAb.KmStand / 100) / 10), drawFont, drawBrush, x2 - 15, profil.Height - _kmAngVersatz)
                        dispX = x2
                        km = km + 1
                        dispKm = False

                    End If

                    ' Stops after 31 counted labels.
                    If km = 31 Then Exit For

                    x1 = x2
                    y1 = y2
                Next

                ' Skipped when EtpTyp is "apr". Markers 0 to 3 follow the four start numbers, and
                ' the slot is the rider's group minus one.
                If smSim.EtpTyp <> "apr" Then
                    For i = 0 To 3
                        Select Case i
                            Case 0
                                smStand = smSim.StandObjKeyStNr(smSim.StartNrGE)
                            Case 1
                                smStand = smSim.StandObjKeyStNr(smSim.StartNrGR)
                            Case 2
                                smStand = smSim.StandObjKeyStNr(smSim.StartNrRO)
                            Case 3
                                smStand = smSim.StandObjKeyStNr(smSim.StartNrWE)
                        End Select
                        If Not smStand Is Nothing Then
                            km = smStand.Gruppe - 1
                            ' The first rider in a group slot sets its x from the km. Later riders
                            ' in the same slot move 10 pixels further left, so markers do not
                            ' overlap.
                            If arrGrpPos(km) = 0 Then
                                x2 = CInt(smStand.KmStand - pStKm) / 1000 * XPntKm + 40
                                arrGrpPos(km) = x2
                            Else
                                arrGrpPos(km) -= CInt(10)
                            End If

                            x2 = CSng(arrGrpPos(km) - 16)

                            smStrAb = smSim.StrAbObjKeyKm(smSim.StrAbKmKeyId(smStand.StrAbId))
                            ' The height comes from the end height of the rider's section, 40
                            ' pixels above the bottom and then 30 more above.
                            h = CSng(profil.Height - 40 - (smStrAb.ZPHöhe * YPntm))
                            h = h - 30

                            arrFahrer(i).Location = New Point(CInt(x2), CInt(h))
                            arrFahrer(i).show()
                        End If
                    Next
                End If

                ' j is incremented before use, so group markers start at index 5 and stop once j
                ' reaches 31. Up to 16 groups are handled.
                j = 4
                For i = 0 To CInt(smFunk.MinWert(15, (smSim.GrpListObjByNr.Count - 1)))
                    If i < smSim.GrpListObjByNr.Count Then
                        smGrp = CType(smSim.GrpObjIdxNr(i), SimGruppe)

                        If Not smGrp Is Nothing Then
                            ' One marker per ten riders, at least one. md is the position of the
                            ' group's first rider, and smStandL is its last rider.
                            n = CInt(smFunk.MaxWert(1, CInt(smGrp.AnzFhr / 10)))
                            smStand = smSim.StandObjKeyPos(md)
                            smStandL = smSim.StandObjKeyPos(md + smGrp.AnzFhr - 1)
                            pStSum = CInt(smStand.KmStand - smStandL.KmStand)
                            ' Spacing is the group's spread in pixels divided by the marker count,
                            ' capped at 10. For example, 600 m at 10 px/km over 3 markers gives 2
                            ' pixels.
                            y1 = smFunk.MinWert(10, pStSum / 1000 * XPntKm / n)
                            For p = 1 To n
                                If j < 31 Then
                                    ' Group slots share arrGrpPos with the four start-number
                                    ' markers. A group already holding one of those riders
                                    ' continues leftward from that marker.
                                    If arrGrpPos(i) = 0 Then
                                        x2 = CInt(smStand.KmStand - pStKm) / 1000 * XPntKm + 40
                                        arrGrpPos(i) = CInt(x2)
                                    Else
                                        arrGrpPos(i) -= CInt(y1)
                                    End If

                                    j += 1
                                Else
                                    Exit For
                                End If

                                x2 = CSng(arrGrpPos(i) - 16)

                                ' n is reassigned here, but the For bound was fixed when the loop
                                ' began, so the marker count is unaffected.
                                If p = 1 Then
                                    ids = CInt(smSim.StrAbListKmById(smStand.StrAbId))
                                    n = CInt(smSim.StrAbListObjByKm.IndexOfKey(ids))

                                    smStrAb = CType(smSim.StrAbObjIdxKm(n), SimStrAb)

                                    h = CSng(profil.Height - 40 - (smStrAb.ZPHöhe * YPntm))
                                    h = h - 30
                                End If

                                arrFahrer(j).Location = New Point(CInt(x2), CInt(h))
                            Next

                            ' Advances past this group, so the next group's first rider is at the
                            ' next position.
                            md = md + smGrp.AnzFhr
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the full height when the stage's maximum exceeds 1000 m, otherwise half. For
    ''' example, 800 becomes 400.
    ''' </summary>
    Public Function SetPicHöhe(ByVal profHMax As Integer) As Integer
        If smEtp.HöheMax > 1000 Then
            SetPicHöhe = profHMax
        Else
            SetPicHöhe = CInt(profHMax / 2)
        End If
    End Function

    Public Sub SetSkalierung(ByVal prof As PictureBox, ByVal StrLänge As Int64, ByVal maxHöhe As Integer)
        ' The profile is drawn into the box's image, which the box paints again on every repaint,
        ' so the box's own later paints do not wipe it. A new image is made only when the box has
        ' another size. This call must come before any Fill routine, because they all draw through
        ' grafik.
        If prof.Image Is Nothing OrElse prof.Image.Size <> prof.ClientSize Then prof.Image = New Bitmap(prof.ClientSize.Width, prof.ClientSize.Height)
        grafik = Graphics.FromImage(prof.Image)
        prof.Invalidate()

        'Steigung -- Start-Ziel Tacho
        XPntKm = CSng((prof.Width - 60) / CDbl(StrLänge) * 1000)


        ' XPntKm leaves 60 pixels of width: with width 660 and 60000 m, that is 600 / 60 = 10
        ' px/km. The height is rounded up to a multiple of 500, at least 500: 1234 gives 1500, and
        ' 0 gives 500. Boxes under 100 pixels tall get 300 m of headroom.
        maxHöhe = CInt(smFunk.MaxWert(1, Int((maxHöhe + 499) / 500)) * 500)
        If prof.Height < 100 Then
            YPntm = CSng((prof.Height - 30) / (maxHöhe + 300))
        Else
            YPntm = CSng((prof.Height - 60) / (maxHöhe + 1))
        End If

        ' Axis labels use five steps above 500 m, otherwise two. So 1500 gives 300, 600 and up to
        ' 1500, while 500 gives 250 and 500.
        Dim i, j As Int32

        'Start-Ziel Tacho - y-Achse
        If maxHöhe > 500 Then
            j = 5
        Else
            j = 2
        End If
        For i = 0 To j
            If i = 0 Then
                _HöheText = "  0m"
            Else
                _HöheText = CStr(maxHöhe / j * i)
            End If
            grafik.DrawString(_HöheText, drawFont, drawBrush, 2, prof.Height - 40 - (maxHöhe / j * i * YPntm))
        Next
    End Sub

    Private Sub SetFarbeNeigung(ByVal i As Integer)
        ' The colour comes from fuProfil for the current Neigung value. Indices beyond the pen
        ' count are ignored.
        If i < arrStiftCnt Then
            arrStift(i).Color = fuProfil.calcFarbeNeigung(Neigung)
        End If
    End Sub

    ''' <summary>
    ''' Draws the mark text for the current stage section, plus the start or finish flag. It returns
    ''' the label count j, lowered by one when a sprint, feed or time mark falls within 34 pixels of
    ''' the last label.
    ''' </summary>
    Private Function DispWertung(ByVal i As Integer, ByVal j As Integer, _
                    ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, _
                    ByVal y2 As Integer, ByVal kmstand As Integer, ByVal slEtAb As SortedList) As Integer

        ' Flag images are loaded relative to the current directory, not smSim.PFAD.
        Dim wd As String = CurDir()

        Try
            If smEtAb.SprintWertung > " " Or smEtAb.BergWertung > " " Then
                If smEtAb.BergWertung > " " Then
                    ' Uses the third character, so the value needs at least three characters. A
                    ' shorter one throws and is reported, and j is returned as passed.
                    _BWText = smEtAb.BergWertung.Substring(2, 1)
                    If _BWText = "h" Then
                        _BWText = "HC"
                    Else
                        _BWText &= ".Kat "
                    End If
                    grafik.DrawString(_BWText, drawFont, drawBrush, x2 - 15, y2 - 12)
                Else
                    ' Right after a mountain mark, the flag is cleared instead of lowering j, so
                    ' only one of two close marks changes the count.
                    If x2 - dispX < sizePktS.Width Then
                        If BergDisp = False Then
                            j -= 1
                        Else
                            BergDisp = False
                        End If
                    End If
                    ' Only the value "bon" draws "B". Every other sprint value draws "S".
                    If smEtAb.SprintWertung = "bon" Then
                        grafik.DrawString("B", drawFont, drawBrush, x2 - 7, y2 - 12)
                    Else
                        grafik.DrawString("S", drawFont, drawBrush, x2 - 7, y2 - 12)
                    End If
                End If
            Else
                If smEtAb.Verpflegung > " " Then
                    If x2 - dispX < sizePktS.Width Then
                        If BergDisp = False Then
                            j -= 1
                        Else
                            BergDisp = False
                        End If
                    End If
                    grafik.DrawString("V", drawFont, drawBrush, x2 - 7, y2 - 12)
                Else
                    If smEtAb.ZwZeit > " " Then
                        If x2 - dispX < sizePktS.Width Then
                            If BergDisp = False Then
                                j -= 1
                            Else
                                BergDisp = False
                            End If
                        End If
                        grafik.DrawString("Z", drawFont, drawBrush, x2 - 7, y2 - 12)
                    End If
                End If
            End If

            ' The start flag is drawn at index 0. The finish flag is drawn at the list's last
            ' index, a test against the list passed in.
            If i = 0 Then
                grafik.DrawImage(Image.FromFile(wd & "/Controls/KrtStartFlag.BMP"), x1, y1 - 30)
            Else
                If i = slEtAb.Count - 1 Then
                    grafik.DrawImage(Image.FromFile(wd & "/Controls/KrtZielFlag.BMP"), x2, y2 - 30)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Return j
    End Function
End Class
