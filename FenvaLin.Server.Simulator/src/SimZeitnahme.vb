' Computes the times recorded for riders and teams at intermediate checkpoints and at the stage
' finish, and derives each rider's gap and whether they are close to the time limit. Each timing
' method first places the crossing moment inside the current simulation tick using RestStrAb and
' FahrStrecke. It then rounds the time, adds a few ticks so that equal times stay distinct, and
' stores the result in a SimEtAbZZ through addTTZZ. ZeitLimitTab loads the limit table and the
' finish gap from the database. ZeitLimitPrep turns the entry at index 0 of a checkpoint into
' _maxTimeSek, and ZeitLimitCalc tests against that value, so these three methods must run in that
' order.
Option Explicit On

Imports OleDb
Imports FenvaLin.Server.DB_Daten

Public Class SimZeitnahme

  Private dbTyp As Typ

  Private smSim As SimSimulation
  Private smFunk As SmFunktionen
  Private smEtp As SimEtappe
  Private smEtAbZZ As SimEtAbZZ
  Private smTT As SimTT
  Private smTeam As SimSimTeam
  Private smSturz As SimSturz
  Private smPanne As SimPanne
  Private smZZ As SimZwischenZeit
  Private smZZtemp As SimZwischenZeit

  ''' <summary>
  ''' Holds limit percentages (Wert) keyed by an integer average speed (Auspraegung). ZeitLimitPrep
  ''' looks the leader's speed up in this list.
  ''' </summary>
  Private _slZeitlimit As New SortedList
  Private _AvgGsFirst As Integer
  ''' <summary>
  ''' Gap in seconds, read from the "zna" rows. EndZeitNahme uses it to decide whether a finisher
  ''' still belongs to the group before them.
  ''' </summary>
  Private _ZeitAbstand As Integer
  Private _TimeSekFirst As Double
  Private _maxTimeSek As Double
  Private _maxLenDisplay As Integer = 25

  Public Sub New(ByVal simSim As SimSimulation)

    smSim = simSim
    smFunk = smSim.smFunk
  End Sub

  ''' <summary>
  ''' Records one rider at an intermediate checkpoint. A rider who is in the same group as the rider
  ''' handled just before reuses that rider's time. The rider's last-group status then decides
  ''' BesenNähe.
  ''' </summary>
  Public Function ZwZeitNahme(ByVal smStand As SimStand, ByVal smEtAbZZ As SimEtAbZZ) As Single

    smTT = CType(smSim.TTObjKeyStNr(CStr(smStand.StartNr)), SimTT)

    Dim Proz As Single
    Dim ZwZeit As New TimeSpan(0)

    ' Position 1 clears the stored group number, so the first rider always computes a fresh time
    ' rather than inheriting a stale one.
    If smStand.Position = 1 Then
      smEtAbZZ.GruppeNrAlt = 0
    End If
    If smStand.Gruppe <> smEtAbZZ.GruppeNrAlt Or smSim.EtpTypZf Then
      Proz = smStand.RestStrAb / smStand.FahrStrecke
      ZwZeit = smSim.SimZeit.Subtract(smStand.Startzeit)
      ' Adds the fraction of the tick still to run. Example: Takt 10 and Proz 0.25 add 2500 ms to
      ' the elapsed time.
      ZwZeit = ZwZeit.Add(New TimeSpan(0, 0, 0, 0, CInt(smSim.Takt * 1000 * Proz)))
      smEtAbZZ.ZzGruppeAlt = ZwZeit
      smEtAbZZ.GruppeNrAlt = smStand.Gruppe
    Else
      ZwZeit = smEtAbZZ.ZzGruppeAlt
    End If

    ' Rounds down to whole seconds before the name entry is built, so the stored and shown GefZeit
    ' holds no tie-break ticks.
    ZwZeit = smFunk.ZeitRunden(ZwZeit, 1000)
    smZZ = New SimZwischenZeit(_maxLenDisplay, smFunk.FührNull(3, smTT.StartNr) & " " & smTT.FhrName, ZwZeit)
    ' Position*1000 plus StartNr ticks make the sort key unique. Example: position 3 and start
    ' number 57 add 3057 ticks, about 0.3 ms.
    ZwZeit = ZwZeit.Add(New TimeSpan(CLng(smStand.Position * 1000)))
    ZwZeit = ZwZeit.Add(New TimeSpan(CLng(smTT.StartNr)))
    Try
      smEtAbZZ.addTTZZ(ZwZeit, smZZ)
    Catch
      ' dieser Fahrer wurde überrundet und hat geringere GesZeit als Besenwagen
      smStand.StAbZZnahme = False
    End Try

    ' BesenNähe is only re-evaluated when EtpTypZf is false, there is more than one group, the
    ' rider is in the last group, and the position is above 90% of the standings count (above 135
    ' of 150).
    If smSim.EtpTypZf = False Then
      If smSim.GrpListObjByNr.Count > 1 Then
        If smStand.Gruppe = smSim.GrpListObjByNr.Count Then
          If smStand.Position > smSim.StandListObjByPos.Count * 0.9 Then
            smZZtemp = CType(smEtAbZZ.EtAbZZIdxZt(0), SimZwischenZeit)
            ' The gap is measured against the entry at index 0 and includes this rider's tie-break
            ' ticks.
            smStand.Rückstand = ZwZeit.Subtract(smZZtemp.GefZeit)

            If ZeitLimitCalc(smStand, smZZ.GefZeit.TotalSeconds) = True Then
              smStand.BesenNähe = True
            Else
              smStand.BesenNähe = False
            End If

          Else
            smStand.BesenNähe = False
          End If
        Else
          smStand.BesenNähe = False
        End If
      Else
        smStand.BesenNähe = False
      End If
    End If

    smStand.StAbZZnahme = False

  End Function

  ''' <summary>
  ''' Team variant. There is no group reuse: every call computes its own time, and the team's
  ''' Rueckstand is set in seconds.
  ''' </summary>
  Public Function ZwZeitNahmeTm(ByVal smStand As SimStand, ByVal smEtAbZZ As SimEtAbZZ) As Single

    smTT = CType(smSim.TTObjKeyStNr(CStr(smStand.StartNr)), SimTT)

    Dim Proz As Single
    Dim ZwZeit As New TimeSpan(0)

    Proz = smStand.RestStrAb / smStand.FahrStrecke
    ZwZeit = smSim.SimZeit.Subtract(smStand.Startzeit)
    ZwZeit = ZwZeit.Add(New TimeSpan(0, 0, 0, 0, CInt(smSim.Takt * 1000 * Proz)))
    ' Zeit hochstellen um Team mit gleicher Zeit in der richtigen Reihenfolge anzuzeigen
    ZwZeit = ZwZeit.Add(New TimeSpan(smEtAbZZ.EtAbZZListeZt.Count))

    ' The Count ticks added just above are less than one millisecond. ZeitRunden removes only
    ' whole milliseconds, so these ticks survive and keep equal team times in arrival order.
    ZwZeit = smFunk.ZeitRunden(ZwZeit, 1000)
    smTeam = CType(smSim.TeamObjKeyId(CStr(smTT.TeamId)), SimSimTeam)
    ' TStartNr must have at least three characters, or Substring throws.
    smZZ = New SimZwischenZeit(_maxLenDisplay, smTeam.TStartNr.Substring(0, 3) & " " & smTeam.TeamName, ZwZeit)

    smEtAbZZ.addTTZZ(ZwZeit, smZZ)

    smZZtemp = CType(smEtAbZZ.EtAbZZIdxZt(0), SimZwischenZeit)
    smTeam.Rueckstand = CSng(ZwZeit.Subtract(smZZtemp.GefZeit).TotalSeconds)

    smStand.StAbZZnahme = False

  End Function

  ''' <summary>
  ''' Records a rider at the finish, which is the last SimEtAbZZ in EtAbZZListObjByKm. The rider
  ''' shares the previous group time when within _ZeitAbstand of the rider before. A crash or
  ''' puncture marked EtpEnde can lower the time to that of a rider already listed.
  ''' </summary>
  Public Function EndZeitNahme(ByVal smStand As SimStand) As Single

    smTT = CType(smSim.TTObjKeyStNr(CStr(smStand.StartNr)), SimTT)

    Dim Proz As Single
    Dim ZwZeit As New TimeSpan(0)
    Dim ZwZeitAb As New TimeSpan(0, 0, _ZeitAbstand)

    smEtAbZZ = CType(smSim.EtAbZZObjIdxKm(smSim.EtAbZZListObjByKm.Count - 1), SimEtAbZZ)

    If smStand.Position = 1 Then
      smEtAbZZ.GruppeNrAlt = 0
    End If

    Proz = smStand.RestStrAb / smStand.FahrStrecke
    ZwZeit = smSim.SimZeit.Subtract(smStand.Startzeit)
    ' Unlike the checkpoint methods, this subtracts the part of the tick already run: Takt 10 and
    ' Proz 0.25 take off 7500 ms.
    ZwZeit = ZwZeit.Subtract(New TimeSpan(0, 0, 0, 0, CInt(smSim.Takt * 1000 * (1 - Proz))))
    ' The first finisher starts the group time. Later finishers compare against the previous
    ' rider's raw time plus the gap, so a group can stretch rider by rider.
    If smEtAbZZ.EtAbZZListeZt.Count = 0 Then
      smEtAbZZ.ZzGruppeAlt = ZwZeit
    Else
      ZwZeitAb = ZwZeitAb.Add(smSim.ZzFahrerAlt)
    End If
    smEtAbZZ.GruppeNrAlt = smStand.Gruppe
    ' Stores the raw time, taken before any group substitution below, as the reference for the
    ' next finisher.
    smSim.ZzFahrerAlt = ZwZeit

    ' Beim Sturz eines TN die Siegeszeit nicht verändern
    smSturz = smStand.smSturz
    Dim SiegZeit As Long
    Dim SturzVoll As Boolean
    Dim SturzTnPos As Integer
    If Not smSturz Is Nothing Then
      If smSturz.EtpEnde And smStand.Position > 1 Then
        SturzVoll = True
        SturzTnPos = smSturz.Position
      End If
    End If
    smPanne = smStand.smPanne
    ' If both a crash and a puncture apply, the puncture's position wins.
    If Not smPanne Is Nothing Then
      If smPanne.EtpEnde And smStand.Position > 1 Then
        SturzVoll = True
        SturzTnPos = smPanne.Position
      End If
    End If

    If SturzVoll Then
      If Not smEtAbZZ.EtAbZZIdxZt(SturzTnPos - 1) Is Nothing Then
        ' Ticks/10000 gives whole milliseconds. If no entry exists at that position, the entry one
        ' place earlier is used.
        SiegZeit = CType(Int(CType(smEtAbZZ.EtAbZZIdxZt(SturzTnPos - 1), SimZwischenZeit).GefZeit.Ticks / 10000), Long)
      Else
        If SturzTnPos > 1 Then
          SiegZeit = CType(Int(CType(smEtAbZZ.EtAbZZIdxZt(SturzTnPos - 2), SimZwischenZeit).GefZeit.Ticks / 10000), Long)
        End If
      End If
      If SiegZeit < ZwZeit.TotalMilliseconds Then
        ZwZeit = New TimeSpan(SiegZeit * 10000)
      End If
    ElseIf ZwZeit <= ZwZeitAb And Not smSim.EtpTypZf Then
      ZwZeit = smEtAbZZ.ZzGruppeAlt
    Else
      smEtAbZZ.ZzGruppeAlt = ZwZeit
    End If

    ' Only an arrival when EtpTypZf is set keeps tenths of a second; all other cases are cut to
    ' whole seconds.
    If smStand.ZielAnkunft And smSim.EtpTypZf Then
      ZwZeit = smFunk.ZeitRunden(ZwZeit, 100)
    Else
      ZwZeit = smFunk.ZeitRunden(ZwZeit, 1000)
    End If

    ' Here the tie-break ticks are added before the SimZwischenZeit is built, so GefZeit includes
    ' them.
    ZwZeit = ZwZeit.Add(New TimeSpan(CLng(smStand.Position * 1000)))
    ZwZeit = ZwZeit.Add(New TimeSpan(CLng(smTT.StartNr)))
    smZZ = New SimZwischenZeit(_maxLenDisplay, smFunk.FührNull(3, smTT.StartNr) & " " & smTT.FhrName, ZwZeit)
    smEtAbZZ.addTTZZ(ZwZeit, smZZ)

    smZZtemp = CType(smEtAbZZ.EtAbZZIdxZt(0), SimZwischenZeit)
    smStand.Rückstand = ZwZeit.Subtract(smZZtemp.GefZeit)

    smStand.StAbZZnahme = False

  End Function

  ''' <summary>
  ''' Team finish. It uses the same interpolation as the checkpoint, with no group-gap or crash
  ''' handling.
  ''' </summary>
  Public Function EndZeitNahmeTm(ByVal smStand As SimStand) As Single

    smTT = CType(smSim.TTObjKeyStNr(CStr(smStand.StartNr)), SimTT)

    Dim Proz As Single
    Dim ZwZeit As New TimeSpan(0)
    Dim ZwZeitAb As New TimeSpan(0, 0, 2)

    smEtAbZZ = CType(smSim.EtAbZZObjIdxKm(smSim.EtAbZZListObjByKm.Count - 1), SimEtAbZZ)

    Proz = smStand.RestStrAb / smStand.FahrStrecke
    ZwZeit = smSim.SimZeit.Subtract(smStand.Startzeit)
    ZwZeit = ZwZeit.Add(New TimeSpan(0, 0, 0, 0, CInt(smSim.Takt * 1000 * Proz)))
    ' The entry count is added after rounding, as sub-millisecond ticks that keep tied teams in
    ' arrival order.
    ZwZeit = smFunk.ZeitRunden(ZwZeit, 1000)
    ' Wenn Teams mit den gleichen Zeiten gewertet werden, richtige Reihenfolge erhalten
    ZwZeit = ZwZeit.Add(New TimeSpan(CLng(smEtAbZZ.EtAbZZListeZt.Count)))

    smTeam = CType(smSim.TeamObjKeyId(CStr(smTT.TeamId)), SimSimTeam)
    smZZ = New SimZwischenZeit(_maxLenDisplay, smTeam.TStartNr.Substring(0, 3) & " " & smTeam.TeamName, ZwZeit)
    smEtAbZZ.addTTZZ(ZwZeit, smZZ)

    smZZtemp = CType(smEtAbZZ.EtAbZZIdxZt(0), SimZwischenZeit)
    smTeam.Rueckstand = CSng(ZwZeit.Subtract(smZZtemp.GefZeit).TotalSeconds)

    smStand.StAbZZnahme = False

  End Function

  ''' <summary>
  ''' Must run before ZeitLimitPrep and EndZeitNahme, which read _slZeitlimit and _ZeitAbstand.
  ''' SortedList.Add throws on a key already present; any exception here is passed to SmFehler.
  ''' </summary>
  Public Sub ZeitLimitTab(ByVal conDB As OleDbConnection)

    ' Limit der Durchschnittsgeschwindigkeit zum Ende der 1. Bahnhofsetappe
    ' 1. mit Etappenkoeffizient aus Etappentabelle bzw. über OrdKrit
    ' 2. mit Etappentyp aus Etappentabelle

    Dim OrdKrit As String = ""

    smEtp = smSim.smEtappe
    Try
      ' Coeff "1" or "2" only picks a criterion. Any other value above a single space is used
      ' directly as the "lmt" key.
      If smEtp.Coeff > " " Then
        If smEtp.Coeff = "1" Then
          OrdKrit = "efl"
        ElseIf smEtp.Coeff = "2" Then
          OrdKrit = "ehg"
        Else
          dbTyp = New Typ()

          dbTyp.selABWbyOK(conDB, "lmt", smEtp.Coeff)
          While dbTyp.ReadNextABW()
            _slZeitlimit.Add(CInt(dbTyp.Auspraegung), dbTyp.Wert)
          End While
          dbTyp.Abschließen(False)
        End If
      End If
      ' Etappentyp aus Etappentab lesen
      If _slZeitlimit.Count = 0 Then
        ' Reached when Coeff gave no rows or only chose a criterion. A stage type not listed in
        ' the Select keeps the earlier OrdKrit.
        dbTyp = New Typ()

        Select Case smEtp.Typ
          Case "efl", "esl"
            OrdKrit = "efl"
          Case "ehg"
            OrdKrit = "ehg"
          Case "emt"
            OrdKrit = "emt"
          Case "fze", "fzh"
            OrdKrit = "fze"
        End Select
        dbTyp.selABWbyOK(conDB, "lmt", OrdKrit)
        While dbTyp.ReadNextABW()
          _slZeitlimit.Add(CInt(dbTyp.Auspraegung), dbTyp.Wert)
        End While
        dbTyp.Abschließen(False)
      End If
      ' The gap lookup knows only "efl" and "ehg". Every other criterion falls back to "ehg".
      If OrdKrit <> "efl" Then
        OrdKrit = "ehg"
      End If

      ' If several rows match, the last one read sets _ZeitAbstand.
      dbTyp.selABWbyOK(conDB, "zna", OrdKrit)
      While dbTyp.ReadNextABW
        _ZeitAbstand = CType(dbTyp.Auspraegung, Integer)
      End While
      dbTyp.Abschließen(False)

    Catch exp As Exception
      smSim.SmFehler(exp.ToString, True)
    End Try
  End Sub

  ''' <summary>
  ''' KmStand is treated as metres: multiplying metres per second by 3.6 gives km/h.
  ''' </summary>
  Public Sub ZeitLimitPrep(ByVal KmStand As Integer, ByVal smEtAbZZ As SimEtAbZZ)

    smZZ = CType(smEtAbZZ.EtAbZZIdxZt(0), SimZwischenZeit)
    _TimeSekFirst = smZZ.GefZeit.TotalSeconds
    ' Example: 180000 m in 16200 s gives 40.0 km/h. Subtracting 0.5 and converting to Integer
    ' yields 40.
    _AvgGsFirst = CType(KmStand / _TimeSekFirst * 3.6 - 0.5, Integer)

    ' Tries the speed, then the speed plus one, then the fixed key 99.
    If Not _slZeitlimit.ContainsKey(_AvgGsFirst) Then
      _AvgGsFirst += 1
      If Not _slZeitlimit.ContainsKey(_AvgGsFirst) Then
        _AvgGsFirst = 99
      End If
    End If
    ' Example: with limit 8 and leader 16200 s, the maximum is 16200*1.08 = 17496 s.
    _maxTimeSek = _TimeSekFirst * (1 + CDbl(_slZeitlimit(_AvgGsFirst) / 100))
  End Sub

  ''' <summary>
  ''' Riders still on course are flagged earlier, at 90% of the maximum. The function returns False
  ''' when the limit is not exceeded.
  ''' </summary>
  Public Function ZeitLimitCalc(ByVal smstand As SimStand, ByVal sek As Double) As Boolean

    If smstand.ZielAnkunft Then
      If sek > _maxTimeSek Then
        ZeitLimitCalc = True
      End If
    Else
      If sek > _maxTimeSek * 0.9 Then
        ZeitLimitCalc = True
      End If
    End If
  End Function

End Class
