' Fills the cockpit form's display controls from the running simulation smSim and its current
' stage, stage section, road section and standings. The fill methods share form fields (smSim,
' smEtp, smEtAb, smStrAb, smTeam, smStand, _groupSettings, dsRow) and write either control texts
' or rows of the data tables _dsTableTm, _dsTableGr and _dsTableFa. fillEtappe finishes by
' pointing smEtAb at the first section by km, and fillEtAbschnitt, dispEABild, fillWetter and
' fillStraße then read that section. Most detail fields are written only while their group box is
' taller than _GrBoxHMin, so a box at minimum height keeps its old values until it is enlarged and
' filled again.
Imports OleDb
Imports System.Data.SqlClient
Imports FenvaLin.Server
Imports FenvaLin.Server.BackgroundCalc
Imports FenvaLin.Server.Simulator

Partial Public Class CpRahmen
    Inherits Form

#Region "Displays"

  'tooltips= Hinweistexte für Controls setzen
  Private Sub tooltips()

    ' Tip texts used by more than one control are held in locals so every control that shares a
    ' hint shows exactly the same wording.
    Dim tipTeamMembers As String = "Anzeige Team-Mitglieder durch Click auf Team"
    Dim tipFullResult As String = "Anzeige komplettes Ergebnis"
    Dim tipAllRows As String = "Anzeige aller Zeilen"
    Dim tipSortTeam As String = "Sortierung durch Click auf Spaltenkopf, " & vbCrLf & "Auswahl Fahrer durch Click auf Team"
    Dim tipSelectDriver As String = "zur Aktualisierung: Fahrer auswählen"
    toolTipp.SetToolTip(BtnTm, TippZu)
    toolTipp.SetToolTip(Teams, tipSortTeam)
    toolTipp.SetToolTip(StrKmStand, tipSelectDriver)
    toolTipp.SetToolTip(gpStraße, tipSelectDriver)
    toolTipp.SetToolTip(StrSteigGef, tipSelectDriver)
    toolTipp.SetToolTip(lblUmwKm, tipSelectDriver)
    toolTipp.SetToolTip(lblUmwNeig, tipSelectDriver)
    toolTipp.SetToolTip(BtnEtp, TippZu)
    toolTipp.SetToolTip(BtnEtAb, TippZu)
    toolTipp.SetToolTip(BtnWetter, TippZu)
    toolTipp.SetToolTip(BtnSP, TippAuf)
    toolTipp.SetToolTip(BtnBP, TippAuf)
    Dim tipSimSpeed As String = "Einstellung der Simulationsgeschwindigkeit (bis 256-fach); " & vbCrLf & "automatische Reduzierung bei Heli-Display und bei Rechnerüberlastung"
    Dim tipClockRate As String = "Einstellung der Taktrate für Berechnung " & vbCrLf & "(1 Sek entspricht 11 m Fahrstrecke bei 40 Km/h), " & vbCrLf & "vor SprintAnkunft automatisch auf 0,1 Sek"
    Dim tipAlarm As String = "Hunger und/oder Durst bei Fahrer in einem betreuten Team"
    Dim tipAutoSpeed As String = "automatische Steigerung der SimGeschwindigkeit ein-/ausschalten"
    Dim tipSortDriver As String = "Sortierung durch Click auf Spaltenkopf, " & vbCrLf & "Anzeige Details durch Click auf Fahrer"
    Dim tipPause As String = "für Aktualisierung durch 'Pause' unterbrechen"
    Dim tipDetails As String = "Anzeige Details durch Click auf Fahrer"
    Dim tipGroups As String = "Gruppenbildung bei Abstand > 5sec; " & vbCrLf & "Rückstand zum Vor-Fahrer"
    Dim tipReasons As String = "Gründe für Ausscheiden:" & vbCrLf & "dns - did not start / beim Start nicht angetreten" & vbCrLf & "dna - did not arrive / während Etappe ausgeschieden" & vbCrLf & "lim - limit / wegen Zeitüberschreitung"
    toolTipp.SetToolTip(Zeitraffer, tipSimSpeed)
    toolTipp.SetToolTip(LblZeitraffer, tipSimSpeed)
    toolTipp.SetToolTip(TaktSekunden, tipClockRate)
    toolTipp.SetToolTip(LblTakt1, tipClockRate)
    toolTipp.SetToolTip(LblTakt2, tipClockRate)
    toolTipp.SetToolTip(AlarmHD, tipAlarm)
    toolTipp.SetToolTip(LblGsAuto, tipAutoSpeed)
    toolTipp.SetToolTip(SimGsAuto, tipAutoSpeed)
    toolTipp.SetToolTip(gpGruppen, tipGroups)
    toolTipp.SetToolTip(Gruppen, tipGroups)
    toolTipp.SetToolTip(BtnGrp, TippAuf)
    toolTipp.SetToolTip(Fahrer, tipSortDriver)
    toolTipp.SetToolTip(DriverButton, TippZu)
    toolTipp.SetToolTip(BtnFaAll, tipAllRows)
    toolTipp.SetToolTip(SubjectGroup, tipPause)
    toolTipp.SetToolTip(BtnTT, TippAuf)
    toolTipp.SetToolTip(gpPanne, tipDetails)
    toolTipp.SetToolTip(Panne, tipDetails)
    toolTipp.SetToolTip(BtnPanne, TippAuf)
    toolTipp.SetToolTip(gpSturz, tipDetails)
    toolTipp.SetToolTip(Sturz, tipDetails)
    toolTipp.SetToolTip(BtnSturz, TippAuf)
    toolTipp.SetToolTip(gpVerletzung, tipDetails)
    toolTipp.SetToolTip(Verletzung, tipDetails)
    toolTipp.SetToolTip(BtnVerletzung, TippAuf)
    toolTipp.SetToolTip(gpAusgeschieden, tipReasons)
    toolTipp.SetToolTip(Ausgeschieden, tipReasons)
    toolTipp.SetToolTip(BtnAuss, TippAuf)
    toolTipp.SetToolTip(BtnEzAll, tipAllRows)
    toolTipp.SetToolTip(BtnStSpr, TippZu)
    toolTipp.SetToolTip(BtnStBrg, TippZu)
    toolTipp.SetToolTip(BtnStNaw, TippZu)
    Dim tipRefresh As String = "Aktualisieren durch Click"
    Dim tipSection As String = "Teilansicht Abschnitt durch Click"
    Dim tipStage As String = "Gesamtansicht Etappe durch Click"
    Dim tipAllStages As String = "Anzeige aller Etappen-Ergebnisse"
    Dim tipRoute As String = "Anzeige Strecke durch Click"
    toolTipp.SetToolTip(BtnGesStEz, TippZu)
    toolTipp.SetToolTip(gpGesStTm, tipTeamMembers)
    toolTipp.SetToolTip(BtnGesStEzTm, TippZu)
    ' SetToolTip replaces any text set earlier for the same control, so BtnStSpr, BtnStBrg and
    ' BtnStNaw end up with TippAuf rather than the TippZu assigned above.
    toolTipp.SetToolTip(BtnStSpr, TippAuf)
    toolTipp.SetToolTip(BtnStBrg, TippAuf)
    toolTipp.SetToolTip(BtnStNaw, TippAuf)
    toolTipp.SetToolTip(BtnStSpr, TippAuf)
    toolTipp.SetToolTip(BtnAggrFhr, TippAuf)
    toolTipp.SetToolTip(Profil, tipRefresh)
    toolTipp.SetToolTip(BtnProfil, TippAuf)
    toolTipp.SetToolTip(BtnProfEtAb, tipSection)
    toolTipp.SetToolTip(BtnProfEtp, tipStage)
    toolTipp.SetToolTip(BtnEzDlg, tipFullResult)
    toolTipp.SetToolTip(BtnGesDlg, tipFullResult)
    toolTipp.SetToolTip(BtnGesSprDlg, tipFullResult)
    toolTipp.SetToolTip(BtnGesBrgDlg, tipFullResult)
    toolTipp.SetToolTip(BtnGesTmDlg, tipFullResult)
    toolTipp.SetToolTip(BtnEtpDlg, tipAllStages)
    toolTipp.SetToolTip(gpHeliStr, tipRoute)
    toolTipp.SetToolTip(BtnHeliStr, TippStrAuf)

  End Sub

  'fillSimHeader= Kopfdaten der Simulation anzeigen
  Private Sub fillSimHeader()

    SimName.Text = smSim.SimName
    SimTour.Text = CStr(smSim.SimJahr)
    ' Stage number 0 is shown as the prologue; any other number n is shown as "n.Etappe", e.g. 3
    ' gives "3.Etappe".
    If smSim.SimEtpNr = 0 Then
      SimEtappe.Text = "Prolog"
    Else
      SimEtappe.Text = CStr(smSim.SimEtpNr) & ".Etappe"
    End If
    ' The "d" format gives the short date pattern of the current culture.
    SimDatum.Text = smSim.SimTag.ToString("d")
    ' Assigns the form field smSpieler from the player at index SimSplrIdx; the team name and
    ' abbreviation shown next are read from it.
    smSpieler = CType(smSim.SimSplrObjIdx(smSim.SimSplrIdx), SimSpieler)
    SimTeamN.Text = smSpieler.TeamName
    SimTeamAbk.Text = smSpieler.TeamAbk
    SimUhrzeit.Text = smSim.SimZeit.ToString

  End Sub

  'fillTeams= Team-Tabelle mit Abk, Namen, Start-Nrn und Trikots füllen
  Private Sub fillTeams()
    Dim cnt As Integer


    ' Adds one row per team in abbreviation order; Trikot must have at least four entries and Hose
    ' at least two, or the indexing throws.
    For cnt = 0 To smSim.TeamListObjByAbk.Count - 1
      smTeam = CType(smSim.TeamObjIdxAbk(cnt), SimSimTeam)

      dsRow = _dsTableTm.NewRow
      dsRow.Item("Abk") = smTeam.TeamAbk
      dsRow.Item("Bezeichnung") = smTeam.TeamName
      dsRow.Item("Start-Nrn") = smTeam.TStartNr
      dsRow.Item("Trikot1") = smTeam.Trikot(0)
      dsRow.Item("Trikot2") = smTeam.Trikot(1)
      dsRow.Item("Trikot3") = smTeam.Trikot(2)
      dsRow.Item("Trikot4") = smTeam.Trikot(3)
      dsRow.Item("Hose1") = smTeam.Hose(0)
      dsRow.Item("Hose2") = smTeam.Hose(1)
      _dsTableTm.Rows.Add(dsRow)

    Next

    ' Rows are appended to whatever _dsTableTm already holds; the table is not cleared here.
    _dsTableTm.EndLoadData()

  End Sub

  'fillEtappe= Beschreibung und Daten Etappe + Sprints/Bonus/Berge eintragen
  Private Sub fillEtappe()

    _EtpId = smEtp.EtappeId
    EtpBeschr.Text = smEtp.Beschreibung
    EtpSO.Text = smEtp.SOName
    EtpSOHöhe.Text = smEtp.SOHöhe
    EtpZO.Text = smEtp.ZOName
    EtpZOHöhe.Text = smEtp.ZOHöhe
    EtpHDiff.Text = smEtp.HöhenDiff
    ' Divides the length by 1000 and converts it to Single, e.g. 152300 gives 152.3.
    EtpLg.Text = CStr(CSng(smEtp.IstLg / 1000))

    Dim cnt As Integer

    ' Walks the sections in km order and appends to the sprint, bonus and mountain texts, so those
    ' controls must be empty on entry to get a single list. The loop leaves smEtAb on the last
    ' section, which is why it is reset to the first one after the "keine" defaults.
    For cnt = 0 To smSim.EtAbListObjBykm.Count - 1
      smEtAb = CType(smSim.EtAbObjIdxKm(cnt), SimEtAb)
      ' Sprints
      If smEtAb.SprintWertung > " " And smEtAb.SprintWertung <> "bon" Then
        ' The "; " separator is inserted only once at least one entry has been written.
        If EtpSprint.Text.Length > 0 Then
          EtpSprint.Text = EtpSprint.Text & ";  "
        End If
        ' A point lying exactly at the full stage length is shown as "Ziel" instead of a km value.
        If smEtAb.KmStand = smEtp.IstLg Then
          EtpSprint.Text = EtpSprint.Text & "Ziel"
        Else
          ' Rounds to one decimal of a km, e.g. 45260 gives 45.3.
          EtpSprint.Text = EtpSprint.Text & Math.Round(smEtAb.KmStand / 1000, 1)
        End If
      End If
      ' Bonus
      If smEtAb.SprintWertung = "bon" Then
        If EtpBonus.Text.Length > 0 Then
          EtpBonus.Text = EtpBonus.Text & ";  "
        End If
        EtpBonus.Text = EtpBonus.Text & Math.Round(smEtAb.KmStand / 1000, 1)
      End If
      ' Berge
      If smEtAb.BergWertung > " " Then
        If EtpBerg.Text.Length > 0 Then
          EtpBerg.Text = EtpBerg.Text & ";  "
        End If
        If smEtAb.KmStand = smEtp.IstLg Then
          EtpBerg.Text = EtpBerg.Text & "Ziel"
        Else
          EtpBerg.Text = EtpBerg.Text & Math.Round(smEtAb.KmStand / 1000, 1)
        End If

      End If

    Next

    ' An empty list is replaced by "keine" so the field never stays blank.
    If EtpSprint.Text.Length = 0 Then
      EtpSprint.Text = "keine"
    End If
    If EtpBonus.Text.Length = 0 Then
      EtpBonus.Text = "keine"
    End If
    If EtpBerg.Text.Length = 0 Then
      EtpBerg.Text = "keine"
    End If

    'Abschnitt auf ersten setzen
    smEtAb = CType(smSim.EtAbObjIdxKm(0), SimEtAb)

  End Sub

  'fillEtAbschnitt= EtAb-Control mit Daten füllen; Profil-Graphiken teils laden
  Private Sub fillEtAbschnitt()

    EtAbSO.Text = smEtAb.SOName
    ' Only the start name is written while the box is at minimum height; the other fields and the
    ' profile image are refreshed only when the box is larger.
    If StageStartGroup.Height > _GrBoxHMin Then
      EtAbSOH.Text = smEtAb.SOHöhe
      EtAbZO.Text = smEtAb.ZOName
      EtAbZOH.Text = smEtAb.ZOHöhe
      EtAbHDiff.Text = smEtAb.HDiff
      EtAbLg.Text = CStr(CSng(smEtAb.IstLg / 1000))
      EtAbKmSt.Text = CStr(CSng(smEtAb.KmStand / 1000))
      If smEtAb.SprintWertung > " " Then
        EtAbSprint.Text = "ja"
      Else
        EtAbSprint.Text = "nein"
      End If
      If smEtAb.BergWertung > " " Then
        ' Shows the third character of BergWertung, with "c" replaced by "HC"; a value shorter
        ' than three characters makes Substring throw.
        EtAbBerg.Text = smEtAb.BergWertung.Substring(2, 1)
        If EtAbBerg.Text = "c" Then
          EtAbBerg.Text = "HC"
        End If
      Else
        EtAbBerg.Text = "nein"
      End If

      dispEABild()

    End If

  End Sub

  'dispEABild= Höhenprofil-Bild für EtAb laden
  Private Sub dispEABild()
    ' The previous image is kept so it can be disposed once a new one is shown.
    Dim oldBild As System.Drawing.Image = EABild.Image

    Try
      ' Builds the path from the current directory, tour year, stage number and section id, e.g.
      ' year 2005, stage 3, section 17 gives "/Bilder/Tour2005/Etappe3/ea17.JPG".
      Me.EABild.Image = _
        Image.FromFile(CurDir() & "/Bilder/Tour" & smSim.SimJahr.ToString & "/Etappe" & smSim.SimEtpNr.ToString & "/" & _
        "ea" & smEtAb.EtAbId.ToString & ".JPG")
      ' A successful load restores the full box height and resets the consecutive-failure counter.
      StageStartGroup.Height = _EtAbHMax
      _CntBildFehl = 0
    Catch ex As Exception
      ' For the first three failures in a row a general field picture is shown. From the fourth
      ' on, the box is shrunk by the picture height plus 4 so the image area is hidden.
      If _CntBildFehl < 3 Then
        Me.EABild.Image = Image.FromFile(CurDir() & "/Bilder/Fahrerfeld.JPG")
      Else
        StageStartGroup.Height = _EtAbHMax - EABild.Height - 4
      End If
      _CntBildFehl += 1
    End Try
    ' Disposes the old image only when it was really replaced; in the shrink branch the image
    ' object stays the same and is kept.
    If oldBild IsNot Nothing AndAlso oldBild IsNot EABild.Image Then oldBild.Dispose()

    ' Runs after both the success and the failure path.
    locateUmw()

  End Sub

  'fillWetter= Standmeldung für Wetter
  Private Sub fillWetter()

    ' Temperature and rain quote are shown even at minimum box height.
    WetterTemp.Text = smEtAb.Temperatur() & "°C"
    WetterRQ.Text = smEtAb.RQuote() & "%"
    If gpWetter.Height > _GrBoxHMin Then
      ' Cloud and rain values are shown as eighths, e.g. 5 gives "5/8".
      WetterBew.Text = smEtAb.Wolken() & "/8"
      WetterRegen.Text = smEtAb.Regen() & "/8"
      WetterWind.Text = smEtAb.StrWind
      WetterWRicht.Text = smEtAb.StrWRicht
    End If

  End Sub

  'fillStraße: Straßendaten aktualisieren, um Werte vorbesetzen
  Private Sub fillStraße(ByVal strAbId As Long)

    ' Resolves the id to its km key with StrAbKmKeyId, then fetches the section by that key. CObj
    ' makes the call bind to the Object overload rather than back to this one.
    smStrAb = CType(smSim.StrAbObjKeyKm(smSim.StrAbKmKeyId(strAbId)), SimStrAb)
    fillStraße(CObj(smStrAb))

  End Sub

  'fillStraße: Straßendaten aktualisieren, um Werte vorbesetzen
  Private Sub fillStraße(ByVal strAb As Object)

    ' Nothing leaves every road field unchanged.
    If Not strAb Is Nothing Then
      smStrAb = CType(strAb, SimStrAb)
      ' Eckdaten fixieren
      StrKmStand.Text = smStrAb.KmStand / 1000
      ' The gradient is scaled by 20/25 and rounded by CInt, e.g. 25 gives "+20" and -10 gives
      ' "-8". Only positive values get an explicit "+".
      If smStrAb.Neigung > 0 Then
        StrSteigGef.Text = "+" & CInt(smStrAb.Neigung / 25 * 20)
      Else
        StrSteigGef.Text = CInt(smStrAb.Neigung / 25 * 20)
      End If
      If gpStraße.Height > _GrBoxHMin Then
        StrBelag.Text = smStrAb.Belag
        StrBreite.Text = smStrAb.Breite
        ' The curve count comes from the current stage section smEtAb, not from the road section,
        ' so smEtAb has to be current.
        StrKurven.Text = smEtAb.PlanKurven
        StrUmgebung.Text = smStrAb.Umgebung
      End If
    End If

  End Sub

  'fillAvgGeschw: Durchschnittsgeschwindigkeit aus SimStand übernehmen und anzeigen
  Private Sub fillAvgGeschw(ByVal smstand As SimStand)

    ' Skipped when no standing is passed or smSim.Neutralisation is set. Otherwise the value is
    ' stored in smSim even when it is not displayed.
    If Not smstand Is Nothing And Not smSim.Neutralisation Then
      smSim.AvgGeschw = smstand.AvgGeschw
      If Not smSim.Auslieferung Then
        AvgGeschw.Text = smSim.AvgGeschw
        AvgGeschw.SelectionStart = 0 'bessere Lesbarkeit: nicht "markiert" für Kopieren anzeigen
      End If
    End If

  End Sub

  'fillAlarmHD= Hinweis Hunger und/oder Durst
  Private Sub fillAlarmHD()

    Dim cnt As Integer
    ' A blank means no alarm; setAlarmHD merges each qualifying team's marker into this letter.
    Dim buchst As String = " "

    For cnt = 0 To smSim.TeamListObjByAbk.Count - 1

      smTeam = CType(smSim.TeamObjIdxAbk(cnt), SimSimTeam)

      ' wenn Marker für HD da: eigene Team ?
      If smTeam.AlarmHD > " " Then
        ' Only teams whose abbreviation is in the player list count, so markers of teams not in
        ' that list are ignored.
        If smSim.SimSplrListNamByAbk.ContainsKey(smTeam.TeamAbk) Then
          buchst = smTeam.setAlarmHD(buchst, smTeam.AlarmHD)
        End If
      End If

    Next

    ' H, D and B get their own display texts. A blank clears the display, and any other letter
    ' leaves the previous text in place.
    If buchst <> " " Then
      Select Case buchst
        Case "H"
          AlarmHD.Text = "!H!"
        Case "D"
          AlarmHD.Text = "!D!"
        Case "B"
          AlarmHD.Text = "H!D"
      End Select
    Else
      AlarmHD.Text = " "
    End If

  End Sub


  'fillGruppen= Gruppen-Infos aus Standliste aufarbeiten
  Private Sub fillGruppen()

    Dim grCnt As Integer
    Dim platz As Integer = 1 'Plätze innerhalb Einzelwertung

    'Im Zeitfahren nicht displayed
    If Not smSim.EtpTypZf Then

        Try

            ' Clears the table first so every call rebuilds it from the current group list.
            _dsTableGr.Clear()


            For grCnt = 1 To smSim.GrpListObjByNr.Count
                ' On the first group, if the group box is at minimum height, BtnGrClick_exec is
                ' run before any rows are added.
                If grCnt = 1 Then
                    If gpGruppen.Height = _GrBoxHMin Then
                        BtnGrClick_exec()
                    End If
                End If
                If grCnt > smSim.GrpListObjByNr.Count Then
                    Exit For
                Else
                    _groupSettings = CType(smSim.GrpObjIdxNr(grCnt - 1), SimGruppe)
                    dsRow = _dsTableGr.NewRow
                End If
                dsRow.Item("Grp") = grCnt
                dsRow.Item("Fhr") = _groupSettings.AnzFhr
                dsRow.Item("Teams") = _groupSettings.AnzTeam
                If _groupSettings.AnzFhr = 1 Then
                    dsRow.Item("Platz") = platz.ToString
                Else
                    ' Places run on across groups, e.g. a first group of 4 riders shows "1-4" and
                    ' the next group starts at 5; a single rider shows one number.
                    dsRow.Item("Platz") = platz.ToString & "-" & (platz + _groupSettings.AnzFhr - 1).ToString
                End If
                platz += _groupSettings.AnzFhr
                dsRow.Item("Rückst") = _groupSettings.RueckstandErster 'timeSpan-Wert
                dsRow.Item("Geschw") = _groupSettings.AvgGeschw
                If _groupSettings.KatBrgNext Is Nothing Then
                    dsRow.Item("Kat") = ""
                Else
                    dsRow.Item("Kat") = _groupSettings.KatBrgNext
                End If
                ' The distances are divided by 1000 and rounded by CInt, e.g. 12600 gives 13.
                dsRow.Item("Berg") = CInt(_groupSettings.AbstandBrg / 1000)
                dsRow.Item("Sprint") = CInt(_groupSettings.AbstandSpr / 1000)
                dsRow.Item("Prämie") = CInt(_groupSettings.AbstandPrm / 1000)
                dsRow.Item("Verpfl") = CInt(_groupSettings.AbstandVV / 1000)
                dsRow.Item("Ziel") = CInt(_groupSettings.AbstandZiel / 1000)

                _dsTableGr.Rows.Add(dsRow)

                ' EndLoadData is called after every row, not once after the loop.
                _dsTableGr.EndLoadData()

            Next
        Catch ex As Exception
            'timeSpans n.i.O. o.ä.
            If smSim.Auslieferung = False Then
                ' The exception text is shown only while smSim.Auslieferung is False. Otherwise it
                ' is dropped, and the table keeps the rows added before the error.
                MsgBox(ex.ToString)
            End If
        End Try

    End If

  End Sub

  'fillFahrer= Fahrer-Liste füllen, gefiltert nach Team oder Gruppe
  Private Sub fillFahrer(ByVal teamid As Long, ByVal grp As Integer)

    Dim cnt As Integer
    Dim anzFhr As Integer
    Dim selPos As Integer
    Dim restSek As Integer
    Dim std As Integer
    Dim min As Integer
    Dim sek As Integer

    Try
      ' The list is rebuilt only while the driver box is above minimum height.
      If gpFahrer.Height > _GrBoxHMin Then
        _dsTableFa.Clear()
        If teamid > 0 Then
          smTeam = CType(smSim.TeamObjKeyId(teamid), SimSimTeam)
          ' The title keeps its first 7 characters and everything from index 19 on, replacing a
          ' 12-character middle. "aus Team " plus a 3-letter abbreviation fills exactly 12. The
          ' title must be at least 19 characters long, or Substring throws.
          gpFahrer.Text = gpFahrer.Text.Substring(0, 7) & "aus Team " & smTeam.TeamAbk & gpFahrer.Text.Substring(19, gpFahrer.Text.Length - 19)
          ' A team filter takes precedence, so the group filter is cleared.
          grp = 0
        ElseIf grp > 0 Then
          _groupSettings = CType(smSim.GrpObjKeyNr(grp), SimGruppe)
          If Not _groupSettings Is Nothing Then
            ' A one-digit group number gets an extra space so the middle stays 12 characters, e.g.
            ' "in Gruppe 7 " and "in Gruppe 12".
            If _groupSettings.Gruppe < 10 Then
              gpFahrer.Text = gpFahrer.Text.Substring(0, 7) & "in Gruppe " & _groupSettings.Gruppe.ToString & " " & gpFahrer.Text.Substring(19, gpFahrer.Text.Length - 19)
            Else
              gpFahrer.Text = gpFahrer.Text.Substring(0, 7) & "in Gruppe " & _groupSettings.Gruppe.ToString & gpFahrer.Text.Substring(19, gpFahrer.Text.Length - 19)
            End If
          End If
        Else
          gpFahrer.Text = gpFahrer.Text.Substring(0, 7) & "            " & gpFahrer.Text.Substring(19, gpFahrer.Text.Length - 19)
        End If

        For cnt = 0 To smSim.StandListObjByPosD.Count - 1
          smStand = CType(smSim.StandObjIdxPosD(cnt), SimStand)
          If Not smStand Is Nothing Then
            ' When the rider in _SelectGrFhr is found and no team is selected, _SelectGr follows
            ' that rider's current group.
            If smStand.StartNr = _SelectGrFhr And _SelectTm = 0 Then
              _SelectGr = smStand.Gruppe
            End If
            smTT = CType(smSim.TTObjKeyStNr(smStand.StartNr), SimTT)
            ' And binds tighter than Or: a row is shown when there is no filter at all, or when
            ' its team matches, or when its group matches.
            If teamid = 0 And grp = 0 Or teamid = smStand.TeamId Or grp = smStand.Gruppe Then
              anzFhr += 1
              ' Records the 1-based row position of smSim.StartNr within the shown rows, so the
              ' grid can select it later.
              If smStand.StartNr = smSim.StartNr And smStand.Gruppe = grp Then
                selPos = anzFhr
              End If
              ' Stops the whole list at the first rider whose group number is beyond the number of
              ' known groups.
              If smStand.Gruppe > smSim.GrpListObjByNr.Count Then
                Exit For
              End If
              If smStand.Gruppe > 0 Or smStand.Gruppe < smSim.GrpListObjByNr.Count Then
                _groupSettings = CType(smSim.GrpObjIdxNr(smStand.Gruppe - 1), SimGruppe)
                If _groupSettings Is Nothing Then
                  _groupSettings = CType(smSim.GrpObjIdxNr(0), SimGruppe)
                End If
              End If
              dsRow = _dsTableFa.NewRow
              dsRow.Item("SNr") = smFunk.FührNull(3, smStand.StartNr) & " " & smFunk.VornameKürzen(smTT.FhrName, CInt(lenSnNFa / 7))
              smTeam = CType(smSim.TeamObjKeyId(smTT.TeamId), SimSimTeam)
              dsRow.Item("TmAbk") = smTeam.TeamAbk
              dsRow.Item("Nat") = smTT.Nat
              dsRow.Item("PosVt") = smTT.PositionVortag.ToString
              ' Splits the previous day's gap into hours, minutes and seconds, e.g. 3725 gives sek
              ' 5, then 62 minutes, so min 2 and std 1, shown as "1:02:05".
              restSek = CInt(smTT.RückVTgSek)
              sek = restSek Mod 60
              restSek = CInt((restSek - sek) / 60)
              min = restSek Mod 60
              restSek = CInt((restSek - min) / 60)
              std = restSek Mod 60
              dsRow.Item("RückstVt") = smFunk.FührNull(1, std) & ":" & smFunk.FührNull(2, min) & ":" & smFunk.FührNull(2, sek)
              dsRow.Item("PosAkt") = smStand.Position.ToString
              If Not _groupSettings Is Nothing Then
                ' The current gap shown is that of the rider's group, not an individual value.
                dsRow.Item("RückstAkt") = smFunk.FührNull(1, _groupSettings.RueckstandErster.Hours) & ":" & smFunk.FührNull(2, _groupSettings.RueckstandErster.Minutes) & ":" & smFunk.FührNull(2, _groupSettings.RueckstandErster.Seconds)
              End If
              ' Riders who have finished show 0 for speed and gap.
              If smStand.ZielAnkunft Then
                dsRow.Item("Geschw") = 0
                dsRow.Item("Abst") = 0
              Else
                dsRow.Item("Geschw") = smStand.Geschwindigkeit
                ' The first rider in the standings order always shows a gap of 0.
                If cnt = 0 Then
                  dsRow.Item("Abst") = 0
                Else
                  dsRow.Item("Abst") = smStand.Abstand
                End If
                If Not smSim.Auslieferung Then
                  ' Load quota and track are filled only while smSim.Auslieferung is False; the
                  ' quota is shown multiplied by 100.
                  dsRow.Item("LQte") = smStand.BelastQuote * 100
                  dsRow.Item("Spur") = smStand.Spur
                End If
              End If
              _dsTableFa.Rows.Add(dsRow)
            End If
          End If
        Next

        ' Re-selects the row of smSim.StartNr after the rebuild. If selPos exceeds the row count,
        ' row index 1 is used; otherwise selPos is turned into a 0-based index.
        If smSim.StartNr > 0 Then
          smStand = CType(smSim.StandObjKeyStNr(smSim.StartNr), SimStand)
          If Not smStand Is Nothing Then
            If teamid = 0 And grp = 0 Or teamid = smStand.TeamId Or grp = smStand.Gruppe Then
              If _dsTableFa.Rows.Count < selPos Then
                Fahrer.CurrentRowIndex = 1
              ElseIf selPos > 0 Then
                Fahrer.CurrentRowIndex = selPos - 1
              End If
            End If
          End If
        End If
        ' With a team or group filter, BtnFaAll is enabled when fewer riders are shown than the
        ' standings hold. It is not disabled here.
        If teamid > 0 Or grp > 0 Then
          If anzFhr < smSim.StandListObjByPosD.Count Then
            BtnFaAll.Enabled = True
          End If
        End If
        _dsTableFa.EndLoadData()
        gpFahrer.Refresh()
      End If
    Catch ex As Exception
      ' FehlerMsgBoxKorr is set before the exception text is passed to smSim.SmFehler.
      smSim.FehlerMsgBoxKorr = True
      smSim.SmFehler(ex.ToString, True)
    End Try

  End Sub

#End Region

End Class
