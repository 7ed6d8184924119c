' Builds and copies the road geometry of a stage section (EtpAbschnitt) as StrPunkt points and
' StrAbschnitt segments, reading and writing through OleDb inside a transaction the caller
' supplies. buildStrecke reads the section's plan values and the positions of its start and target
' points. It then loops, choosing on each pass between a straight piece, a curve or the closing
' piece, placing a new point, reusing a stored point with the same coordinates, and inserting a
' segment with a running km value. The helpers for direction, height, width and surface read and
' change class fields, such as _RichtungAlt, _EARestLg, _HöheStrPu and _slLastRicht, that
' buildStrecke must set first. copyAll_ByEtAbId copies the segments of one section into another
' and recomputes their km values, and getMaxHöheStrPu returns the highest start-point height of a
' section.
Imports OleDb
Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server.DB_Daten

Public Class FunkStrAb
    Dim dbEtAb As EtpAbschnitt
    ''' <summary>
    ''' The same dbStrAb, dbStrPu and dbTyp objects are reused for selects and inserts, so each
    ''' select is closed with Abschließen before the object is used again.
    ''' </summary>
    Dim dbStrAb As New StrAbschnitt
    Dim dbStrPu As New StrPunkt
    Dim dbTyp As New Typ
    Dim fuStrPu As New FunkStrPu
    Dim smStrAb As SimStrAb
    Dim smFunk As New FenvaLin.Server.Simulator.SmFunktionen
    Dim conn As OleDbConnection
    Dim trans As OleDbTransaction
    Dim DBOK As Boolean
    Dim DBfound As Boolean
    Private _etpTyp As String
    Private _EAid As Long
    Private _Richt As Integer
    Private _RichtungAlt As Integer
    Private _RichtungNeu As Integer
    ''' <summary>
    ''' Bearing in degrees from the current point to the section's target point. It is recomputed on
    ''' each pass, and setRichtungNeu may raise it by 360 while unwrapping.
    ''' </summary>
    Private _RichtungZO As Integer
    Private _EAPlBreit As Integer
    Private _EAPlBelag As Integer
    Private _EAPlKurven As Integer
    Private _EAPLUmgeb As String
    Private _EAPLUmgebSO As String
    Private _EAPLUmgebZO As String
    Private _EAReBogen As Boolean
    Private _EALiBogen As Boolean
    Private _EAmKuppe As Boolean
    Private _EAmSenke As Boolean
    Private _EAReBogen2 As Boolean
    Private _EALiBogen2 As Boolean
    Private _EAmKuppe2 As Boolean
    Private _EAmSenke2 As Boolean
    Private _EABogenRW As Boolean
    Private _IstLgNeu As Integer
    Private _EAPlanLg As Integer
    ''' <summary>
    ''' Planned length still to be built. It starts at _EAPlanLg and drops by the recorded length of
    ''' each written segment, so it can go negative.
    ''' </summary>
    Private _EARestLg As Integer
    Private _EAPlHöhW As Integer
    Private _EAHöhDiff As Integer
    Private _EASWKat As String
    ''' <summary>
    ''' Phase flags: _EAHälfte1 and _EAHälfte2 choose the bending and height rules, and _EASchluss
    ''' is set once the target is within the closing distance.
    ''' </summary>
    Private _EAHälfte1 As Boolean
    Private _EAHälfte2 As Boolean
    Private _EASchluss As Boolean
    Private _kmStLfd As Integer
    Private _Neigung As Integer
    ''' <summary>
    ''' Height of the current point. setHöheStrPu advances it for each new point, and the result is
    ''' stored as that point's Höhe.
    ''' </summary>
    Private _HöheStrPu As Integer
    Private _AbstZiel As Long
    Private _StrLänge As Long
    ''' <summary>
    ''' Pass state of the main loop. " " means normal (straight next), "k" forces a direction
    ''' change, "g" makes the next pass straight and skips writing when a curve attempt was aborted,
    ''' and "e" ends the loop after the closing segment.
    ''' </summary>
    Private _NextStr As String
    ''' <summary>
    ''' History of the most recent chosen directions, keyed by curve counter. setRichtungNeu uses it
    ''' to keep a new direction within 179° of every direction in the history.
    ''' </summary>
    Private _slLastRicht As New SortedList
    Private _mSerpentine As Boolean
    Private _mSerpNow As Boolean
    ''' <summary>
    ''' Passes since the last serpentine. It is reset only when setRichtungNeu starts a serpentine,
    ''' so it carries over between buildStrecke calls on the same instance.
    ''' </summary>
    Private _mSerpCnt As Integer
    ''' <summary>
    ''' Remaining planned length divided by (straight distance to target + 1). A value above 1 means
    ''' a detour is still needed. Example: rest 1200 and distance 999 give 1.2.
    ''' </summary>
    Private _FaktorUmweg As Single
    Private _DiffWklZOabs As Integer
    ''' <summary>
    ''' Coordinates: SP is the start of the current segment, ZP is the new point being placed, and
    ''' ZO is the section's target point.
    ''' </summary>
    Private _PosSPLg As Long
    Private _PosSPBr As Long
    Private _PosZPLg As Long
    Private _PosZPBr As Long
    Private _PosZOLg As Long
    Private _PosZOBr As Long
    Private _HöheZO As Integer

    ''' <summary> IstLg neu </summary>
    Property IstLgNeu() As Integer
        Get
            Return _IstLgNeu
        End Get
        Set(ByVal Value As Integer)
            _IstLgNeu = Value
        End Set
    End Property

    ''' <summary> KmStand fortlaufend </summary>
    Property kmStLfd() As Integer
        Get
            Return _kmStLfd
        End Get
        Set(ByVal Value As Integer)
            _kmStLfd = Value
        End Set
    End Property

    ''' <summary> Richtung neu </summary>
    Property RichtungNeu() As Integer
        Get
            Return _RichtungNeu
        End Get
        Set(ByVal Value As Integer)
            _RichtungNeu = Value
        End Set
    End Property

    ''' <summary>copyAll_ByEtAbId(conn, trans, eaId, eaIdRef, kmStandVor, reverse)</summary>
    ''' <remarks>kopiert alle Strab-Records zu einem Etpabschnitt in einen weiteren Etpabschnitt
    ''' </remarks>
    Public Function copyAll_ByEtAbId(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, _
                                 ByVal eaId As Long, ByVal eaIdRef As Long, _
                                 ByVal kmStandVor As Long, ByVal reverse As Boolean) As Boolean

        Dim dbNSt As New StrAbschnitt
        Dim cntStrAbs As Integer
        Dim i As Integer
        Dim SimStrAbsList As New SortedList

        dbStrAb.SelByEtAbIdSAIdSortKmSt(conn, trans, eaIdRef, 0, reverse)
        While dbStrAb.ReadNextAll
            ' Each copy keeps the source StartPuId and ZielPuId, so the target section's segments
            ' point to the same StrPunkt records as the source. Only EtAbId changes to eaId.
            smStrAb = New SimStrAb(dbStrAb.StrAbId)
            smStrAb.EtAbId = eaId
            smStrAb.Belag = dbStrAb.Belag
            smStrAb.Breite = dbStrAb.Breite
            smStrAb.IstLg = dbStrAb.IstLg
            smStrAb.Kurve = dbStrAb.Kurve
            smStrAb.Umgebung = dbStrAb.Umgebung
            smStrAb.Richtung = dbStrAb.Richtung
            smStrAb.Neigung = dbStrAb.Neigung
            smStrAb.StartPuId = dbStrAb.StartPuId
            smStrAb.ZielPuId = dbStrAb.ZielPuId
            cntStrAbs += 1
            SimStrAbsList.Add(cntStrAbs, smStrAb)
        End While
        dbStrAb.Abschließen(True)

        If Not reverse Then
            ' With no source rows nothing is written and False is returned.
            If cntStrAbs = 0 Then
                MsgBox("Kopieren nicht möglich - neu modellieren " & CStr(eaIdRef))
                DBOK = False
                GoTo fertig
            End If

            ' schreiben StrAbschnitte
            _IstLgNeu = 0
            For i = 1 To cntStrAbs
                ' The list keys start at 1, so index i - 1 returns the rows in the order they were
                ' read.
                smStrAb = CType(SimStrAbsList.GetByIndex(i - 1), SimStrAb)
                dbNSt.EtAbId = smStrAb.EtAbId
                dbNSt.Belag = smStrAb.Belag
                dbNSt.Breite = CInt(smStrAb.Breite)
                dbNSt.IstLg = CInt(smStrAb.IstLg)
                ' Example: kmStandVor 1000 and lengths 200 and 300 give 1200 and 1500.
                _IstLgNeu += smStrAb.IstLg
                If _IstLgNeu < 0 Then
                    _kmStLfd = CInt(kmStandVor + _IstLgNeu)
                End If
                dbNSt.KmStand = CInt(kmStandVor + _IstLgNeu)
                dbNSt.Kurve = CInt(smStrAb.Kurve)
                dbNSt.Umgebung = smStrAb.Umgebung
                dbNSt.Richtung = CInt(smStrAb.Richtung)
                dbNSt.Neigung = CInt(smStrAb.Neigung)
                dbNSt.StartPuId = CLng(smStrAb.StartPuId)
                dbNSt.ZielPuId = CLng(smStrAb.ZielPuId)

                ' The first failed insert stops the copy. Rows already inserted stay in trans, and
                ' the result is False.
                DBOK = dbNSt.insStrAb(conn, trans)
                If Not DBOK Then
                    GoTo fertig
                End If
            Next i

        Else
            ' In reverse mode the rows are still read, but nothing is written and the function
            ' returns False.
            MsgBox("Kopieren eines Etappenabschnitts in Gegenrichtung noch nicht implementiert")
            DBOK = False
            GoTo fertig
        End If
fertig:
        Return DBOK
    End Function

    ''' <summary>buildStrecke(conn, trans, dbEtAb, etpTyp, strPuIdSO, strPuIdZO) </summary>
    ''' <remarks>buildStrecke erzeugt Strecke (StrPu, StrAbs) zu einem Etappenabschnitt</remarks>
    Public Function buildStrecke(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal dbEtAb As EtpAbschnitt, _
                                 ByVal etpTyp As String, ByVal strPuIdSO As Long, ByVal strPuIdZO As Long, ByVal kmStandVor As Long, _
                                 ByVal vorEAmSpr As Boolean, ByVal richtungAlt As Integer, ByVal ausdehnSO As Integer, _
                                 ByVal ausdehnZO As Integer, ByVal frmKarte As Karte) As Boolean

        Dim PkZbrUndNeu As Boolean   ' Pkt bereits vorhanden
        Dim EndeSichler As Boolean
        Dim serpanLg As Single
        Dim gradAenderung As Single
        Dim StrPuIdNeu As Long
        Dim cntLopMod10 As Integer
        Dim cntLopStrPu As Integer
        Dim MaxRestLg As Long
        Dim MaxStrLg As Long
        Dim StrLg As Long
        Dim strComPix As Integer
        Dim spNx1 As Long
        Dim SinBog As Single
        Dim CosBog As Single

        ' Parameters are copied into fields because setMaxRestLg, setMaxStrLg and the direction
        ' and height helpers read them from there.
        _etpTyp = etpTyp
        _EAid = dbEtAb.EtAbId
        _RichtungAlt = richtungAlt
        Dim StrPuIdAkt As Long = strPuIdSO     ' StrPkt Start des StrAbschnitts
        ' The direction history is restarted for each section and seeded under key 0 with the
        ' incoming direction, so the first bend is limited relative to the previous section.
        _slLastRicht.Clear()
        _slLastRicht.Add(0, _RichtungAlt)

        DBOK = True
        _NextStr = " "

        ' Plandaten lesen
        _EAPlBreit = dbEtAb.PlanBreite
        ' The base width and base surface stay at the plan values. setStrBreite therefore always
        ' sees planBr - istBr = 0 and uses the -1.25 offset.
        Dim EAreBasisBreit As Integer = _EAPlBreit

        _EAPlBelag = dbEtAb.PlanBelag
        Dim EAreBasisBelag As Integer = _EAPlBelag
        Dim StraBr As Integer
        Dim StraBelag As Integer
        _EAPLUmgeb = dbEtAb.PlanUmgebung
        ' If the plan environment is not "ort", "prk" or "sta", separate start and end
        ' environments are chosen: an extent over 1500 gives "sta", otherwise "ort". Example:
        ' ausdehnSO 2000 gives "sta" and ausdehnZO 800 gives "ort".
        If _EAPLUmgeb <> "ort" And _EAPLUmgeb <> "prk" And _EAPLUmgeb <> "sta" Then   ' Umgebung innerh EtAbschn ändern bei Bedarf
            If ausdehnSO > 1500 Then
                _EAPLUmgebSO = "sta"
            Else
                _EAPLUmgebSO = "ort"
            End If
            If ausdehnZO > 1500 Then
                _EAPLUmgebZO = "sta"
            Else
                _EAPLUmgebZO = "ort"
            End If
        Else : _EAPLUmgebSO = _EAPLUmgeb
            _EAPLUmgebZO = _EAPLUmgeb
        End If

        _EAPlKurven = dbEtAb.PlanKurven
        _EAReBogen = dbEtAb.EAReBogen
        _EALiBogen = dbEtAb.EALiBogen
        _EAReBogen2 = dbEtAb.EAReBogen2
        _EALiBogen2 = dbEtAb.EALiBogen2
        _EABogenRW = dbEtAb.EABogenRW
        _Neigung = 0
        _EAPlHöhW = dbEtAb.PlanHoehenW
        _EAHöhDiff = dbEtAb.HoehenDiff
        _EAmKuppe = dbEtAb.EAmitKuppe
        _EAmSenke = dbEtAb.EAmitSenke
        _EAmKuppe2 = dbEtAb.EAmitKuppe2
        _EAmSenke2 = dbEtAb.EAmitSenke2
        _IstLgNeu = 0
        _EAPlanLg = dbEtAb.PlanLg
        _EARestLg = _EAPlanLg

        _EASWKat = dbEtAb.PSKategorie
        ' Both limits depend on _etpTyp and _EAPlanLg, which must already be set above.
        MaxRestLg = setMaxRestLg(conn, trans, _EASWKat)
        MaxStrLg = setMaxStrLg(conn, trans)

        ' Pos Start und Ziel lesen
        dbStrPu.SelAllById(conn, trans, strPuIdSO)
        _PosSPLg = dbStrPu.AbstandLgGr0
        _PosSPBr = dbStrPu.AbstandBrGr50
        _HöheStrPu = dbStrPu.Höhe
        dbStrPu.Abschließen(False)
        dbStrPu.SelAllById(conn, trans, strPuIdZO)
        _PosZOLg = dbStrPu.AbstandLgGr0
        _PosZOBr = dbStrPu.AbstandBrGr50
        _HöheZO = dbStrPu.Höhe
        dbStrPu.Abschließen(False)

        If vorEAmSpr Then
            _NextStr = "g"
        End If

        ' Setting "k" sends the first pass into the direction-change branch. This also overrides a
        ' "g" set from vorEAmSpr.
        If _EABogenRW Then
            _NextStr = "k"
        ElseIf _EAPlKurven = 1 Then   ' Bogen auf Strecke bei nur 1 Kurve
            _NextStr = "k"
        End If

        ' --------- Hauptschleife Strecke --------------------------------------------------
        While _NextStr <> "e"

            EndeSichler = False
            _mSerpCnt += 1
            _RichtungZO = calcGradRichtung(_PosSPLg, _PosSPBr, _PosZOLg, _PosZOBr)

            ' Winkelricht Ziel
            _AbstZiel = smFunk.PythAbstand(_PosSPLg, _PosZOLg, _PosSPBr, _PosZOBr)  ' Pythagoras anwendbar, da kartes System
            ' The +1 avoids division by zero when the current point lies on the target.
            _FaktorUmweg = _EARestLg / (_AbstZiel + 1)
            ' Phase rule: the first 5% of the plan length is always phase 1. Up to 55% it is phase
            ' 1 if the detour factor exceeds 1.05, from 55% to 85% it is phase 2 under the same
            ' condition, and otherwise neither. Example with plan 2000: IstLg 1300 and factor 1.1
            ' give phase 2, and factor 1.0 gives neither.
            If _IstLgNeu < _EAPlanLg * 0.05 Then
                _EAHälfte1 = True   ' ab Beginn von EtapAbschn
            ElseIf _IstLgNeu < _EAPlanLg * 0.55 And _FaktorUmweg > 1.05 Then
                _EAHälfte1 = True
            ElseIf _IstLgNeu >= _EAPlanLg * 0.55 And _IstLgNeu < _EAPlanLg * 0.85 And _FaktorUmweg > 1.05 Then
                _EAHälfte2 = True
                _EAHälfte1 = False
            Else
                _EAHälfte1 = False
                _EAHälfte2 = False
            End If
            ' Ende Berechnung Winkelrichtung Ziel

            ' Ziel im Sichtfeld
            If smFunk.MinWert(_EARestLg, _AbstZiel) < (MaxRestLg * 10) / _EAPlKurven Then   ' Krit.Abstand repräs. Sichtfeld
                _EASchluss = True
                If calcDiffWinkelAbs(_RichtungAlt, _RichtungZO) > 10 Then   ' Winkelabweichung
                    _NextStr = "k"
                End If
            Else
                _EASchluss = False
            End If

            ' cntLopMod10 changes only in the curve branch, so width and surface are drawn on the
            ' first pass and again after every tenth curve. They are kept for the passes in
            ' between.
            If cntLopMod10 = 0 Then
                StraBr = setStrBreite(_EAPlBreit, EAreBasisBreit)
                StraBelag = setStrBelag(_EAPlBelag, EAreBasisBelag)
            End If

            If (_EAPLUmgeb = "sta" Or _EAPLUmgeb = "prk") And _etpTyp = "apr" _
                 And Math.Abs(_RichtungAlt - _RichtungZO) < 3 Then
                _NextStr = "g"
            End If

            ' Messpunkte
            _PosZPLg = _PosZOLg
            _PosZPBr = _PosZOBr

            ' This value is scaled by the fourth root of the planned curve count. When it reaches
            ' 90, a pass that would be straight goes into the direction-change branch instead.
            serpanLg = Math.Sqrt(Math.Sqrt(_EAPlKurven)) * smFunk.NormVerteil(0.3)

            'schreiben StrecAbschnitt
            If (_NextStr = " " Or _NextStr = "g") And serpanLg < 90 Then

                ' The closing segment runs straight to the target, with a length equal to the
                ' remaining distance.
                If _EASchluss Then
                    _NextStr = "e"
                    StrLg = _AbstZiel
                    _StrLänge = _AbstZiel
                    _RichtungNeu = _RichtungZO
                ElseIf _RichtungAlt <> _RichtungZO And _EAPlanLg < 100 Then
                    _NextStr = "k"
                    _RichtungNeu = _RichtungAlt
                    StrLg = _EAPlanLg / 20
                    _StrLänge = StrLg
                Else   ' Normalbereich
                    _NextStr = " "
                    _RichtungNeu = _RichtungAlt
                    ' Straight length is based on MaxStrLg. The first segment is cut to a tenth.
                    ' Later segments are divided by the fourth root of the last target-angle
                    ' difference and scaled by 3/_EAPlKurven. Example: 300, difference 16° (root
                    ' 2) and 3 curves give 150, which is then limited to half the target distance.
                    StrLg = MaxStrLg * (smFunk.NormVerteil(0) / 200) + 10
                    If _IstLgNeu = 0 Then
                        StrLg = StrLg / 10
                    Else
                        StrLg = StrLg / smFunk.MaxWert(Math.Sqrt(Math.Sqrt(_DiffWklZOabs)), 1)
                        StrLg = StrLg * 3 / _EAPlKurven
                    End If
                    _StrLänge = smFunk.MinWert(StrLg, _AbstZiel / 2)

                    ' letzter Normal-Abstand vor Ziel
                    If (_EAPLUmgeb = "sta" Or _AbstZiel < ausdehnZO) And _IstLgNeu > 0 Then
                        _StrLänge = smFunk.MaxWert(_StrLänge, smFunk.NormVerteil(2))
                    ElseIf _StrLänge < 10 Then
                        _StrLänge = _StrLänge + smFunk.MaxWert(smFunk.NormVerteil(1) / 10, 9)
                    End If
                    ' A straight longer than the remaining length is shortened so that about
                    ' MaxRestLg is left for the closing part. Example: rest 400 and MaxRestLg 100
                    ' give 301.
                    If _StrLänge > _EARestLg Then
                        _StrLänge = _EARestLg - MaxRestLg + 1
                    End If
                    StrLg = _StrLänge
                End If

                strComPix = 0
            Else    ' Richtungsänderung

                cntLopStrPu += 1
                cntLopMod10 = cntLopStrPu Mod 10

                ' Entscheidung: Serpentine / Ziel-Richtung
                If _EARestLg * 0.8 > _AbstZiel Then
                    _mSerpentine = True
                Else
                    _mSerpentine = False
                End If

                ' Entscheidung: Ziel-Verhältnis
                If (_EAPLUmgeb = "sta" Or _EAPLUmgeb = "prk" Or _etpTyp = "apr") And _EARestLg < 100 Then
                    _RichtungNeu = _RichtungZO
                ElseIf _EAPlKurven = 1 Then
                    _RichtungNeu = _RichtungZO
                ElseIf _EARestLg > MaxRestLg Then
                    If (_FaktorUmweg < 0.9 And _EARestLg > 1000) Or (_FaktorUmweg < 0.7 And _EARestLg > 300) _
                     Or (_FaktorUmweg < 0.5) Then
                        MessageBox.Show("Faktor für Umwege erheblich kleiner als 1" & vbCrLf & vbCrLf _
                            & "Bitte neu berechnen, evtl. Kurven reduzieren", "EtappenAbschnitt modellieren", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        EndeSichler = True
                        Exit While
                    End If
                    _RichtungNeu = setRichtungNeu(cntLopStrPu)
                Else
                    If _EARestLg < -1111 Then
                        MessageBox.Show("Entwurf ungeeignet" & vbCrLf & vbCrLf _
                            & "Bitte neu berechnen", "EtappenAbschnitt modellieren", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
                        EndeSichler = True
                        Exit While
                    Else : _RichtungNeu = _RichtungZO
                    End If
                End If


                ' Outside the listed environments, without a pending bogen RW and when no
                ' serpentine is running, the new heading is the shortest-arc midpoint of the old
                ' and new headings, which halves the turn.
                If Not _mSerpNow Then
                    If _EAPLUmgeb <> "sta" And _EAPLUmgeb <> "ort" And _EAPLUmgeb <> "prk" And _
                        _EAPLUmgeb <> "geb" And Not dbEtAb.EABogenRW Then
                        _RichtungNeu = mittelnRichtung(_RichtungAlt, _RichtungNeu)
                    End If
                End If

                ' A zero turn is replaced by 3°, so the curve geometry below always has a
                ' direction change.
                If _RichtungNeu = _RichtungAlt Then      ' keine Richtungsänderung
                    _RichtungNeu = _RichtungNeu + 3
                End If

                ' The turn is folded to at most 180° before it is converted to radians. Example:
                ' old 350 and new 20 give -330, which folds to 30° (0.52 rad) and is then raised
                ' to 1 rad.
                gradAenderung = _RichtungNeu - _RichtungAlt
                If gradAenderung > 180 Then
                    gradAenderung = 360 - gradAenderung
                ElseIf gradAenderung < -180 Then
                    gradAenderung = 360 + gradAenderung
                End If
                gradAenderung = Math.Abs(gradAenderung)
                gradAenderung = gradAenderung * Math.PI / 180   ' Berechne rad der Winkelaenderung
                gradAenderung = smFunk.MaxWert(gradAenderung, 1)   ' Winkeländerung immer min 1 rad
                Dim smplbo As Boolean = False
                Dim SpCtr As Integer = 0
                ' Searches for a curve base strComPix. Each attempt adds SpCtr, so the arc length
                ' strComPix * angle grows until it exceeds 5, or 3 after ten attempts. After 100
                ' attempts the curve is dropped and this pass writes nothing.
                While Not smplbo            ' Schleife Ausweichung Kurvenbasislänge
                    SpCtr += 1

                    If (_EAPLUmgeb = "sta" Or _EAPLUmgeb = "prk") And (_etpTyp = "apr" Or _EARestLg < 100) Then
                        strComPix = _EAPlBreit * smFunk.NormVerteil(1.2) / 50 + _EAPlBreit / 2
                    Else                  ' Basis metrisch Kurvenausweichung
                        ' The metric base is min(rest, IstLg + 200) / 10, capped at 100. Example:
                        ' IstLg 300 and rest 2000 give 500, then 50.
                        spNx1 = smFunk.MinWert(_EARestLg, _IstLgNeu + 200)     ' Basislänge metr.
                        spNx1 = smFunk.MinWert(spNx1 / 10, 100)
                        strComPix = smFunk.MaxWert(spNx1 * smFunk.NormVerteil(1) / 50, _EAPlBreit / 2)

                        ' In "geb" with a slope above 5, the base may be cut to a quarter or a
                        ' tenth depending on the NormVerteil value. In "sta", "ort" and "prk" it
                        ' is halved.
                        If (_EAPLUmgeb = "geb") And _Neigung > 5 Then
                            If smFunk.NormVerteil(0) > 90 Then
                                strComPix = strComPix / 10
                            ElseIf smFunk.NormVerteil(0) > 60 Then
                                strComPix = strComPix / 4
                            End If
                        ElseIf _EAPLUmgeb = "sta" Or _EAPLUmgeb = "ort" Or _EAPLUmgeb = "prk" Then
                            strComPix = strComPix / 2
                        End If
                    End If

                    strComPix = strComPix / smFunk.MaxWert(Math.Sqrt(Math.Sqrt(_DiffWklZOabs)), 1)
                    strComPix = strComPix + SpCtr  ' Ausweichung Kurvenbasislänge gewährleisten

                    _StrLänge = strComPix * gradAenderung
                    If SpCtr > 99 Then
                        EndeSichler = True
                        Exit While
                    ElseIf _StrLänge > 5 Or (_StrLänge > 3 And SpCtr > 9) Then
                        smplbo = True
                    End If
                End While

                If EndeSichler Then
                    _NextStr = "g"
                Else
                    ' The point is placed at the chord length, while the segment records the arc
                    ' length. Example: base 10 and 1 rad give sqrt(0.4597² + 0.8415²) * 10 ≈ 9.59,
                    ' rounded to 10, with arc length 10.
                    CosBog = Math.Cos(gradAenderung)
                    SinBog = Math.Sin(gradAenderung)
                    StrLg = CLng(Math.Sqrt(((1 - CosBog) * strComPix) ^ 2 + ((SinBog * strComPix) ^ 2)))
                    ' The new heading becomes the current one, and the next pass starts as a
                    ' normal straight.
                    _RichtungAlt = _RichtungNeu
                    _NextStr = " "
                End If
            End If

            If _NextStr <> "g" Then
                DBOK = setHöheStrPu()
                If DBOK Then

                    If _NextStr <> "e" Then
                        ' Berechnung posnPunktId in Richtung Ziel
                        fuStrPu.calcStrPu(_PosSPLg, _PosSPBr, _RichtungNeu, StrLg)
                        _PosZPLg = fuStrPu.StrPuNeuLg
                        _PosZPBr = fuStrPu.StrPuNeuBr
                    End If
                    ' A stored point at exactly these coordinates is reused instead of inserting a
                    ' duplicate. For the closing segment this finds the existing target point.
                    ' StrPunktId is read from dbStrPu afterwards in both cases.
                    dbStrPu.SelAllByKoord(conn, trans, _PosZPLg, _PosZPBr)
                    PkZbrUndNeu = dbStrPu.ReadNextAll
                    dbStrPu.Abschließen(False)

                    If Not PkZbrUndNeu Then
                        dbStrPu.AbstandLgGr0 = _PosZPLg
                        dbStrPu.AbstandBrGr50 = _PosZPBr
                        dbStrPu.Höhe = _HöheStrPu
                        DBOK = dbStrPu.insStrPu(conn, trans)
                    End If
                    ' Pkt-Index
                    StrPuIdNeu = dbStrPu.StrPunktId
                End If

                If DBOK Then
                    ' The segment runs from the previous point to the new one. Its km value is
                    ' kmStandVor plus the cumulative length so far.
                    dbStrAb.EtAbId = _EAid
                    dbStrAb.StartPuId = StrPuIdAkt
                    dbStrAb.ZielPuId = StrPuIdNeu
                    dbStrAb.IstLg = CInt(_StrLänge)
                    _IstLgNeu += _StrLänge
                    If _IstLgNeu < 0 Then
                        _kmStLfd = CInt(kmStandVor + _IstLgNeu)
                    End If
                    _kmStLfd = CInt(kmStandVor + _IstLgNeu)
                    dbStrAb.KmStand = _kmStLfd
                    dbStrAb.Breite = StraBr
                    dbStrAb.Belag = StraBelag
                    dbStrAb.Neigung = _Neigung
                    ' Segments within ausdehnSO of the start take the start environment, those
                    ' whose remaining length is below ausdehnZO take the end environment, and all
                    ' others take the plan environment.
                    If _IstLgNeu < ausdehnSO Then
                        dbStrAb.Umgebung = _EAPLUmgebSO
                    ElseIf _EARestLg < ausdehnZO Then
                        dbStrAb.Umgebung = _EAPLUmgebZO
                    Else
                        dbStrAb.Umgebung = _EAPLUmgeb
                    End If
                    dbStrAb.Kurve = strComPix
                    dbStrAb.Richtung = _RichtungNeu
                    DBOK = dbStrAb.insStrAb(conn, trans)   ' Neuen StrAbschnitt abspeichern
                    If Not DBOK Then Exit While
                Else : Exit While
                End If

                ' The map form is shown after each written segment.
                frmKarte.Show()

                ' The new point becomes the start of the next segment. The remaining length drops
                ' by the recorded length, which is the arc length for curves.
                StrPuIdAkt = StrPuIdNeu
                _PosSPLg = _PosZPLg
                _PosSPBr = _PosZPBr
                _EARestLg -= _StrLänge
            End If
        End While

        ' --------- Schleife Strecke Ende --------------------------------------------------

        If EndeSichler Then DBOK = False

        ' An abort (EndeSichler) returns False even when all database writes succeeded.
        Return DBOK
    End Function

    '----------------------------------------
    Public Function getMaxHöheStrPu(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal eaId As Long) As Integer
        'hier deklarieren da sonst kein Zugriff bei Exception
        Dim aktHöhe As Integer
        Dim i As Integer
        Dim KmStrPktId As New SortedList

        ' Only the start points of the segments are checked, not the end point of the last
        ' segment. With no segments, or an error before the first height is read, the result is 0.
        Try
            dbStrAb.selByEtAbId(conn, trans, eaId)
            While dbStrAb.ReadNextAll()
                KmStrPktId.Add(dbStrAb.KmStand, dbStrAb.StartPuId)
            End While
            dbStrAb.Abschließen(True)

            For i = 0 To KmStrPktId.Count - 1
                dbStrPu.SelAllById(conn, trans, CLng(KmStrPktId.GetByIndex(i)))
                aktHöhe = smFunk.MaxWert(dbStrPu.Höhe, aktHöhe)
                dbStrPu.Abschließen(False)
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
            dbStrAb.Abschließen(True)
            ' On an exception both readers are closed and the height found so far is returned.
            dbStrPu.Abschließen(True)
        End Try

        Return aktHöhe
    End Function

    '****************************************************************
    Private Function setMaxRestLg(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal swKat As String) As Long
        'Berechnung der Restlänge unter Beachtung des Sichtfeldes
        Dim MaxRestLg As Long

        ' The type value is looked up by _etpTyp, so buildStrecke must set that field first. A
        ' category starting with "z" gives a larger threshold: Wert / 50 + 250 instead of Wert /
        ' 200 + 50 on the NormVerteil factor.
        dbTyp.selBWbyOKA(conn, trans, "etp", "typ", _etpTyp)
        If Left(swKat, 1) = "z" Then     ' Zulaufstrecke
            MaxRestLg = smFunk.NormVerteil(1) * dbTyp.Wert / 50 + 250
        Else
            MaxRestLg = smFunk.NormVerteil(1) * dbTyp.Wert / 200 + 50
        End If
        dbTyp.Abschließen(False)

        Return MaxRestLg
    End Function

    Private Function setMaxStrLg(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction) As Integer
        Dim MaxStrLg As Long

        dbTyp.selBWbyOKA(conn, trans, "etp", "typ", _etpTyp)
        ' Example: Wert 10 gives 700, and a plan length of 5000 then limits it to 500.
        MaxStrLg = dbTyp.Wert * 20 + 500
        dbTyp.Abschließen(False)

        MaxStrLg = smFunk.MinWert(MaxStrLg, _EAPlanLg / 10)
        Return MaxStrLg
    End Function

    '****************************************************************************
    Public Function calcGradRichtung(ByVal l1 As Single, ByVal b1 As Single, ByVal l2 As Single, ByVal b2 As Single) As Integer
        ' Berechnet die Richtung(Winkel) von l1/b1 zu l2/b2 in Grad
        ' Input:  koordinaten_alt, koordinaten_neu mit l-länge (osten/westen) und b-breite (norden/süden)

        Dim near0_360 As Integer
        ' Returns a compass bearing: 0 for increasing b, 90 for increasing l, 180 and 270
        ' opposite, clockwise.
        Dim DiffLg As Long = l2 - l1
        Dim DiffBr As Long = b2 - b1
        Dim FBogen As Single

        Select Case DiffLg
            Case 0
                Select Case DiffBr
                    Case 0 ' Start = Ziel: Zufallsrichtung
                        Randomize()
                        near0_360 = 360 * Rnd()
                    Case Is > 0 : near0_360 = 0    ' Richt nord
                    Case Is < 0 : near0_360 = 180    ' Richt süd
                End Select
            Case Is > 0   ' Richtung Ost
                ' Atan2 measures from the l axis counterclockwise, so 90 minus it gives a bearing.
                ' Example: dl 100 and db -100 give -45°, which becomes 135.
                FBogen = Math.Atan2(DiffBr, DiffLg)    ' Bogenmaß
                near0_360 = FBogen * 180 / Math.PI    'Winkel in Grad
                If DiffBr > 0 Then
                    near0_360 = 90 - near0_360
                Else : near0_360 = 90 - near0_360
                End If

            Case Is < 0  ' Richtung West
                ' Western bearings are built around 270. Example: dl -100 and db 100 give 45°,
                ' which becomes 315; db -100 would give 225.
                FBogen = Math.Atan(Math.Abs(DiffBr) / Math.Abs(DiffLg))
                near0_360 = FBogen * 180 / Math.PI
                If DiffBr > 0 Then
                    near0_360 = 270 + near0_360
                Else : near0_360 = 270 - near0_360
                End If

        End Select

        If near0_360 = 360 Then near0_360 = 0
        Return near0_360
    End Function

    '************************************************************************
    Public Function setStrBreite(ByVal planBr As Integer, ByVal istBr As Integer) As Integer
        Dim rd As Integer
        Dim neuBr As Integer
        Dim WriBr As Single

        Randomize()
        'Abweichung von planBr abhängig startBr in Anhängigkeit zu planBr
        Select Case planBr - istBr
            Case Is > 0 : WriBr = -0.75
            Case 0 : WriBr = -1.25
            Case Is < 0 : WriBr = -1.75
        End Select

        ' The offset plus the scaled NormVerteil value is rounded into an Integer before it is
        ' added to istBr.
        rd = smFunk.NormVerteil(0) / 41 + WriBr
        neuBr = Int(istBr + rd)
        ' Widths below 2 become 1, widths of 2 or 3 become 2 if the plan surface is above 7 and 3
        ' otherwise, and anything above 12 is capped at 12.
        Select Case neuBr
            Case Is < 2 : neuBr = 1   ' Minimum
            Case Is < 4
                If _EAPlBelag > 7 Then
                    neuBr = 2
                Else
                    neuBr = 3
                End If
            Case Is > 12 : neuBr = 12   ' Maximum
        End Select

        Return neuBr
    End Function
    '************************************************************************

    Public Function setStrBelag(ByVal planBel As Integer, ByVal istBel As Integer) As Integer
        Dim neuBel As Integer

        ' Averages the current and planned surface plus a NormVerteil-based offset, rounded down
        ' and clamped to 1..9. Example: both 5 and an offset term of 2 give (5 + 2 - 1.5 + 5) / 2
        ' = 5.25, which becomes 5.
        neuBel = Int((istBel + smFunk.NormVerteil(0) / 25 + 0.5 - 2 + planBel) / 2)
        Select Case neuBel
            Case Is < 1 : neuBel = 1
            Case Is > 9 : neuBel = 9
        End Select
        Return neuBel
    End Function
    '***********************************************************************
    Private Function setRichtungNeu(ByVal cntStrAb As Integer) As Integer

        Dim Di4Umweg As Single
        Dim WnkAnpass As Integer
        Dim SlRtg As Integer    ' Slope-Richtung
        Dim slRiAlt As Integer
        Dim slRiNeu As Integer
        Dim WkGrenzUnt As Integer
        Dim WkGrenzOb As Integer
        Dim i As Integer
        Dim slopeRiAv As Integer
        Dim slopeRiM As Integer

        Di4Umweg = _FaktorUmweg ^ 2
        Try
            ' A serpentine is considered when the required gradient to the target exceeds 5%.
            ' Example: a height difference of 60 over a rest of 1000 gives 6%. It is still
            ' suppressed before 200 built, within 20 passes of the last one, or when the
            ' NormVerteil value exceeds 30.
            If _mSerpentine And _EAPlHöhW > 6 _
                    And Math.Abs(_HöheZO - _HöheStrPu) / (_EARestLg + 0.5) * 100 > 5 Then
                _mSerpNow = True
                If _IstLgNeu < 200 Then
                    _mSerpNow = False
                ElseIf _mSerpCnt < 20 Then
                    _mSerpNow = False
                ElseIf smFunk.NormVerteil(0.5) > 30 Then
                    _mSerpNow = False
                End If
            Else
                _mSerpNow = False
            End If
            ' Berechnung der Richtung Werte
            If _mSerpNow Then    ' Serpentine in entgegengesetzte Richtung
                _mSerpCnt = 0
                ' A serpentine turns 170° away from the side the target lies on and restarts the
                ' pass counter.
                If _RichtungAlt - _RichtungZO < 0 Then
                    slRiNeu = 170
                Else : slRiNeu = -170
                End If
            Else   ' Normalbereich
                If _AbstZiel < 150 Then _FaktorUmweg = 1    ' Berücksichtigung Kleinabstand

                If _AbstZiel > _EAPlanLg / 20 Then   ' Abstand zum Ziel noch groß
                    ' The deviation grows with min(2, factor²) and with the planned curve count.
                    ' In phase 1 a planned right or left bend adds a bias that shrinks as the
                    ' remaining length falls.
                    slRiNeu = 1.3 * (smFunk.NormVerteil(1) - 50) * smFunk.MinWert(2, Di4Umweg) * (1 + _EAPlKurven / 100) 'Zufall+Umweg+Kurv

                    If _EAHälfte1 Then   ' Hälfte1
                        If _EAReBogen Then
                            ' With bogen RW, the first phase-1 curve turns a full 90°. The field
                            ' is then cleared so this happens only once per buildStrecke call.
                            If _EABogenRW Then
                                slRiNeu = 90
                                _EABogenRW = False
                            ElseIf _EALiBogen2 Or _EAReBogen2 Then
                                slRiNeu = slRiNeu + (Di4Umweg - 0.1) * 10 * (0.5 + _EARestLg / _EAPlanLg)
                            Else
                                slRiNeu = slRiNeu + (Di4Umweg - 0.05) * 10 * (0.5 + _EARestLg / _EAPlanLg)
                            End If
                        ElseIf _EALiBogen Then
                            If _EABogenRW Then
                                slRiNeu = -90
                                _EABogenRW = False
                            ElseIf _EALiBogen2 Or _EAReBogen2 Then
                                slRiNeu = slRiNeu - (Di4Umweg - 0.1) * 10 * (0.5 + _EARestLg / _EAPlanLg)
                            Else
                                slRiNeu = slRiNeu - (Di4Umweg - 0.05) * 10 * (0.5 + _EARestLg / _EAPlanLg)
                            End If
                        Else
                            slRiNeu = slRiNeu / 20 * _EAPlKurven
                        End If
                    ElseIf _EAHälfte2 Then   ' Hälfte2
                        If _EAReBogen2 Then
                            slRiNeu = slRiNeu + (Di4Umweg - 0.01) * 10 * (0.5 + _EARestLg * 2 / _EAPlanLg)
                        ElseIf _EALiBogen2 Then
                            slRiNeu = slRiNeu - (Di4Umweg - 0.01) * 10 * (0.5 + _EARestLg * 2 / _EAPlanLg)
                        Else
                            slRiNeu = slRiNeu / 20 * _EAPlKurven
                        End If
                    Else    ' Schlussbereich
                        slRiNeu = slRiNeu / 10 * _EAPlKurven
                    End If
                Else   ' letzter Abstand normal, kein Umweg
                    slRiNeu = 0.9 * (smFunk.NormVerteil(1) - 50)
                End If
            End If
            slRiNeu = smFunk.MaxWert(-170, slRiNeu)   ' Limit Minimum
            slRiNeu = smFunk.MinWert(170, slRiNeu)   ' Limit Maximum
            ' Ende Berechnung der Richtung Werte

            ' Einsetzen mit alter Richtung
            SlRtg = _RichtungAlt + slRiNeu
            SlRtg = setWinkel0_359(SlRtg)

            ' evtl Anpassung der slRiNeu-Werte an aktuelles Ziel
            If Not _mSerpNow And Not _EASchluss Then
                ' Both angles are unwrapped until they differ by at most 180°, so the weighted
                ' mean below does not average across 0/360.
                While Math.Abs(_RichtungZO - SlRtg) > 180
                    If _RichtungZO > SlRtg Then
                        SlRtg = SlRtg + 360
                    Else
                        _RichtungZO = _RichtungZO + 360
                    End If
                End While

                If _EAHälfte1 Then
                    ' The target weight grows by phase: 0.5 in phase 1, 1.5 in phase 2 and 3 at
                    ' the end, against a weight equal to the detour factor. Example at the end:
                    ' target 90, candidate 130 and factor 1.5 give (270 + 195) / 4.5 ≈ 103.
                    WnkAnpass = (_RichtungZO * 0.5 + SlRtg * _FaktorUmweg) / (_FaktorUmweg + 0.5)
                ElseIf _EAHälfte2 Then
                    WnkAnpass = (_RichtungZO * 1.5 + SlRtg * _FaktorUmweg) / (_FaktorUmweg + 1.5)
                Else
                    WnkAnpass = (_RichtungZO * 3 + SlRtg * _FaktorUmweg) / (_FaktorUmweg + 3)
                    If Math.Abs(WnkAnpass - _RichtungZO) > 20 Then
                        WnkAnpass = SlRtg   ' keine Winkelanpassung wenn zu hoher Winkelanstieg
                    End If
                End If
                slRiNeu = slRiNeu + WnkAnpass - SlRtg
            Else
                WnkAnpass = SlRtg
            End If

            ' Bereich der letzten Richtungen bestimmen
            slRiAlt = _slLastRicht.GetByIndex(_slLastRicht.Count - 1)
            slopeRiAv = slRiAlt
            For i = _slLastRicht.Count - 2 To 0 Step -1
                slopeRiM = _slLastRicht.GetByIndex(i)

                If slopeRiM - 180 >= slRiAlt Then
                    slopeRiAv = smFunk.MinWert(slopeRiAv + 360, slopeRiM)
                    slRiAlt = smFunk.MaxWert(slRiAlt + 360, slopeRiM)
                ElseIf slopeRiM + 180 <= slopeRiAv Then
                    slopeRiAv = smFunk.MinWert(slopeRiAv, slopeRiM + 360)
                    slRiAlt = smFunk.MaxWert(slRiAlt, slopeRiM + 360)
                Else
                    slopeRiAv = smFunk.MinWert(slopeRiAv, slopeRiM)
                    slRiAlt = smFunk.MaxWert(slRiAlt, slopeRiM)
                End If

            Next
            WkGrenzUnt = slRiAlt - 179    ' maxWk zur letzt Wk
            WkGrenzOb = slopeRiAv + 179   ' maxWk zur letzt Wk
            ' The window is shifted by 360 so that it lies around WnkAnpass before clamping.
            If WkGrenzUnt + 360 < WnkAnpass Then
                WkGrenzUnt = WkGrenzUnt + 360
                WkGrenzOb = WkGrenzOb + 360
            End If
            If WkGrenzOb - 360 > WnkAnpass Then
                WkGrenzUnt = WkGrenzUnt - 360
                WkGrenzOb = WkGrenzOb - 360
            End If

            ' Anpassung bei Richtungswechsel über 0 (360/0)
            If slRiNeu >= 0 Then
                While WnkAnpass < WkGrenzUnt
                    WnkAnpass = WnkAnpass + 360
                End While
                WnkAnpass = smFunk.MinWert(WnkAnpass, WkGrenzOb)
            Else
                While WnkAnpass > WkGrenzOb
                    WnkAnpass = WnkAnpass - 360
                End While
                WnkAnpass = smFunk.MaxWert(WnkAnpass, WkGrenzUnt)
            End If

            'Anpassung Richt.Wunsch an Plan-Kurven
            If (_EAPLUmgeb = "sta" Or _EAPLUmgeb = "ort") And _EAPlKurven > 1 Then
                ' In "sta" or "ort" with more than one curve, the heading snaps to 15° steps.
                ' Example: 97 / 15 = 6.47 rounds to 6, giving 90.
                WnkAnpass = CInt(WnkAnpass / 15)     ' gradSchrittweite15°
                WnkAnpass = WnkAnpass * 15
            End If

            ' The oldest entry is dropped before adding, so at most 32 directions are kept.
            ' Increasing keys keep the entries in chronological order.
            If _slLastRicht.Count > 31 Then _slLastRicht.RemoveAt(0)
            _slLastRicht.Add(cntStrAb + 1, WnkAnpass)

            WnkAnpass = setWinkel0_359(WnkAnpass)

            ' The angle between the final heading and the target bearing is kept in _DiffWklZOabs,
            ' which scales later straight lengths and curve bases.
            _DiffWklZOabs = calcDiffWinkelAbs(_RichtungZO, WnkAnpass)

        Catch ex As Exception
            ' On an exception the value of WnkAnpass reached so far is returned.
            MsgBox(ex.ToString)
        End Try

        Return WnkAnpass
    End Function

    '**********************************************************
    Private Function mittelnRichtung(ByVal RichtungAlt As Integer, ByVal RichtungNeu As Integer) As Integer

        ' Averages along the shorter arc. Example: 10 and 200 differ by 190 and sum to 210, so
        ' (210 + 360) / 2 = 285. 350 and 10 sum to 360 and give 0.
        If Math.Abs(RichtungAlt - RichtungNeu) < 180 Then
            mittelnRichtung = CInt((RichtungAlt + RichtungNeu) / 2)
        ElseIf RichtungAlt + RichtungNeu >= 360 Then
            mittelnRichtung = CInt((RichtungAlt + RichtungNeu - 360) / 2)
        Else
            mittelnRichtung = CInt((RichtungAlt + RichtungNeu + 360) / 2)
        End If

    End Function
    '* ------------------------------ setHöheStrPu

    Private Function setHöheStrPu() As Boolean
        Dim DifOfsHöh As Single   ' Rest Diff Ziel zu Pkt.
        Dim hundDh As Single    ' Höhenunterschied *100
        Dim MaxDifHu As Single    ' max Anstieg

        MaxDifHu = 5 ' max anstieg

        setHöheStrPu = True

        If _NextStr = "e" Then
            ' The required gradient in percent is the height difference to the target over the
            ' closing segment, or over the remaining length otherwise. Example: 30 over 1000 gives
            ' 3.
            hundDh = (_HöheZO - _HöheStrPu) / smFunk.MaxWert(_StrLänge, 1) * 100
        Else : hundDh = (_HöheZO - _HöheStrPu) / smFunk.MaxWert(_EARestLg, 1) * 100
        End If

        ' DifOfsHöh is a fresh local equal to 0 here, so it always starts as hundDh. That value is
        ' kept when no hill or dip flag applies.
        If DifOfsHöh = 0 Then DifOfsHöh = hundDh

        If _EAHälfte1 Then
            If _EAmKuppe Then
                ' A hill flag steepens the gradient and limits MaxDifHu to 1. A dip flag flattens
                ' it and allows 9. Either one shifts the height path away from a straight line.
                DifOfsHöh = hundDh * (1 + _EAPlHöhW / 40) + 1
                MaxDifHu = 1
            ElseIf _EAmSenke Then
                DifOfsHöh = hundDh * (1 - _EAPlHöhW / 40) - 1
                MaxDifHu = 9
            End If
        ElseIf _EAHälfte2 Then
            If _EAmKuppe2 Then
                DifOfsHöh = hundDh * (1 + _EAPlHöhW / 40) + 1
                MaxDifHu = 1
            ElseIf _EAmSenke2 Then
                DifOfsHöh = hundDh * (1 - _EAPlHöhW / 40) - 1
                MaxDifHu = 9
            End If
        Else : DifOfsHöh = hundDh
        End If

        If _EASchluss Then   ' Annäherung an ZielPkt.

            ' In the closing zone the gradient is only checked against twice the height-change
            ' plan value. The height is still advanced below even when the check fails.
            If Math.Abs(DifOfsHöh) > _EAPlHöhW * 2 Then
                MessageBox.Show("Steigung/Gefälle zu stark: " & DifOfsHöh & vbCrLf & vbCrLf _
                    & "Bitte neu berechnen, evtl. Parameter Höhenwechsel anpassen", "EtappenAbschnitt modellieren", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                setHöheStrPu = False
            End If
        Else

            ' keine extremen DifOfsHöh-Werte
            DifOfsHöh = (DifOfsHöh + smFunk.NormVerteil(1) / 10 - MaxDifHu + hundDh + hundDh) / 3
            Select Case DifOfsHöh
                Case Is > _EAPlHöhW * 2.5 : DifOfsHöh = _EAPlHöhW * 2.5
                Case Is < (0 - _EAPlHöhW) * 2.5 : DifOfsHöh = (0 - _EAPlHöhW) * 2.5
            End Select


        End If

        ' Height rises by length * gradient / 100 and is kept at least 1. Neigung stores the
        ' rounded gradient.
        _HöheStrPu = _HöheStrPu + _StrLänge * DifOfsHöh / 100
        _HöheStrPu = smFunk.MaxWert(_HöheStrPu, 1)
        _Neigung = CInt(DifOfsHöh)
        Return setHöheStrPu
    End Function

    '***************************************************************
    ' Berechnung absoluter Winkeldifferenz (Winkel < 180)
    Private Function calcDiffWinkelAbs(ByVal w1 As Integer, ByVal w2 As Integer) As Integer

        ' Adds 360 to the smaller angle until the gap is at most 180, so the result is 0..180.
        ' Example: 350 and 10 give 370 - 350 = 20.
        While Math.Abs(w1 - w2) > 180
            If w1 > w2 Then
                w2 = w2 + 360
            Else : w1 = w1 + 360
            End If
        End While
        calcDiffWinkelAbs = Math.Abs(w1 - w2)
    End Function
    '* --------------------------------------- setWinkel0_359(w)

    Private Function setWinkel0_359(ByVal w1 As Integer) As Integer

        ' Folds any angle into 0..359. Example: -20 gives 340 and 725 gives 5.
        While w1 >= 360
            w1 = w1 - 360
        End While

        While w1 < 0
            w1 = w1 + 360
        End While

        Return w1
    End Function

End Class      ' Funktionen
