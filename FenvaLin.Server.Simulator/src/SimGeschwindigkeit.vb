' Computes one rider's new speed for the current simulation tick from his state record, the
' current stage section, his group, his team task and the riders directly ahead and behind. The
' method first loads stage, task, group and section objects into class members and caches group
' figures in underscore fields. It then derives a wind-adjusted speed, a target-position window
' and the distance to the next mountain or sprint classification, updating field-wide marker
' positions on the simulator object. Next it runs a long priority cascade in which each later
' stage runs only while Gs is still 0, handing the choice to one of the Gs helper methods. Finally
' it post-processes the speed (minimum, grouping, performance, variation, climbing cap, lane
' change) and updates action counters and the group's dynamic average.
Imports FenvaLin.Data
Imports FenvaLin.Strecke

Partial Public Class SimGeschw

  ''' <summary>
  ''' Returns the new speed; 0 from every decision stage means no branch chose a speed. Any
  ''' exception inside the Try is reported through smSim.SmFehler, and the value Gs holds at that
  ''' moment is returned.
  ''' </summary>
  Public Function GsNeu(ByVal smStand As SimStand, ByVal smEtAb As SimEtAb) As Single
    Dim Gs As Single                      ' Rückgabe: berechnete Geschwindigkeit
    ' Set when the rider should react to riders of other teams, either from the escape check or
    ' from CheckFremdFhr; it feeds the chase branches later on.
    Dim FremdFhr As Boolean
    Dim i, j As Integer                   ' Zielposition von - bis
    Dim grpNr As Integer
    Dim zielPos As Integer
    Dim kmStand As Single
    Dim gsAlt As Single                   ' akt. Geschwindigkeit
    Dim ausweichen As Boolean
    Dim grpAvgGeschw As Single
    Dim überNtr As Boolean
    Dim ausweichenNötig As Boolean
    Dim grpNr2 As Integer
    ' Set when the rider is the team's supply carrier, or sits ahead of the carrier in the same
    ' group, and must pull out of the line.
    Dim VVBringGS As Boolean
    Dim geschTemp As Single

    ' These objects are stored in class members rather than locals and are set here before any
    ' helper is called.
    smEtp = smSim.smEtappe
    smTT = smSim.TTListObjByStNr(smStand.StartNr)
    smGrp = smSim.GrpObjKeyNr(smStand.Gruppe)
    smStrAb = smSim.StrAbObjKeyKm(smSim.StrAbKmKeyId(smStand.StrAbId))
    smStand.GsText = ""
    grpNr = smStand.Gruppe
    ' Per-call flags are reset here because they are class members and would otherwise carry over
    ' from the previous rider.
    _supressGsVar = False
    zielPos = smStand.ZielPos
    kmStand = smStand.KmStand
    gsAlt = smStand.Geschwindigkeit
    ' The wind term is Wind/3 times cos(direction + 180°). For Wind 12 and direction 0 the cosine
    ' is -1, so GeschwFWind = speed + 4; for direction 180 the cosine is 1, so GeschwFWind = speed
    ' - 4.
    smStand.GeschwFWind = CSng(smStand.Geschwindigkeit - (smEtAb.Wind / 3 * CSng(Math.Cos((smStand.FaWiRichtung + 180) * Math.PI / 180))))
    ' The slipstream distance scales with speed relative to 40 and shrinks with grade. For base 2
    ' at speed 40 it is 2 on the flat and 1 at grade 13; at grade 26 it reaches 0.
    smStand.RelAbstandWS = CSng(smSim.RelAbstandWS * smStand.Geschwindigkeit / 40 * (1 - smStrAb.Neigung / 26))
    ' Positionsdaten aus der Gruppe  - falls bereits gesetzt
    If Not smGrp Is Nothing Then
      _grpAusrVers = smGrp.AusrVersuch
      _grpKmStand = smGrp.KmStand
      _anzGrpFhr = smGrp.AnzFhr
      _grpAvgGeschw = smGrp.AvgGeschw
      ' A dynamic group average of 0 or less is treated as not yet computed, so the plain group
      ' average is used in its place.
      If smGrp.AvgGeschwDyn > 0 Then
        _grpAvgGeschwDyn = smGrp.AvgGeschwDyn
      Else
        _grpAvgGeschwDyn = smGrp.AvgGeschw
      End If
      _grpRückErster = smGrp.RueckstandErster
      _sumFhrVorGrpn = smGrp.SumFhrVorGrpn
      _anzTmpFhr = smGrp.AnzTmpFhr
    End If
    ' This is the distance still to ride, in the same units as kmStand. The finish thresholds
    ' 10000 and 15000 below compare against it.
    _restLgEtpFhr = smEtp.IstLg - kmStand
    _abstWertung = 0
    _anzTmFhrVorGrp = 0
    _BergSprint = False
    smStand.AnzTmVorFhrHoch = False
    _supressGrupp = False
    _turboStufe = 1
    ' Riders below 100 capacity are released from leading work before any decision is made.
    If smStand.Kapazität < 100 Then smStand.setFührung(False, True)
    Try
      ' Looks up the rider who gives this rider wind shadow. Relative distances are only kept when
      ' both belong to the same team and are zeroed otherwise.
      smStandWSG = smSim.StandObjKeyStNr(smStand.WindSchGeber)
      If Not smStandWSG Is Nothing Then
        If smStand.TeamId = smStandWSG.TeamId Then
          smStand.WSeigTeam = True
          ' The two values mirror each other. With the giver at 1000 and this rider's new position
          ' at 995, this rider gets 5 and the giver gets -5.
          smStand.AbstEigFhrWSGV = smStandWSG.KmStand - smStand.KmStandNeu
          smStandWSG.AbstEigFhrWSGH = smStand.KmStandNeu - smStandWSG.KmStand
        Else
          smStand.WSeigTeam = False
          smStand.AbstEigFhrWSGV = 0
          smStandWSG.AbstEigFhrWSGH = 0
        End If
        If smStandWSG.Ausgeschert Then
          _WSauss = True
        Else
          _WSauss = False
        End If
      Else
        smStand.WSeigTeam = False
        _WSauss = False
      End If
      ' These are the neighbours by overall position and are Nothing at either end of the field.
      ' Later code checks them for Nothing before most uses.
      smStandVorF = smSim.StandObjKeyPos(smStand.Position - 1)
      smStandNachF = smSim.StandObjKeyPos(smStand.Position + 1)
      ' The block is entered for every stage type except time-trial types, where "fzt" is admitted
      ' anyway.
      If Not smSim.EtpTypZf Or (smSim.EtpTyp = "fzt") Then       ' Check Zeitfahrer
        ' Position inside the group counts from 1, derived by subtracting the riders in earlier
        ' groups.
        _posInGrp = smStand.Position - smStand.SumFaVorgGrp
        If smStandVorF Is Nothing Then _VorFSpur = 0 Else _VorFSpur = smStandVorF.Spur
        smStand.calcZielAbstand(smGrp, _posInGrp, _restLgEtpFhr, _VorFSpur)
        If smSim.Neutralisation Then
          ' A negative kmStand means the rider is still in the neutral zone. The first rider
          ' reaching 0 ends neutralisation for everyone and sets the stage start time to the
          ' current simulation time.
          If kmStand >= 0 Then
            smSim.Neutralisation = False
            smSim.NeutralisationEnde = True
            smEtp.Startzeit = smSim.SimZeit
          End If
        Else
          ' setKreisel runs before AufgKreisel is read. A rotation task drops any target position,
          ' so i and j stay 0 and no position window is used.
          setKreisel(smStand)
          If smTT.AufgKreisel Then zielPos = 0
          If zielPos > 0 Then     '-----------  Nachführposition vorhanden
            If smTT(1) > 0 Then
              i = zielPos
              j = zielPos
            Else
              If zielPos > smStand.Position Then
                ' In the first group a target beyond the group's size cannot be reached by falling
                ' back, so the target is dropped and the rider is left to lead.
                If grpNr = 1 And _anzGrpFhr < zielPos Then     '  führen
                  zielPos = 0
                End If
              End If
              If zielPos > 0 Then
                If smTT.AufgAdj Then
                  i = zielPos
                  j = zielPos
                Else
                  ' These lines build the tolerated window i..j around the target. For zielPos 100
                  ' the candidates are 95/98 for i and 105/102 for j. The following lines then
                  ' bound i by _sumFhrVorGrpn + 1 and j by _sumFhrVorGrpn + _anzGrpFhr, keeping
                  ' the window inside the own group.
                  i = CInt(smFunk.MinWert(CSng(zielPos * 0.95), CSng(zielPos - 2)))     ' Kaffeetempo
                  i = CInt(smFunk.MaxWert(i, CSng(_sumFhrVorGrpn + 1)))
                  j = CInt(smFunk.MaxWert(CSng(zielPos * 1.05), CSng(zielPos + 2)))     ' Kaffeetempo
                  j = CInt(smFunk.MinWert(j, CSng(_sumFhrVorGrpn + _anzGrpFhr)))
                End If
              End If
            End If
          End If

          ' Counts teammates in earlier groups that still have a positive distance to the finish,
          ' using the group's default property indexed by team id.
          For grpNr2 = 1 To (smStand.Gruppe - 1)      '  Team-Fahrer in \/orgängergruppen ermitteln
            smGrpTemp = smSim.GrpListObjByNr(grpNr2)
            If Not smGrpTemp Is Nothing Then
              If smGrpTemp.AbstandZiel > 0 Then _anzTmFhrVorGrp = _anzTmFhrVorGrp + smGrpTemp(smStand.TeamId)
            End If
          Next
          If _anzTmFhrVorGrp > 0 Then
            ' Flags the rider when few riders sit ahead per teammate up there. With 30 riders
            ' ahead and 3 teammates the ratio is 10; this is flagged only if more than 200 riders
            ' are under way, since 200 / 20 = 10.
            If (_sumFhrVorGrpn / _anzTmFhrVorGrp) < (smSim.AnzFhrUnterwegs / 20) Then smStand.AnzTmVorFhrHoch = True
          End If
          If Not smTT.AufgSchonen And Not smSim.EtpTypZf Then
            ' The escape attempt is checked first. Only if it is not taken does a group escape
            ' attempt make this rider a chaser, either directly through a chase action or task, or
            ' by a random draw.
            ausweichen = SetAusreissen(smStand, smStrAb.Neigung)
            If Not ausweichen Then
              If _grpAusrVers Then
                If smStand.AktionVerf > 0 Or smTT.AufgVerfJ Then
                  FremdFhr = True
                Else
                  If smTT.AufgVerf And smFunk.NormVerteil(0.5) > 50 Then FremdFhr = True
                End If
              End If
            End If
          End If
          ' The mountain branch runs when a classification is at this section or ahead, or within
          ' the last 10000 of a stage whose finish altitude is above 800.
          If smEtAb.BergWertung > " " Or smEtAb.BWvoraus Or (_restLgEtpFhr < 10000 And smEtp.ZOHöhe > 800) Then
            _abstWertung = smFunk.MinWert(_restLgEtpFhr, 10000)
            If Not smGrp Is Nothing Then
              If smGrp.AbstandBrg > 0 Then
                ' A positive mountain distance stored on the group overrides the capped remaining
                ' length and switches on the climb sprint.
                _abstWertung = smGrp.AbstandBrg
                _BergSprint = True
              End If
            End If
            If smStand.Position <= smSim.RelPosBW Then _BergSprint = True
            If smTT.AufgPl Then
              ' The target position shrinks with distance. At 10000 it is sqrt(10000) / 10 = 10;
              ' at 2500 it is 5.
              If _abstWertung > 0 Then smStand.ZielPos = CInt(Math.Sqrt(CDbl(_abstWertung)) / 10)
            End If
            ' A blank code means the classification lies ahead rather than at this section. The
            ' group leader sets the relevant position count to 60, and the rider at position 15
            ' records where that count ends.
            If smEtAb.BergWertung = " " Then
              If _posInGrp = 1 Then
                smSim.RelPosBW = 60
              Else
                If smStand.Position = 15 Then
                  smSim.KmStEndPosBW = kmStand
                End If
              End If
            Else
              ' The distance is measured from the group's position here, unlike the sprint branch,
              ' which measures from the rider. The third character picks the category: 4, 3, 2, 1
              ' and h map to counts 10, 15, 25, 50 and 50, with end positions 3, 5, 10, 12 and 15.
              ' A code shorter than three characters throws and ends in the Catch.
              _abstWertung = smEtAb.KmStand - _grpKmStand
              Select Case smEtAb.BergWertung.Substring(2, 1)
                Case "4"
                  If _posInGrp = 1 Then
                    smSim.RelPosBW = 10
                  Else
                    If smStand.Position = 3 Then
                      smSim.KmStEndPosBW = kmStand
                    End If
                  End If
                Case "3"
                  If _posInGrp = 1 Then
                    smSim.RelPosBW = 15
                  Else
                    If smStand.Position = 5 Then
                      smSim.KmStEndPosBW = kmStand
                    End If
                  End If
                Case "1"
                  If _posInGrp = 1 Then
                    smSim.RelPosBW = 50
                  Else
                    If smStand.Position = 12 Then
                      smSim.KmStEndPosBW = kmStand
                    End If
                  End If
                Case "h"                                                                                 ' Bergankunft
                  If _posInGrp = 1 Then
                    smSim.RelPosBW = 50
                  Else
                    If smStand.Position = 15 Then
                      smSim.KmStEndPosBW = kmStand
                    End If
                  End If
                Case "2"
                  If _posInGrp = 1 Then
                    smSim.RelPosBW = 25
                  Else
                    If smStand.Position = 10 Then
                      smSim.KmStEndPosBW = kmStand
                    End If
                  End If
              End Select
            End If
          End If
          ' The sprint approach is only considered when no mountain distance was set above. A
          ' sprint distance stored on the group gets 200 added.
          If (smEtAb.SWvoraus Or _restLgEtpFhr < 15000) And (_abstWertung = 0) Then
            _abstWertung = smFunk.MinWert(_restLgEtpFhr, smEtp.IstLg - kmStand, 15000)
            If Not smGrp Is Nothing Then
              If smGrp.AbstandSpr > 0 Then _abstWertung = smGrp.AbstandSpr + 200
            End If
            If smTT.AufgSpr Then
              If _abstWertung > 0 Then smStand.ZielPos = CInt(Math.Sqrt(CDbl(_abstWertung)) / 10)
            End If
            ' Newer sprint versions use a fixed count of 40 with end position 15. Older ones use
            ' 40/25 inside the last 10000 and 20/3 otherwise.
            If smSim.VersionSP > 2 Then
              If _posInGrp = 1 Or smSim.ZielErreicht Then smSim.RelPosSW = 40
              If smStand.Position = 15 Then smSim.KmStEndPosSW = kmStand
            Else
              If _restLgEtpFhr < 10000 Then
                If _posInGrp = 1 Or smSim.ZielErreicht Then smSim.RelPosSW = 40
                If smStand.Position = 25 Then smSim.KmStEndPosSW = kmStand
              Else
                If smStand.Position = 1 Or smSim.ZielErreicht Then smSim.RelPosSW = 20
                If smStand.Position = 3 Then smSim.KmStEndPosSW = kmStand
              End If
            End If
          ElseIf smEtAb.SprintWertung > " " Then      '  "spr  ", zee, zehe, zhe
            ' An intermediate sprint on this section is measured from the rider's own position.
            ' The first three characters of the code select the counts used by older versions.
            _abstWertung = smEtAb.KmStand - kmStand
            If smSim.VersionSP > 2 Then
              If _posInGrp = 1 Then
                smSim.RelPosSW = 40
              Else
                If smStand.Position = 15 Then
                  smSim.KmStEndPosSW = kmStand
                End If
              End If
            Else
              Select Case smEtAb.SprintWertung.Substring(0, 3)
                Case "see", "sfe", "sse"
                  If _posInGrp = 1 Then
                    smSim.RelPosSW = 25
                  Else
                    If smStand.Position = 3 Then
                      smSim.KmStEndPosSW = kmStand
                    End If
                  End If
                Case "zee", "zfe", "zse"
                  If smStand.Position < 25 Then
                    smSim.RelPosSW = 60
                  Else
                    If smStand.Position = 25 Then
                      smSim.KmStEndPosSW = kmStand
                    End If
                  End If
                Case "zhe"
                  If smStand.Position < 15 Then
                    smSim.RelPosSW = 40
                  Else
                    If smStand.Position = 15 Then
                      smSim.KmStEndPosSW = kmStand
                    End If
                  End If
                Case "zbe"
                  If smStand.Position < 20 Then
                    smSim.RelPosSW = 50
                  Else
                    If smStand.Position = 20 Then
                      smSim.KmStEndPosSW = kmStand
                    End If
                  End If
              End Select
            End If
          End If
        End If
        ' The group's first rider marks that no one ahead in the group is leading. Later branches
        ' read this flag from smGrp for the riders behind.
        If _posInGrp = 1 Then smGrp.keineFührAlleVoraus = True
      End If
      ' These three overrides take precedence over the cascade because any non-zero Gs skips it.
      ' Braking above MaxGeschw, however, overrides even them.
      If smSpur.GsRedu Then
        Gs = GsReduzieren(smStand, smEtAb, smStand.Spur)
      ElseIf smSim.Neutralisation Then
        Gs = GsNeutralisation(smStand)
      ElseIf smStand.RuheVVAufnahme > 0 Then
        _supressGrupp = True
        smStand.GsText &= "VV"
        Gs = GsBeschleunigung(smStand, CDbl(0.05) + smStand.AbstandÄnd)
        ' The feeding rest counts down by one tick while the rider is at least three places from
        ' the back of the group; near the back it is cleared at once.
        If _posInGrp <= _anzGrpFhr - 3 Then
          smStand.RuheVVAufnahme -= smSim.Takt
        Else
          smStand.RuheVVAufnahme = 0
        End If
      End If
      If gsAlt > smStand.MaxGeschw Then
        Gs = GsBremsen(smStand, smEtAb)
      End If
      ' First decision stage. It also caches the neighbour values that later stages compare
      ' against.
      If Gs = 0 Then

        If Not smStandVorF Is Nothing Then
          _VorFbelastQ = smStandVorF.BelastQuote     ' Wert vorher berechnen
          If smStandVorF.AktionAusr > 0 Then
            _VorFAusr = True
          Else
            _VorFAusr = False
          End If
          If smStandVorF.ZielAnkunft And smStand.Position > 25 Then Gs = GsWSanpassen(smStand)   ' Windschattenfahrer
        Else
          _VorFbelastQ = 0
          _VorFAusr = False
        End If

        If Not smStandNachF Is Nothing Then
          _geschwNachF = smStandNachF.Geschwindigkeit
          _NachFbelastQ = smStandNachF.BelastQuote
          smTTNachF = smSim.TTObjKeyStNr(smStandNachF.StartNr)
          If smStand.TeamId = smStandNachF.TeamId Then
            ' überNtr and ausweichenNötig only become true for a follower of the same team and
            ' group. ausweichenNötig additionally needs the follower to have a winner or sprinter
            ' task.
            If grpNr = smStandNachF.Gruppe Then
              überNtr = True
              If smTTNachF.AufgSieg Or smTTNachF.AufgSpr Then
                ausweichenNötig = True
              End If
            End If
          End If
        Else
          smTTNachF = Nothing
          _geschwNachF = 0
          _NachFbelastQ = 0
        End If

        If Not smSim.EtpTypZf Then
          If smStand.AktionVerf = 0 Then
            ' CheckFremdFhr is only run on sections where StrAbId + StartNr is a multiple of 5.
            ' For example, section 12 with start number 23 gives 35, so the check runs.
            If (smStand.StrAbId + smTT.StartNr) Mod 5 = 0 Then
              If smTT.Verletzung = 0 Then
                If CheckFremdFhr(smStand, smTT) Then FremdFhr = True
              End If
            End If
          End If
        End If
        ' Grade is negative downhill, so it raises the threshold. For gsAlt 80 and grade -6 the
        ' value is 80 + 12 = 92 > 90, so the rider rolls.
        If (gsAlt - (smStrAb.Neigung * 2)) > 90 And Not ausweichen Then
          ' Abwärtskurve
          Gs = GsRollen(smStand, smStrAb)
        ElseIf smEtAb.Verpflegung > " " And (smEtAb.KmStand - kmStand) < 400 And Not smStand.VVerledigt Then
          ' With enough food and drink in stock the feeding station is skipped and marked done,
          ' and the rider accelerates instead.
          If smStand.ZuladungFL + smStand.VorratFL > 800 And smStand.ZuladungVV + smStand.VorratVV > 150 Then
            smStand.VVerledigt = True
            Gs = GsBeschleunigung(smStand, CDbl(0.8) - smStand.BelastQuote)
            _supressGsVar = True       '  Beschleunigung nur durch bereits eingesteuerte Faktoren
          Else
            Gs = GsVVaufnehmen(smStand, smEtAb)
          End If
        ElseIf smSim.EtpTypZf Then    '  ZF
          Gs = GsZeitfahren(smStand)
        ElseIf smStand.Abstand > (smStand.RelAbstandWS * 2) And gsAlt < 10 And smStrAb.Neigung < 10 Then
          _turboStufe = 4.5
          Gs = GsBeschleunigung(smStand, 4 - smStand.BelastQuoteH2)
          _supressGrupp = True
        ElseIf smStand.Abstand > (smStand.RelAbstandWS * 2) And gsAlt < 15 And smStrAb.Neigung < 5 Then
          _turboStufe = 4
          Gs = GsBeschleunigung(smStand, CDbl(3.5) - smStand.BelastQuoteH2)
          _supressGrupp = True
        ElseIf smStand.Abstand > (smStand.RelAbstandWS * 2) And gsAlt < 20 And smStrAb.Neigung < 3 Then
          _turboStufe = 3.5
          Gs = GsBeschleunigung(smStand, 3 - smStand.BelastQuoteH2)
          _supressGrupp = True
        ElseIf smTT(0) > 0 And smStand.ZuladungFL + smStand.ZuladungVV > 0 Then
          Gs = GsVerpflegen(smStand)
        ElseIf smStand.Ausgeschert And Not smStand.WSeigTeam And Not smTT.AufgKreisel And (smStand.BelastQuote > (_NachFbelastQ + 0.4)) And smStand.AbstandHinten < smStand.SollAbstand Then
          Gs = gsAusscheren(smStand, False)
        ElseIf smStand.Erschöpft Then
          smStand.setFührung(False, False)
          smStand.GsText &= "E_"
          ' An exhausted rider in the front half of his group pulls out only when his load exceeds
          ' 1.1. Otherwise he rides in the slipstream or, as a group head, at a load-dependent
          ' pace.
          If _posInGrp < (_anzGrpFhr / 2) And (smStand.BelastQuote > 1.1) Then
            Gs = gsAusscheren(smStand, True)
          ElseIf smSim.EtpTyp = "esl" Then
            Gs = GsBeschleunigung(smStand, CDbl(1.1) - smStand.BelastQuote)
          ElseIf _posInGrp > 1 Then
            Gs = GsWSanpassen(smStand)
          Else
            ' The highest group number is the last group on the road.
            If grpNr = smSim.GrpListObjByNr.Count Then
              Gs = GsBeschleunigung(smStand, CDbl(1) - smStand.BelastQuote)
              _supressGrupp = True
            Else
              If _anzGrpFhr = 1 Then
                Gs = GsBeschleunigung(smStand, 1.1 - smStand.BelastQuote)
                _supressGsVar = True
              Else
                Gs = GsWSanpassen(smStand)
              End If
            End If
          End If
        ElseIf _abstWertung > 0 And _abstWertung < 200 Then    ' Zielabstand kleiner 200 m
          Gs = GsZielSprint(smStand, smStandVorF, smEtAb, smStrAb, _abstWertung)
        ElseIf _abstWertung > 0 And _abstWertung < 8000 And _anzGrpFhr > 7 And Not smSim.ZielSprint And smSim.VersionSP > 2 _
        And (smStand.RückstandLfd.TotalSeconds < _abstWertung / 100 Or _sumFhrVorGrpn < smSim.RelPosSW * 3) Then
          If smTeam.TeamSpr Then
            Gs = GsZug(smStand, smTT, smGrp)
          Else
            If _abstWertung < 1000 And _anzGrpFhr > 7 And _posInGrp < 30 Then
              Gs = GsZielSprint(smStand, smStandVorF, smEtAb, smStrAb, _abstWertung)
            Else
              Gs = GsWSanpassen(smStand)
            End If
          End If
        ElseIf (smStand.VorratFL < 1 Or smStand.VorratVV < 1) And (smTT.VersorgungFL = "z" Or smTT.VersorgungVV = "z") Then
          If smTT.VVBring > 0 Then
            smStandWT = smSim.StandObjKeyStNr(smTT.VVBring)
            If Not smStandWT Is Nothing Then
              If smStand.StartNr = smStandWT.StartNr Then
                ' The carrier's target becomes the last place of his group: riders in earlier
                ' groups plus the group size.
                smStand.ZielPos = smStand.SumFaVorgGrp + _anzGrpFhr
                If smStand.ZielPos = smStand.Position Then
                  Gs = GsWSanpassen(smStand)
                Else
                  VVBringGS = True
                End If

              ElseIf grpNr = smStandWT.Gruppe And smStand.Position < smStandWT.Position Then
                VVBringGS = True
              End If
            End If
          End If
          If VVBringGS Then
            Gs = gsAusscheren(smStand, True)
            smStand.GsText &= "Vz"
          End If

        End If
      End If
      ' Second decision stage, reached only when the first left Gs at 0.
      If Gs = 0 Then
        If smStand.AnzTmVorFhrHoch And _posInGrp <= (_anzGrpFhr / 5) Then
          If Not smStandVorF.KeineFührung Or _posInGrp = 1 Then Gs = gsAusscheren(smStand, True)

        ElseIf smTT(0) > 0 Or smTT.VVBring = smTT.StartNr And (smStand.VorratFL < 150 Or smStand.VorratVV < 30) Then
          If smStand.ZuladungFL + smStand.ZuladungVV = 0 Then
            If _posInGrp = 1 Then
              Gs = gsAusscheren(smStand, True)
            Else
              If smStand.Geschwindigkeit < _geschwNachF Then
                Gs = gsAusscheren(smStand, True)
              Else
                Gs = GsWSanpassen(smStand)
              End If
            End If
          Else
            Gs = GsVerpflegen(smStand)
          End If

        ElseIf smStand.Position < 20 And FremdFhr And Not smTT.AufgZug Then
          If Not smStandVorF Is Nothing AndAlso smStand.TeamId = smStandVorF.TeamId Then
            Gs = gsAusscheren(smStand, True)
          Else
            Gs = GsVerfolgen(smStand)
          End If
        ElseIf ausweichen Then
          Gs = GsAusreissen(smStand)
        ElseIf FremdFhr And _grpAusrVers And _posInGrp < 30 Then
          Gs = GsVerfolgen(smStand)
        ElseIf _BergSprint Or (smEtAb.BWvoraus And smStrAb.Neigung > 3 And smSim.ZielSprint And (_posInGrp + _sumFhrVorGrpn) < 40) Then
          Gs = GsBergSprint(smStand, smEtAb, _abstWertung)
        ElseIf smSim.ZielSprint Then
          If smStand.Position > smSim.RelPosSW Then
            Gs = GsWSanpassen(smStand)
          Else
            If _abstWertung < 200 And (_posInGrp + _sumFhrVorGrpn) < 50 Then
              Gs = GsZielSprint(smStand, smStandVorF, smEtAb, smStrAb, _abstWertung)
            ElseIf Not smSim.EtpTypZf And Not smSim.Neutralisation And smTT.AufgZug Then
              Gs = GsZug(smStand, smTT, smGrp)
            ElseIf smTeam.TeamSpr And _anzGrpFhr > 8 Then
              Gs = GsZug(smStand, smTT, smGrp)
            Else
              Gs = GsWSanpassen(smStand)
            End If
          End If
        ElseIf smStrAb.Neigung < -4 Then
          If smStand.Geschwindigkeit > 45 Then
            Gs = GsWSanpassen(smStand)
          Else
            Gs = GsStandard(smStand)
          End If

        ElseIf _posInGrp = _anzGrpFhr Then  '   Letzter der Gruppe
          If _posInGrp = 1 Then
            If smStand.Position < 15 Then
              Gs = GsGrpFührung(smStand, True)
            Else
              Gs = GsGrpFührung(smStand, False)
            End If
          ElseIf smTT.AufgKreisel And (_posInGrp < 12) Then
            Gs = GsKreisel(smStand, _abstWertung)
          Else
            Gs = GsWSanpassen(smStand)
          End If

        ElseIf smStand.Geschwindigkeit > (38 - (smStrAb.Neigung * 2)) And smTT.AufgZug Then
          Gs = GsZug(smStand, smTT, smGrp)
        ElseIf Not smTTNachF Is Nothing Then
          If smTT.TeamId = smTTNachF.TeamId Then
            If Not smTT.AufgTmp And smTTNachF.AufgTmp Then
              If smStand.AbstandHinten < (smStand.SollAbstand * 2) And smStand.BelastQuote > (smStandNachF.BelastQuote + 0.2) Then Gs = gsAusscheren(smStand, True)
            End If
          End If
        End If

        ' Third decision stage, mainly driven by the rider's neighbours and escape state.
        If Gs = 0 Then

          If smTT.AufgKreisel And (kmStand + 3000) < smEtp.IstLg Then
            Gs = GsKreisel(smStand, _abstWertung)
          ElseIf smStand.WSeigTeam And Not _VorFAusr Then
            Gs = GsWSanpassen(smStand)
          ElseIf smStand.Ausgeschert And (smStand.BelastQuote > _NachFbelastQ + 0.2) Then
            Gs = gsAusscheren(smStand, False)
          ElseIf smTT.AufgSieg And (_posInGrp < (_anzGrpFhr / 15)) And _anzGrpFhr > 10 Then
            Gs = gsAusscheren(smStand, False)

          ElseIf _anzGrpFhr = 1 Then       ' einsamer Spitzenfahrer
            Gs = GsGrpFührung(smStand, False)

          ElseIf Not smStandVorF Is Nothing Then
            If smStandVorF.AktionAusr > 0 Then
              If smStandVorF.TeamId = smStand.TeamId Then
                Gs = GsStandard(smStand)
              Else
                Gs = GsGrpFührung(smStand, False)
              End If
            End If

          ElseIf smStand.KeineFührung Then
            If Not smStandNachF Is Nothing Then
              If smStandNachF.TeamId = smStand.TeamId Then
                If Not smStandNachF.KeineFührung And smStand.BelastQuote > (_NachFbelastQ + 0.1) Then
                  Gs = gsAusscheren(smStand, True)
                Else
                  Gs = GsWSanpassen(smStand)
                End If
              End If
            End If
          End If
          ' Last stage. When Gs is still 0 here, the nested fallbacks below it assign a speed.
          If Gs = 0 Then
            If smTT.AufgKeineFührung Then                 ' Üfü oder Ausr bis Neutr.
              ' When no target window exists, i and j are 0, so neither of these two branches
              ' fires.
              If smStand.Position > j And j > 0 Then
                Gs = GsZPosAnfahren(smStand, i, j)
              ElseIf smStand.Position < i Then
                Gs = GsZPosAnfahren(smStand, i, j)
              ElseIf _posInGrp = 1 Then
                If _anzGrpFhr > 10 Then
                  Gs = gsAusscheren(smStand, True)
                Else
                  Gs = GsGrpFührung(smStand, False)
                End If
              Else
                If _anzGrpFhr > 10 Then
                  If smStand.gefEtpAnteil > 0.96 Then
                    If smStand.Abstand > smStand.SollAbstand And smStand.Abstand < smStand.RelAbstandWS Then
                      Gs = GsWSanpassen(smStand)
                    Else
                      Gs = GsStandard(smStand)
                    End If
                  Else
                    ' Detects a stretched group. At group position 20 with spacing 2, the limit is
                    ' 20 * 3 = 60, so a gap of 80 to the group's position makes a rider in the
                    ' back two thirds move up.
                    If _posInGrp * (smFunk.MaxWert(smSim.LgFahrrad, smStand.SollAbstand) + 1) < (_grpKmStand - smStand.KmStand) _
                    And _posInGrp > (_anzGrpFhr / 3) And Not _grpAusrVers And Not smStand.AnzTmVorFhrHoch Then
                      ' A missing target, or one at least five places behind, is replaced by
                      ' second place in the group.
                      If smStand.ZielPos = 0 Or smStand.ZielPos >= smStand.Position + 5 Then
                        smStand.ZielPos = _sumFhrVorGrpn + 2
                      End If
                      Gs = GsVorfahren(smStand, 0, 0)
                    Else
                      If _posInGrp > 1 And Not smGrp.keineFührAlleVoraus Then
                        If smStandVorF.AktionAusr = 0 And _posInGrp * smFunk.MaxWert(smSim.LgFahrrad, smStand.SollAbstand) > (_grpKmStand - smStand.KmStand) Then
                          Gs = GsAnhängen(smStand)
                        ElseIf smStand.Windschatten > 0 Then
                          Gs = GsWSanpassen(smStand)
                        Else
                          Gs = GsStandard(smStand)
                        End If
                      Else
                        Gs = gsAusscheren(smStand, False)
                      End If
                    End If
                  End If

                ElseIf smGrp.keineFührAlleVoraus Then
                  Gs = GsGrpFührung(smStand, False)
                Else
                  Gs = GsWSanpassen(smStand)
                End If
              End If

            ElseIf _WSauss And Not smStand.AnzTmVorFhrHoch Then
              Gs = GsVorfahren(smStand, 0, _abstWertung)

            ElseIf smTT.AufgSpH And ausweichenNötig And ((kmStand + (smSim.RelPosSW * 40)) > smEtAb.KmStand) And (smEtAb.SprintWertung > " ") Then  '  Nachfolger ausweichen
              Gs = GsTmpSteigern(smStand)

            ElseIf _posInGrp = 1 Then
              Gs = GsGrpFührung(smStand, False)
            ElseIf smStand.WSeigTeam And smStand.BelastQuote > (_VorFbelastQ + 0.2) Then
              Gs = GsWSanpassen(smStand)
            ElseIf smStand.WSeigTeam And smStand.BelastQuote < (_VorFbelastQ - 0.2) Then
              Gs = GsVorfahren(smStand, 0, _abstWertung)
            ElseIf (_anzTmFhrVorGrp * 12) < smStand.Position Then
              If _posInGrp < 5 And smGrp.keineFührAlleVoraus And smStand.Abstand < smStand.SollAbstand Then
                Gs = GsVorfahren(smStand, CDbl(1.4) - smStand.BelastQuote + smStand.AbstandÄnd, 0)
              ElseIf ((smEtAb.SprintWertung > " " And smTT.AufgSpr And smStand.Position < smSim.RelPosSW) _
              Or (smEtAb.BergWertung > " " And smTT.AufgPl And smStand.Position < smSim.RelPosBW)) _
              And _abstWertung < 3000 And (_abstWertung / 5) > (_grpKmStand - kmStand) Then
                Gs = GsVorfahren(smStand, 0, _abstWertung)
              End If
            End If
            ' Fallbacks that apply only when the sub-branches above produced no speed.
            If Gs = 0 Then
              If zielPos > 0 Then
                Gs = GsZPosAnfahren(smStand, i, j)
              ElseIf smStand.BelastQuote > 1.5 And smStand.gefEtpAnteil < 0.95 And smStand.Abstand < 4 Then
                Gs = gsAusscheren(smStand, False)
              ElseIf ausweichenNötig And (_posInGrp > smFunk.MinWert(7, _anzGrpFhr) Or smStand.Position > 15) Then       '   Nachfolger ausweichen
                Gs = GsTmpSteigern(smStand)
              ElseIf smGrp.keineFührAlleVoraus And _posInGrp < 4 And smStand.Abstand < 4 Then
                Gs = GsGrpFührung(smStand, False)
              ElseIf smTT.AufgTmp Then
                If smStand.WSeigTeam Then
                  Gs = GsZug(smStand, smTT, smGrp)
                Else
                  If Not smStandWSG Is Nothing Then
                    smTTWS = smSim.TTObjKeyStNr(smStandWSG.StartNr)
                    If Not _WSauss And smStand.Abstand > smSim.LgFahrrad Then
                      Gs = GsWSanpassen(smStand)
                    Else
                      Gs = GsTmpSteigern(smStand)
                    End If
                  Else
                    Gs = GsTmpSteigern(smStand)
                  End If
                End If
              ElseIf smTT.AufgPl And smStand.Position > 60 And smStand.BelastQuote < 0.8 And smStrAb.Neigung > 5 Then
                Gs = GsVorfahren(smStand, 0, 0)

              ElseIf smStand.Abstand < (smStand.RelAbstandWS / 4) And smGrp.keineFührAlleVoraus And Not smStand.AnzTmVorFhrHoch Then
                Gs = GsVorfahren(smStand, 0, 0)
              ElseIf smStand.Windschatten > 0 And smStand.GeschwFWind > 42 And smStand.gefEtpAnteil < 0.98 And Not _grpAusrVers Then
                Gs = GsWSanpassen(smStand)
              ElseIf smGrp.keineFührAlleVoraus And smStand.Abstand < (smStand.SollAbstand * 2) And Not smStand.AnzTmVorFhrHoch Then
                Gs = GsVorfahren(smStand, 0, 0)
              ElseIf (smTT.AufgSieg Or smTT.AufgAdj) And zielPos > 0 And (smStand.Position > j) Then
                Gs = GsZPosAnfahren(smStand, i, j)
              ElseIf smStand.Windschatten > 0 And smStand.GeschwFWind > 44 And Not _grpAusrVers Then
                Gs = GsWSanpassen(smStand)
              ElseIf (smTT.AufgSieg Or smTT.AufgAdj Or smTT.AufgPl Or smTT.AufgZt) And smStand.SumFaVorgGrp > 40 Then
                If smStand.BelastQuote > 1.2 Then
                  Gs = GsWSanpassen(smStand)
                Else
                  Gs = GsBeschleunigung(smStand, CDbl(1.4) - smStand.BelastQuote)
                  _supressGrupp = True
                End If

              ElseIf smStand.Windschatten > 0 And smStand.GeschwFWind > (30 - smFunk.MaxWert(0, smStrAb.Neigung)) Then
                Gs = GsWSanpassen(smStand)
              ElseIf smStand.Position > ((smSim.StandListObjByStNr.Count * 4) / 5) And grpNr > 1 Then
                Gs = GsWSanpassen(smStand)
              ElseIf _posInGrp = _anzGrpFhr And _anzGrpFhr > 3 Then
                Gs = GsWSanpassen(smStand)
              ElseIf _posInGrp > 1 And smStand.Abstand > ((gsAlt - smSim.VorFGeschw) * 3) Then
                Gs = GsWSanpassen(smStand)
              ElseIf smStand.TeamPlatz > 1 Then
                If Not smStandWSG Is Nothing Then
                  smTTWS = smSim.TTObjKeyStNr(smStandWSG.StartNr)
                  If smStand.WSeigTeam And (smTTWS.AufgSieg Or (smTTWS.PositionVortag = 1)) Then
                    ' Drafting a team leader, the move-up factor falls with load: at BelastQuote 1
                    ' it is 0.8 / 4 = 0.2, plus one tenth of the gap to the giver.
                    Gs = GsVorfahren(smStand, CDbl(0.8) / ((1 + smStand.BelastQuote) ^ 2) + ((smStandWSG.KmStand - smStand.KmStandNeu) / 10), 0)
                  End If
                End If
                If Gs = 0 Then    ' Oben kein Ergebnis
                  smGrpTemp = smSim.GrpObjKeyNr(grpNr - 1)
                  If grpNr = 1 And _grpAusrVers Then
                    Gs = GsWSanpassen(smStand)
                  ElseIf Not smGrpTemp Is Nothing Then
                    grpAvgGeschw = smGrpTemp.AvgGeschw     ' nur Gruppen-Geschwindigkeit
                    ' A rider more than 2 slower than the previous group's average speed
                    ' accelerates by at most 1. With an average of 44 and gsAlt 40 the factor is
                    ' min(1, 2).
                    If grpAvgGeschw - 2 > gsAlt Then
                      Gs = GsBeschleunigung(smStand, smFunk.MinWert(1, grpAvgGeschw - gsAlt - 2))
                      _supressGsVar = True       '  Beschleunigung nur durch bereits eingesteuerte Faktoren
                    Else
                      Gs = GsWSanpassen(smStand)
                    End If

                  Else
                    Gs = GsWSanpassen(smStand)
                  End If
                End If

              ElseIf smStand.Abstand > 10 Then
                If _grpAusrVers Then
                  Gs = GsBeschleunigung(smStand, CDbl(1.2) - smStand.BelastQuote + smStand.AbstandÄnd)
                  _supressGrupp = True
                  _supressGsVar = True
                Else
                  Gs = GsWSanpassen(smStand)
                End If
              Else
                If grpNr > 1 And smStand.TeamPlatz = 1 And smStand.Abstand < smSim.LgFahrrad Then
                  Gs = GsTmpSteigern(smStand)
                Else
                  Gs = GsWSanpassen(smStand)
                End If
              End If
            End If

          End If
        End If
      End If

      ' Every speed chosen above that is non-zero is raised to at least 2.5; 0 is passed on
      ' unchanged.
      If (Gs < 2.5) And (Gs <> 0) Then Gs = 2.5

      '   Gruppierung

      If Not _supressGrupp And (smStrAb.Neigung < 7 Or smStand.BelastQuote < 1.8) Then
        Gs = GsGruppierung(smStand, Gs)
      End If

      ' GsLeistung always runs. The random variation runs unless a branch set _supressGsVar.
      Gs = GsLeistung(smStand, Gs, _abstWertung, smEtAb)
      If Not _supressGsVar Then
        Gs = GsNeuVar(smStand, Gs)
      End If

      If smStrAb.Neigung > 1 Then
        ' Leistungsüberschuss gleichmachen
        geschTemp = smFunk.MinWert(80.0!, CSng(1.5 * (25 - smStrAb.Neigung) + 10 - ((smStand.GesamtGewicht - smSim.AvgGewicht) / 10)))
        If smTT.RoKletterer Then
          geschTemp = CSng(geschTemp * 1.05)
        ElseIf smTT.RolleChef Then
          geschTemp = CSng(geschTemp * 1.03)
        ElseIf smTT.RoAdjudant Then
          geschTemp = CSng(geschTemp * 1.01)
        End If
        If smTT.RoSprinter Then
          geschTemp = CSng(geschTemp * 0.95)
        ElseIf smTT.RoSprinter Then
          geschTemp = CSng(geschTemp * 0.98)
        End If
        ' Only half of the excess over the cap is removed. Gs 46 against a cap of 40 becomes 43.
        If Gs > geschTemp Then
          Gs -= (Gs - geschTemp) / 2
        End If
      Else
        ' Abbremsen (bei Bergwertung)
        If Gs > (140 / Math.Sqrt(smStrAb.Belag + 2)) Then
          Gs = CSng(Gs / (1 + (smSim.Takt / 200)))
        End If
      End If


      '  Ausweichen - Spur
      If _Ausweichen Then
        If Not smStandWSG Is Nothing Then
          smSpur.setAusweichSpur(smStand, smStandWSG, smStrAb, Gs)
        ElseIf Not smStandVorF Is Nothing Then
          smSpur.setAusweichSpur(smStand, smStandVorF, smStrAb, Gs)
        End If
        _Ausweichen = False
      End If
      ' Running action counters are reduced once per call, after the speed is fixed.
      If smStand.AktionVerf > 0 Then smStand.ReduzVerf()
      If smStand.Ausgeschert Then smStand.ReduzAuss()
      ' The group's first rider calls the dynamic average update with 1 and 0. Each rider not on
      ' an escape action then calls it with his group position and final speed.
      If _posInGrp = 1 Then
        If Not smGrp Is Nothing Then smGrp.CalcAvgGeschwDyn(1, 0)
      End If
      If smStand.AktionAusr > 0 Then
        smStand.ReduzAusr()
      Else
        If Not smGrp Is Nothing Then smGrp.CalcAvgGeschwDyn(_posInGrp, Gs)
      End If
      ' The wind-shadow value is prefixed rounded to one decimal: 3.46 becomes CInt(34.6) / 10 =
      ' 3.5.
      smStand.GsText = CStr(CInt(smStand.Windschatten * 10) / 10) & smStand.GsText
    Catch ex As Exception
      smSim.SmFehler(ex.ToString, False)
    End Try

    Return Gs

  End Function

End Class
