Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports FenvaLin.Client
Imports FenvaLin.Client.VerwCockpit
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.SimSteuerung
Imports Xunit

''' <summary>
''' Creating a simulation, preparing its days and running and saving a stage, as the main window's
''' menu "Simulation" does.
''' </summary>
Public Class SimulationTests

    ''' <summary>
    ''' The test sets the German culture on the current thread and as the default for new threads,
    ''' so culture-dependent parsing and formatting in the code under test, and in any thread it
    ''' starts, run under "de-DE" settings.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        CultureInfo.DefaultThreadCurrentCulture = Thread.CurrentThread.CurrentCulture
    End Sub

    <Fact>
    Public Sub Anlegen_NimmtAlleTeamsUndDenSpielerAlsLeiterDesErstenTeams()
        Dim conn = TestDb.Neu()
        SimDaten.Anlegen(conn)
        ' SimStart.Anlegen returns the new SimId. Benutzer 1 becomes the player, and both teams of
        ' SimDaten.Jahr take part.
        Dim simId = SimStart.Anlegen(conn, SimDaten.Jahr, SimDaten.Jahr, "Testlauf", 1)

        ' Both Team rows of the year (TeamId 101 and 102) are copied into SimTeam.
        Assert.Equal(2L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM SimTeam WHERE SimId = ?", simId))
        ' TeamId 101 is team 1 (100 + 1), the first team created by SimDaten.Anlegen.
        Assert.Equal(101L, SimDaten.Wert(conn, "SELECT TeamId FROM Spieler WHERE SimId = ? AND BenutzerId = 1", simId))
        ' Wert reads only the first row, so this checks that the first SimTeam row carrying a
        ' player id is team 101.
        Assert.Equal(101L, SimDaten.Wert(conn, "SELECT TeamId FROM SimTeam WHERE SimId = ? AND SpielerId > 0", simId))
    End Sub

    <Fact>
    Public Sub Anlegen_VergebenerNameOderTeamjahrOhneTeams_SchreibtNichts()
        Dim conn = TestDb.Neu()
        SimDaten.Anlegen(conn)
        SimStart.Anlegen(conn, SimDaten.Jahr, SimDaten.Jahr, "Testlauf", 1)
        Dim meldungen As New List(Of String)
        ' SimStart.Anlegen shows its messages modally. The WinForms timer ticks inside that modal
        ' loop, collects the private text of each visible "MessageBoxForm" by reflection and
        ' closes the box, so the call can return.
        Dim uhr As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler uhr.Tick, Sub()
                                 For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible And f.GetType().Name = "MessageBoxForm").ToList()
                                     meldungen.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                     box.Close()
                                 Next
                             End Sub
        uhr.Start()
        ' Reusing the name "Testlauf" makes Anlegen return 0 instead of an id.
        Assert.Equal(0L, SimStart.Anlegen(conn, SimDaten.Jahr, SimDaten.Jahr, "Testlauf", 1))
        ' Teamjahr Jahr + 1 is 2031, a year with no Team rows, so this also returns 0.
        Assert.Equal(0L, SimStart.Anlegen(conn, SimDaten.Jahr, SimDaten.Jahr + 1, "Zweiter Lauf", 1))
        uhr.Stop()

        ' Each rejected call shows exactly one message, in call order.
        Assert.Equal({"Der Name Testlauf ist schon vergeben.", "Das Teamjahr 2031 hat keine Teams."}, meldungen)
        ' The rejected calls wrote nothing: there is still one simulation, one player on team 101
        ' and the two SimTeam rows from the first call.
        Assert.Equal(1L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM Simulation"))
        Assert.Equal(1L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM Spieler WHERE TeamId = 101"))
        Assert.Equal(2L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM SimTeam"))
    End Sub

    <Fact>
    Public Sub TagVorbereiten_ErsterTagUndTagNachDemRuhetag()
        Dim conn = TestDb.Neu()
        SimDaten.Anlegen(conn)
        Dim simId = SimStart.Anlegen(conn, SimDaten.Jahr, SimDaten.Jahr, "Testlauf", 1)

        ' On a fresh simulation, preparation starts at day 1 with all 18 riders (2 teams × 9) and
        ' the player's team AAA.
        Dim ini = SimStart.TagVorbereiten(conn, simId)
        Assert.Equal(1, ini.smSim.SimEtpLfdTag)
        Assert.Equal(18, ini.smSim.TTListObjByStNr.Count)
        Assert.Equal("AAA", ini.smSim.SimSplrObjIdx(0).TeamAbk)

        ' Tag 1 gesichert wie ZielHandler: im Rennen mit " ", Nr. 29 ausgeschieden
        For Each stNr In {11, 12, 13, 14, 15, 16, 17, 18, 19, 21, 22, 23, 24, 25, 26, 27, 28, 29}
            ' TTId 100 + stNr matches the TourTeilnehmer rows. GesZeitSek 600 + stNr makes 11
            ' fastest (611 s). Rider 12 is the only one with sprint points (-20). Rider 29 has
            ' time 0, AusZeit 300 and DnaDns "dna".
            SimDaten.Sql(conn, "INSERT INTO SimStand (SimId, TTId, EFlfdTag, EtappeId, StartNr, GesZeitSek, GesSprPkt, DnaDns, AusZeit, FormTag) VALUES (?, ?, 1, 101, ?, ?, ?, ?, ?, 100)",
                         simId, 100 + stNr, stNr, If(stNr = 29, 0, 600 + stNr), If(stNr = 12, -20, 0), If(stNr = 29, "dna", " "), If(stNr = 29, 300, 0))
        Next
        ' One team-standing row of 1800 s is written per SimTeam row of the simulation.
        SimDaten.Sql(conn, "INSERT INTO SimStandTm (SimId, TeamId, EFlfdTag, EtappeId, GesZeitSek) SELECT SimId, TeamId, 1, 101, 1800 FROM SimTeam WHERE SimId = ?", simId)
        ' EFoAktTag = 1 records day 1 as the current day, as after saving it.
        SimDaten.Sql(conn, "UPDATE Simulation SET EFoAktTag = 1 WHERE SimId = ?", simId)

        ' EtFolge day 2 is the rest day (EtappeId 1, EtappeNr -1). Preparation therefore sets
        ' EFoAktTag to 2, copies day 1's standings to day 2 and returns the next racing day, 3.
        ini = SimStart.TagVorbereiten(conn, simId)
        Assert.Equal(3, ini.smSim.SimEtpLfdTag)
        Assert.Equal(2L, SimDaten.Wert(conn, "SELECT EFoAktTag FROM Simulation WHERE SimId = ?", simId))
        ' The 20 copied rows are 18 rider standings plus 2 team standings.
        Assert.Equal(20L, SimDaten.Wert(conn, "SELECT (SELECT COUNT(*) FROM SimStand WHERE EFlfdTag = 2) + (SELECT COUNT(*) FROM SimStandTm WHERE EFlfdTag = 2)"))
        ' The blank " " stored for riders still racing is read back as an empty string. Rider 11
        ' had the lowest time, so he was first on the previous day.
        Assert.Equal("", ini.smSim.TTObjKeyStNr(11).DnaDns)
        Assert.Equal(1, ini.smSim.TTObjKeyStNr(11).PositionVortag)
        Assert.Equal("dna", ini.smSim.TTObjKeyStNr(29).DnaDns)
        ' The general classification holds 17 riders because 29 is excluded. He appears in the
        ' DnaDns list instead.
        Assert.Equal(17, ini.smSim.GesStListObjByZt.Count)
        Assert.Equal(12, ini.smSim.GesStSprObjIdxPkt(0).StartNr)
        Assert.Equal(29, ini.smSim.DnaDnsObjIdxStNr(0))

        ' Team BBB hat keinen Starter mehr: Tag 3 wird trotzdem vorbereitet und das Cockpit öffnet ohne Fehlermeldung.
        SimDaten.Sql(conn, "UPDATE SimStand SET DnaDns = 'dna' WHERE SimId = ? AND EFlfdTag = 2 AND StartNr > 20", simId)
        ' With every rider above 20 (all of team BBB) marked "dna" on day 2, day 3 is prepared
        ' again.
        ini = SimStart.TagVorbereiten(conn, simId)
        Dim fehler As New List(Of String), cockpit As Boolean
        Dim uhr As New System.Windows.Forms.Timer With {.Interval = 20}
        ' Error boxes are recorded by their "FehlerText" control and closed. The form dialog is
        ' confirmed. Other message boxes are closed. The first cockpit is cancelled through
        ' BeginInvoke, so its DialogResult is set from its own message loop after this tick
        ' returns.
        AddHandler uhr.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If TypeOf f Is FehlerMessage Then
                        fehler.Add(f.Controls.Find("FehlerText", True)(0).Text) : f.Close()
                    ElseIf TypeOf f Is SimModJFDialog Then
                        f.DialogResult = DialogResult.OK
                    ElseIf f.GetType().Name = "MessageBoxForm" Then
                        f.Close()
                    ElseIf TypeOf f Is CpRahmen And Not cockpit Then
                        cockpit = True : f.BeginInvoke(New MethodInvoker(Sub() f.DialogResult = DialogResult.Cancel))
                    End If
                Next
            End Sub
        uhr.Start()
        ' Init shows the dialogs modally and returns only after the cockpit has closed, and the
        ' timer drives it in the meantime.
        CType(ini.ctrlStartHdl, StartHandler).Init(ini.smSim.SimEtpId)
        uhr.Stop()
        ' The test passes only if the cockpit was reached and no error box appeared. Any error
        ' texts become the failure message.
        Assert.True(fehler.Count = 0 And cockpit, String.Join(vbLf, fehler))
    End Sub

    ''' <summary>
    ''' The player's rider-form dialog is confirmed; in the cockpit Start, Pause, three single steps,
    ''' Weiter at full speed, Pause four minutes into the race, single steps until the last rider is in,
    ''' Sichern, Ende.
    ''' </summary>
    <Fact>
    Public Sub Etappe_LäuftImCockpitBisInsZielUndWirdGesichert()
        Dim conn = TestDb.Neu()
        SimDaten.Anlegen(conn)
        Dim simId = SimStart.Anlegen(conn, SimDaten.Jahr, SimDaten.Jahr, "Testlauf", 1)
        Dim ini = SimStart.TagVorbereiten(conn, simId)
        Dim sh = CType(ini.ctrlStartHdl, StartHandler)
        ' gemeldet makes sure each message form is handled once. A box closed through BeginInvoke
        ' can still be open on the next tick.
        Dim meldungen As New List(Of String), gemeldet As New HashSet(Of Form)
        Dim schritte, fahrer As Integer, ende As Boolean
        Dim uhr As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler uhr.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    Dim knopf = Function(name As String) CType(f.Controls.Find(name, True)(0), Button)
                    ' klicken queues the click on the form, so it runs after the current tick
                    ' returns instead of nested inside it.
                    Dim klicken = Sub(name As String) f.BeginInvoke(New MethodInvoker(AddressOf knopf(name).PerformClick))
                    If (TypeOf f Is FehlerMessage Or f.GetType().Name = "MessageBoxForm") AndAlso gemeldet.Add(f) Then
                        ' also error boxes that the calculation shows from its own thread
                        f.BeginInvoke(New MethodInvoker(Sub()
                                                            ' FehlerMessage has no "msgbox_text" field, so its
                                                            ' text is assembled from the texts of its controls.
                                                            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                                            meldungen.Add(f.Text & ": " & If(text IsNot Nothing, text.GetValue(f), String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text))))
                                                            f.Close()
                                                        End Sub))
                    ElseIf f.InvokeRequired Then
                    ElseIf TypeOf f Is SimModJFDialog Then
                        f.DialogResult = DialogResult.OK
                    ElseIf TypeOf f Is CpRahmen Then
                        ' The number of rider rows is taken just before the start. The Pause is
                        ' queued so it follows the Start click.
                        If knopf("BtnStart").Enabled Then
                            fahrer = sh.dsTableFhr.Rows.Count
                            knopf("BtnStart").PerformClick()
                            klicken("BtnPause")
                        ElseIf knopf("BtnWeiter").Enabled And schritte = 3 Then
                            schritte += 1
                            knopf("BtnWeiter").PerformClick()
                            CType(f.Controls.Find("Zeitraffer", True)(0), TrackBar).Value = 9
                        ElseIf knopf("BtnPause").Enabled And ini.smSim.SimZeit > New TimeSpan(16, 54, 0) Then
                            klicken("BtnPause")
                        ElseIf knopf("BtnSchritt").Enabled And schritte < 400 Then
                            If schritte > 3 And ini.smSim.SimZeit < New TimeSpan(16, 54, 0) Then meldungen.Add("Lauf zu früh angehalten")
                            ini.smSim.TaktSimGeschw = TimeSpan.Zero
                            schritte += 1
                            knopf("BtnSchritt").PerformClick()
                        ElseIf knopf("BtnSave").Enabled Then
                            klicken("BtnSave")
                        ElseIf knopf("BtnEnde").Enabled And Not ende Then
                            ende = True
                            klicken("BtnEnde")
                        ElseIf schritte >= 400 Then
                            f.DialogResult = DialogResult.Cancel
                        End If
                    End If
                Next
            End Sub
        uhr.Start()
        sh.Init(ini.smSim.SimEtpId)
        uhr.Stop()
        conn = Allgemein.ConnectToAccess()

        ' At least one message must appear, and every message must be the "Etappe nach Sicherung
        ' beenden" prompt.
        Assert.True(meldungen.Count > 0 AndAlso meldungen.All(Function(m) m.StartsWith("Etappe nach Sicherung beenden")), String.Join(vbLf, meldungen))
        Assert.Equal(18, fahrer)
        ' At least 5 steps means the three single steps, Weiter and at least one more. Fewer than
        ' 400 means the cap was not reached.
        Assert.InRange(schritte, 5, 399)
        Assert.Equal(1L, SimDaten.Wert(conn, "SELECT EFoAktTag FROM Simulation WHERE SimId = ?", simId))
        ' raus counts riders whose DnaDns is more than the blank " ", meaning riders out of the
        ' race.
        Dim raus = SimDaten.Wert(conn, "SELECT COUNT(*) FROM SimStand WHERE SimId = ? AND EFlfdTag = 1 AND DnaDns > ' '", simId)
        Assert.Equal(18L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM SimStand WHERE SimId = ? AND EFlfdTag = 1", simId))
        ' Between the finishers (18 − raus) and all 18 riders have a stage result.
        Assert.InRange(SimDaten.Wert(conn, "SELECT COUNT(*) FROM SimEtpErgebnis WHERE SimId = ? AND EFlfdTag = 1", simId), 18L - raus, 18L)
        Assert.Equal(2L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM SimStandTm WHERE SimId = ? AND EFlfdTag = 1", simId))
        ' Preparing the next day puts only the riders still racing into the general
        ' classification.
        Assert.Equal(18L - raus, SimStart.TagVorbereiten(conn, simId).smSim.GesStListObjByZt.Count)
    End Sub

End Class

''' <summary>
''' Test data: tour year 2030 with one flat stage of two modelled sections of 2 km (four road
''' sections each, sprint finish) on days 1 and 3 and a rest day between; two teams of nine riders.
''' </summary>
Public Module SimDaten
    ''' <summary>
    ''' Jahr is the tour year of all seeded rows. Jahr + 1 has no teams.
    ''' </summary>
    Public Const Jahr As Integer = 2030

    ''' <summary>
    ''' Each value binds to the next positional "?" in order. Nothing is sent as DBNull.
    ''' </summary>
    Public Sub Sql(ByVal conn As OleDb.OleDbConnection, ByVal text As String, ByVal ParamArray werte As Object())
        Dim cmd As New OleDb.OleDbCommand(text, conn)
        For Each w In werte
            cmd.Parameters.AddWithValue("?", If(w, DBNull.Value))
        Next
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Wert returns the first column of the first row as a Long. Callers use it for counts and ids.
    ''' </summary>
    Public Function Wert(ByVal conn As OleDb.OleDbConnection, ByVal text As String, ByVal ParamArray werte As Object()) As Long
        Dim cmd As New OleDb.OleDbCommand(text, conn)
        For Each w In werte
            cmd.Parameters.AddWithValue("?", w)
        Next
        Dim rst = cmd.ExecuteReader()
        rst.Read()
        Wert = Convert.ToInt64(rst.GetValue(0))
        rst.Close()
    End Function

    Public Sub Anlegen(ByVal conn As OleDb.OleDbConnection)
        Sql(conn, "INSERT INTO Tour (TourJahr, Autor, StartDatum, Beschreibung, TourStatus, Temperatur, Wolken, Regen, Regenquote, Wind, Richtung, VersionSprintPkt, VersionBergPkt, VersionPrämien, VersionAnzFhr) VALUES (?, 1, ?, 'Testtour', 'frg', 20, 2, 0, 10, 1, 90, 1, 1, 1, 1)", Jahr, New DateTime(Jahr, 7, 1))
        For i = 0 To 2
            ' The three places lie 2000 apart in AbstandLgGrad0 (372000, 374000, 376000) on the
            ' same AbstandBrGrad50.
            Sql(conn, "INSERT INTO Ort (OrtId, Ortsname, KoorLg_Grad, KoorLg_Min, KoorLg_Sek, AbstandLgGrad0, KoorBr_Grad, KoorBr_Min, KoorBr_Sek, AbstandBrGrad50, Höhe, Ausdehnung, Beschreibung) VALUES (?, ?, 5, 0, 0, ?, 48, 0, 0, -222240, 100, 1, 'Testort')", 101 + i, "Ort" & i, 372000 + 2000 * i)
        Next
        ' Stage 101 runs from Ort 101 to Ort 103 and is 4000 long, matching its two sections.
        Sql(conn, "INSERT INTO Etappe (EtappeId, StartOrtId, ZielOrtId, Typ, Coeff, PlanLg, KalkLg, IstLg, HöheDiff, Beschreibung, KarteLg0, KarteBr50, Abstand, Fahrzeit, Rundkurs, Status) VALUES (101, 101, 103, 'efl', '1', 4000, 4000, 4000, 0, 'Testetappe', 372000, -222240, 4000, ?, 0, 'vll')", New TimeSpan(0, 10, 0))
        For a = 0 To 1
            ' Sections 101 and 102 are 2000 each, with km marks 2000 and 4000. The Nothing value
            ' stores EAPSKategorie as DBNull.
            Sql(conn, "INSERT INTO EtAbschnitt (EtAbId, EAEtappeId, EAFolgeNr, EAStartOrtId, EAZielOrtId, EAPlanLg, EAKalkLg, EANeutrLg, EAIstLg, EAkmStand, EAHöheDiff, EAPlanHöhenW, EAPlanBreite, EAPlanKurven, EAPlanBelag, EAPlanUmgebung, EAFahrZeit, EARichtung, EAStatus, EAPSKategorie) VALUES (?, 101, ?, ?, ?, 2000, 2000, 0, 2000, ?, 0, 0, 8, 1, 1, 'lnd', 5, 90, 'mod', ?)",
                101 + a, a + 1, 101 + a, 102 + a, 2000 * (a + 1), Nothing)
        Next
        For k = 0 To 8
            ' Nine road points 500 apart, from 372000 to 376000, bound the eight road sections.
            Sql(conn, "INSERT INTO StrPunkt (StrPunktId, AbstandLgGrad0, AbstandBrGrad50, Höhe) VALUES (?, ?, -222240, 100)", 101 + k, 372000 + 500 * k)
        Next
        For k = 0 To 7
            ' k \ 4 assigns road sections 0–3 to EtAbschnitt 101 and 4–7 to 102. StrKmStand runs
            ' from 500 to 4000.
            Sql(conn, "INSERT INTO StrAbschnitt (StrAId, StrEAId, SAStartPId, SAZielPId, StrIstLg, StrKmStand, StrBreite, StrBelag, StrNeigung, StrUmgebung, StrKurve, StrRichtung) VALUES (?, ?, ?, ?, 500, ?, 8, 1, 0, 'lnd', 0, 90)",
                101 + k, 101 + k \ 4, 101 + k, 102 + k, 500 * (k + 1))
        Next
        For Each tag In {1, 2, 3}
            ' Day 1 is stage 101 with number 1. Day 2 uses EtappeId 1 and number -1. Day 3 is
            ' stage 101 again with number 3 − 3 \ 3 = 2. Every day starts at 16:50.
            Sql(conn, "INSERT INTO EtFolge (EFTourJahr, EFEtappeId, EFlfdTag, EFEtappeNr, EFStartZeit) VALUES (?, ?, ?, ?, ?)", Jahr, If(tag = 2, 1, 101), tag, If(tag = 2, -1, tag - tag \ 3), New TimeSpan(16, 50, 0))
        Next
        For t = 1 To 2
            ' Teams 101 and 102 have the abbreviations AAA and BBB and the start blocks 1 and 2.
            Sql(conn, "INSERT INTO Team (TeamId, TourJahr, TeamName, Kurzform, TStartNr, UCI, Herkunft, Farbe1, Hose1, Status) VALUES (?, ?, ?, ?, ?, 'UCI', 'GER', 'rot', 'swz', 'kpl')", 100 + t, Jahr, "Team " & t, If(t = 1, "AAA", "BBB"), t)
            For k = 1 To 9
                ' Start numbers are 11–19 and 21–29. FahrerId and TTId are both 100 + stNr. Rider
                ' k = 1 is RoChef, and k = 2 is sprinter and RoSprint.
                Dim stNr = t * 10 + k
                Sql(conn, "INSERT INTO Fahrer (FahrerId, Name, Vorname, Herkunft, GebDatTT, GebDatMM, GebDatJJJJ, JJJJDebut, Größe, Gewicht, Sprinter) VALUES (?, ?, 'Test', 'GER', 1, 1, 2000, 2025, 180, 70, ?)", 100 + stNr, "Fahrer" & stNr, k = 2)
                Sql(conn, "INSERT INTO TourTeilnehmer (TTId, TeamId, FahrerId, Jahr, StartNr, RoChef, RoSprint, GewAkt, JForm) VALUES (?, ?, ?, ?, ?, ?, ?, 70, 100)", 100 + stNr, 100 + t, 100 + stNr, Jahr, stNr, k = 1, k = 2)
            Next
        Next
    End Sub
End Module
