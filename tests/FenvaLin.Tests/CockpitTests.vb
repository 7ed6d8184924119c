Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports FenvaLin.Client.VerwCockpit
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.Simulator
Imports Xunit

''' <summary>
''' Die Ergebnis-Formulare und das Cockpit einer Etappe, gefüllt wie StartHandler und Rennen sie füllen.
''' </summary>
Public Class CockpitTests

    ''' <summary>
    ''' xUnit creates a new instance of the class for every test, so each test runs under de-DE. The
    ''' expected texts rely on that culture, for example the decimal comma in "  1:00:05,".
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
    End Sub

    ''' <summary>Zwei Teams (Startnummern 11-13, 21-23) mit je drei Fahrern und einem Spieler für Team 1.</summary>
    Private Shared Function NeueSim() As SimSimulation
        ' No database: everything the forms show comes from the teams, riders and player added
        ' below.
        Dim sim As New SimSimulation(CType(Nothing, OleDb.OleDbConnection))
        For t As Integer = 1 To 2
            Dim tm As New SimSimTeam(Nothing, sim, t)
            tm.TeamAbk = "T" & t : tm.TeamName = "Team " & t
            ' The range covers start numbers t*10+1 to t*10+9, so 11 to 19 for team 1 and 21 to 29
            ' for team 2, although only three riders per team are added.
            tm.TStartNr = sim.smFunk.FührNull(3, t * 10 + 1) & "-" & sim.smFunk.FührNull(3, t * 10 + 9)
            ' The team is registered under both its abbreviation and its numeric id, so lookups by
            ' either key find the same object.
            sim.addTeamObj(tm.TeamAbk, tm) : sim.addTeamObj(CLng(t), tm)
            For n As Integer = 1 To 3
                Dim d As New TourTeilnehmer
                ' Team 1 gets 11, 12, 13 and team 2 gets 21, 22, 23, each as id and start number.
                ' Form 100 is the baseline that the form test measures its changes from.
                d.TTId = t * 10 + n : d.TeamId = t : d.StartNr = CShort(t * 10 + n) : d.FormJahr = 100
                Dim tt As New SimTT(Nothing, sim, d)
                tt.FhrName = "Fahrer" & d.StartNr : tt.FormTag = 100
                sim.addTTObj(d.StartNr, tt)
            Next
        Next
        Dim sp As New SimSpieler
        sp.SpName = "Spieler 1" : sp.TeamAbk = "T1"
        ' Only team 1 has a player, which is why the form dialog opened for player 0 shows "Team
        ' 1".
        sim.addSimSplr("T1", sp)
        Return sim
    End Function

    ''' <summary>
    ''' Find searches nested controls too. If no control has that name, indexing the empty result
    ''' throws.
    ''' </summary>
    Private Shared Function Tabelle(frm As Form, name As String) As DataTable
        Return CType(CType(frm.Controls.Find(name, True)(0), DataGrid).DataSource, DataTable)
    End Function

    <Fact>
    Public Sub GesamtstandZeigtZeitRückstandUndAusgeschiedene()
        Dim sim = NeueSim()
        ' Rider 21 leads with 3600 s, shown as "1:00:00". Rider 11 has 3725 s, so his gap is 125
        ' s, shown as "+ 02:05". Rider 12 is marked dna and is expected in the last row.
        sim.AddGesStTT(3600, sim.TTObjKeyStNr(21))
        sim.AddGesStTT(3725, sim.TTObjKeyStNr(11))
        sim.TTObjKeyStNr(12).DnaDns = "dna"
        sim.addDnaDns(12, 1800)
        Using frm As New StandingsForm(sim, "GesZeit")
            frm.Show()
            Dim tab = Tabelle(frm, "GesStEz1")
            Assert.Equal(3, tab.Rows.Count)
            Assert.Equal("021 Fahrer21", tab.Rows(0)("StNr1"))
            Assert.Equal("1:00:00", tab.Rows(0)("Zeit1"))
            Assert.Equal("+ 02:05", tab.Rows(1)("Zeit1"))
            Assert.Equal("dna", tab.Rows(2)("Zeit1"))
        End Using
    End Sub

    <Fact>
    Public Sub ZwischenstaendeZeigenZeitenSprintUndBergpunkte()
        Dim sim = NeueSim()
        Dim zz As New SimEtAbZZ(1, 2000)
        ' The gap from 1:00:05.4 to 1:01:15 is 69.6 s, which the form shows as "+ 01:10". The 2000
        ' passed to SimEtAbZZ is shown as "km 2" in the title.
        zz.addTTZZ(New TimeSpan(0, 1, 0, 5, 400), New SimZwischenZeit(25, "021 Fahrer21", New TimeSpan(0, 1, 0, 5, 400)))
        zz.addTTZZ(New TimeSpan(0, 1, 1, 15, 0), New SimZwischenZeit(25, "011 Fahrer11", New TimeSpan(0, 1, 1, 15, 0)))
        sim.addEtAbZZ(2000, zz)
        Dim sw As New SimEtAbSW(2000)
        sw.CreateTblPkt(20) : sw.CreateTblPkt(15) : sw.CreateTblBonus(10) : sw.CreateTblBonus(6)
        ' Place 1 (rider 11) and place 2 (rider 22) are expected with the first two values of the
        ' points table, 20 and 15.
        sw.AddTTPkt(1, sim.TTObjKeyStNr(11), False) : sw.AddTTPkt(2, sim.TTObjKeyStNr(22), False)
        sim.addEtAbSW(2000, sw)
        Dim bw As New SimEtAbBW(2000)
        bw.CreateTblPkt(5, True) : bw.addTTPkt(1, sim.TTObjKeyStNr(13))
        sim.addEtAbBW(2000, bw)
        Using frm As New IntermediateStandingsForm(sim, "ZwZt", 1, False)
            frm.Show()
            Dim tab = CType(CType(frm.Controls.Find("ZwStEz", True)(0), DataGrid).DataSource, DataTable)
            Assert.Equal("Zwischenzeit bei km 2", frm.Controls.Find("titel0", True)(0).Text)
            Assert.Equal("  1:00:05,", tab.Rows(0)("Zeit"))
            Assert.Equal("+ 01:10", tab.Rows(1)("Zeit"))
        End Using
        Using frm As New IntermediateStandingsForm(sim, "SprPkt", 1, False)
            frm.Show()
            Dim tab = CType(CType(frm.Controls.Find("ZwStEz", True)(0), DataGrid).DataSource, DataTable)
            Assert.Equal({"011 Fahrer11", "022 Fahrer22"}, tab.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("StNr"))).ToArray())
            Assert.Equal({20S, 15S}, tab.Rows.Cast(Of DataRow).Select(Function(r) CShort(r("Pkt"))).ToArray())
        End Using
        Using frm As New IntermediateStandingsForm(sim, "BrgPkt", 1, False)
            frm.Show()
            Dim tab = CType(CType(frm.Controls.Find("ZwStEz", True)(0), DataGrid).DataSource, DataTable)
            Assert.Equal("Bergankunft bei km 2", frm.Controls.Find("titel0", True)(0).Text)
            Assert.Equal(10S, tab.Rows(0)("Pkt"))
        End Using
    End Sub

    <Fact>
    Public Sub TagesformDerFahrerEinesSpielersÄndern()
        Dim sim = NeueSim()
        Dim etp As New SimEtappe
        etp.Typ = "efl" : etp.Beschreibung = "Testetappe" : etp.IstLg = 4000
        Using dlg As New SimModJFDialog(sim, etp, 0)
            dlg.Show()
            Dim knopf = Function(name As String) CType(dlg.Controls.Find(name, True)(0), Button)
            Dim tab = CType(CType(dlg.Controls.Find("Fahrer", True)(0), DataGrid).DataSource, DataTable)
            Assert.Equal("Team 1", dlg.Controls.Find("Team", True)(0).Text)
            Assert.Equal(3, tab.Rows.Count)
            ' The expected values show that the team total of 300 is kept. Raising row 0 by 1 to
            ' 101 takes 0.5 from each of the other rows, giving 99.5.
            knopf("plus0").PerformClick()
            Assert.Equal(101.0F, CSng(tab.Rows(0)("LNeu")))
            Assert.Equal(99.5F, CSng(tab.Rows(1)("LNeu")))
            ' Zurücksetzen bleibt nach einer weiteren Änderung bedienbar
            knopf("btnZrck").PerformClick()
            knopf("minus2").PerformClick()
            Assert.True(knopf("btnZrck").Enabled)
            knopf("btnOK").PerformClick()
        End Using
        ' The reset undid plus0, so only minus2 is written back. Rider 13 drops by 1 to 99, and
        ' riders 11 and 12 gain 0.5 each: 100.5, 100.5, 99.0, again 300 in total.
        Assert.Equal({100.5F, 100.5F, 99.0F}, {11, 12, 13}.Select(Function(n) sim.TTObjKeyStNr(n).FormTag).ToArray())

        ' Hinter einem nicht gestarteten Fahrer gilt die Grenze des Fahrers der Zeile (124 für den Etappensieg).
        sim.TTObjKeyStNr(12).DnaDns = "dns"
        sim.TTObjKeyStNr(13).AufgSieg = True : sim.TTObjKeyStNr(13).FormTag = 120
        ' The click may raise a modal message box. WinForms timers keep ticking inside that modal
        ' loop, so this handler closes the box and PerformClick can return. Mono's message box
        ' form is matched by its type name.
        Dim uhr As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler uhr.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList().ForEach(Sub(f) f.Close())
        uhr.Start()
        Using dlg As New SimModJFDialog(sim, etp, 0)
            dlg.Show()
            CType(dlg.Controls.Find("plus1", True)(0), Button).PerformClick()
            Assert.Equal(121.2F, CSng(Tabelle(dlg, "Fahrer").Rows(1)("LNeu")))
        End Using
        uhr.Dispose()
    End Sub

    ''' <summary>Etappenergebnisse gesicherter Tage: Tag 1 (1. Etappe), Ruhetag, Tag 3 (2. Etappe).</summary>
    <Fact>
    Public Sub ErgebnisseAllerGesichertenTage()
        Dim conn = TestDb.Neu()
        SimDaten.Anlegen(conn)
        Dim simId = FenvaLin.Client.SimStart.Anlegen(conn, SimDaten.Jahr, SimDaten.Jahr, "Testlauf", 1)
        Dim sim = FenvaLin.Client.SimStart.TagVorbereiten(conn, simId).smSim
        For Each tag In {1, 3}
            For Each stNr In {11, 21, 12}
                ' GesZeitSek = 600 + tag*(stNr-10). Day 1 gives 11→601, 12→602, 21→611, so the
                ' expected times are 0:10:01, + 00:01 and + 00:10. Day 3 gives 603, 606 and 633,
                ' so 0:10:03, + 00:03 and + 00:30.
                SimDaten.Sql(conn, "INSERT INTO SimEtpErgebnis (SimId, TeamId, EtappeId, StartNr, EFlfdTag, GesZeitSek) VALUES (?, 0, 101, ?, ?, ?)",
                             simId, stNr, tag, 600 + tag * (stNr - 10))
            Next
        Next
        ' Setting the current day to 3 lets the dialog list days 1 to 3. Day 2 is expected as the
        ' rest day, which is why only indexes 0 and 2 are chosen below.
        SimDaten.Sql(conn, "UPDATE Simulation SET EFoAktTag = 3 WHERE SimId = ?", simId)
        SimDaten.Sql(conn, "UPDATE EtFolge SET EFEtappeId = 102 WHERE EFlfdTag = ?", 3)
        Dim titel As New List(Of String)
        Dim zeilen As New List(Of String)
        Dim uhr As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler uhr.Tick,
            Sub()
                ' Each OK opens a StandingsForm. This tick records its title and its rows as "StNr
                ' Zeit" and then closes it, so the loop can go on to the next day.
                Dim frm = Application.OpenForms.OfType(Of StandingsForm)().FirstOrDefault()
                If frm Is Nothing Then Return
                titel.Add(frm.Text)
                zeilen.AddRange(Tabelle(frm, "GesStEz1").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("StNr1") & " " & r("Zeit1"))))
                frm.Close()
            End Sub
        uhr.Start()
        Using dlg As New SimSelEtpErgDlg(conn, sim)
            dlg.Show()
            Dim liste = CType(dlg.Controls.Find("lstEtp", True)(0), ListBox)
            Assert.Equal({"1. Etappe", "Ruhetag/Transfer", "2. Etappe"}, liste.Items.Cast(Of String).ToArray())
            ' Checks that loading the dialog left the shared connection open.
            Assert.Equal(ConnectionState.Open, conn.State)
            For Each i In {0, 2}
                liste.SelectedIndex = i
                CType(dlg.Controls.Find("btnOK", True)(0), Button).PerformClick()
            Next
        End Using
        uhr.Stop()
        Assert.Equal({"Ergebnis der 1 .Etappe (ohne Zeitgutschriften)", "Ergebnis der 2 .Etappe (ohne Zeitgutschriften)"}, titel.ToArray())
        Assert.Equal({"011 Test Fahrer11 0:10:01", "012 Test Fahrer12 + 00:01", "021 Test Fahrer21 + 00:10",
                      "011 Test Fahrer11 0:10:03", "012 Test Fahrer12 + 00:03", "021 Test Fahrer21 + 00:30"}, zeilen.ToArray())
    End Sub

    ''' <summary>
    ''' State shared between ImCockpit, its two timers and the tests. A test sets datenÄndern and
    ''' dialogPrüfen before calling ImCockpit. ImCockpit sets sim, and the timer collects dialoge.
    ''' Every test starts with fresh values because each gets its own instance.
    ''' </summary>
    Private sim As SimSimulation
    Private dialoge As New List(Of String)
    Private dialogPrüfen As Action(Of Form)
    Private datenÄndern As Action(Of OleDb.OleDbConnection)
    ''' <summary>
    ''' When False, steps made while the race is running wait until the race has stopped itself
    ''' rather than for the next tick.
    ''' </summary>
    Private imLauf As Boolean = True

    ''' <summary>
    ''' Finds the control by name anywhere inside the form. It throws if the control is missing or
    ''' has a different type.
    ''' </summary>
    Private Shared Function K(Of T As Control)(frm As Form, name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Ein Mausklick oder das Verlassen eines Felds, wie das Fenster sie weitergibt.</summary>
    Private Shared Sub Ereignis(ctl As Control, name As String, e As EventArgs)
        ' The On... methods are protected, so reflection calls them to raise the event as the
        ' window would. An unknown name makes GetMethod return Nothing, and the call then fails.
        ctl.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {e})
    End Sub

    Private Shared Sub Klick(ctl As Control, x As Integer, y As Integer)
        ' Only the mouse-down is sent, at client coordinates of ctl. No mouse-up follows.
        Ereignis(ctl, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    Private Shared Sub ZeileKlicken(grid As DataGrid, stNr As String)
        ' Clicks the first row whose column 0 text starts with stNr, for example "013" or the team
        ' abbreviation "BBB".
        ZeileKlicken(grid, CType(grid.DataSource, DataTable).Rows.Cast(Of DataRow).ToList().FindIndex(Function(r) CStr(r(0)).StartsWith(stNr)))
    End Sub

    Private Shared Sub ZeileKlicken(grid As DataGrid, zeile As Integer)
        ' Clicks 2 px inside the top-left corner of the row's first cell, so the hit lands in the
        ' row and not on its border.
        Dim feld = grid.GetCellBounds(zeile, 0)
        Klick(grid, feld.X + 2, feld.Y + 2)
    End Sub

    ''' <summary>Der Rechen-Thread des Fahrt-Controllers läuft noch (auch nach Pause bis zum Ende seines Takts).</summary>
    Private Shared Function RechnetNoch(cp As Form) As Boolean
        ' Reads the private fields mController and mThread. If either is renamed, GetField returns
        ' Nothing and this throws.
        Dim privat = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim controller = GetType(CpRahmen).GetField("mController", privat).GetValue(cp)
        Dim thread = CType(controller.GetType().GetField("mThread", privat).GetValue(controller), Thread)
        Return thread IsNot Nothing AndAlso thread.IsAlive
    End Function

    ''' <summary>
    ''' Bereitet Tag 1 wie der Start vor, bestätigt die Tagesform, startet im Cockpit und hält an. Jeder
    ''' Schritt läuft, sobald das Rennen steht, oder im Lauf nach einem Takt (imLauf). Meldungen und
    ''' Dialoge werden von einem zweiten Zeitgeber gesammelt und geschlossen.
    ''' </summary>
    Private Function ImCockpit(ParamArray schritte As Action(Of CpRahmen)()) As List(Of String)
        ' Trikotbilder des ersten Testteams, wie sie die Helikoptersicht je Kurzform lädt; dem zweiten fehlen sie.
        For Each datei In {"AAAob", "AAAobG"}
            IO.File.Copy("Controls/trkGelb" & datei.Substring(3) & ".JPG", "Controls/trk" & datei & ".JPG", True)
            IO.File.Delete("Controls/trkBBB" & datei.Substring(3) & ".JPG")
        Next
        Dim conn = TestDb.Neu()
        SimDaten.Anlegen(conn)
        ' Runs before the simulation is created, so the changed rows take effect in this run.
        If datenÄndern IsNot Nothing Then datenÄndern(conn)
        Dim simId = FenvaLin.Client.SimStart.Anlegen(conn, SimDaten.Jahr, SimDaten.Jahr, "Testlauf", 1)
        Dim ini = FenvaLin.Client.SimStart.TagVorbereiten(conn, simId)
        sim = ini.smSim
        Dim meldungen As New List(Of String)
        Dim fehler As Exception = Nothing
        Dim n As Integer
        Dim zeit As TimeSpan
        Dim uhr As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler uhr.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If TypeOf f Is SimModJFDialog Then
                        ' Setting DialogResult closes the form dialog, which accepts the form it
                        ' proposed.
                        f.DialogResult = DialogResult.OK
                    ElseIf TypeOf f Is CpRahmen Then
                        ' The first time the cockpit is found, the race is started and paused at
                        ' once. After that the Start button stays disabled, and the next branch
                        ' decides when a step runs.
                        If K(Of Button)(f, "BtnStart").Enabled Then
                            K(Of Button)(f, "BtnStart").PerformClick()
                            K(Of Button)(f, "BtnPause").PerformClick()
                        ElseIf If(K(Of Button)(f, "BtnPause").Enabled, imLauf And sim.SimZeit <> zeit, Not RechnetNoch(f)) Then
                            zeit = sim.SimZeit
                            ' After the last step, or after a step has failed, Cancel closes the
                            ' cockpit and ends the run.
                            If n < schritte.Length And fehler Is Nothing Then
                                Try
                                    schritte(n)(CType(f, CpRahmen))
                                Catch ex As Exception
                                    ' An exception thrown in a timer handler would escape into the
                                    ' message loop instead of the test. It is kept and rethrown
                                    ' after Init returns. n still advances, so the message gives
                                    ' the 1-based step number: a failure in the first step reports
                                    ' "Schritt 1".
                                    fehler = ex
                                End Try
                                n += 1
                            Else
                                f.DialogResult = DialogResult.Cancel
                            End If
                        End If
                    End If
                Next
            End Sub
        Dim uhr2 As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler uhr2.Tick,
            Sub()
                ' Every 50 ms, closes each visible form other than the cockpit, the form dialog
                ' and Zeitstrahl. Message box text is read from Mono's private field. For other
                ' forms the title is recorded and dialogPrüfen inspects the form before it is
                ' closed.
                For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible And Not TypeOf x Is CpRahmen And Not TypeOf x Is SimModJFDialog And Not TypeOf x Is Zeitstrahl).ToList()
                    If f.GetType().Name = "MessageBoxForm" Then
                        meldungen.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                    Else
                        dialoge.Add(f.Text)
                        If dialogPrüfen IsNot Nothing Then dialogPrüfen(f)
                    End If
                    f.Close()
                Next
            End Sub
        uhr2.Start()
        ' Both timers start before Init because the code after Init expects the run to be over
        ' when it returns, with the cockpit already closed.
        uhr.Start()
        CType(ini.ctrlStartHdl, FenvaLin.Server.SimSteuerung.StartHandler).Init(ini.smSim.SimEtpId)
        uhr.Stop()
        uhr2.Stop()
        If fehler IsNot Nothing Then Throw New Exception("Schritt " & n, fehler)
        ' Every step must have run. A cockpit that closed early fails here.
        Assert.Equal(schritte.Length, n)
        ' These confirmations of ending the stage are expected in every run, so only other
        ' messages reach the tests' Assert.Empty.
        meldungen.RemoveAll(Function(m) m.StartsWith("Willst Du die Etappe wirklich") Or m.StartsWith("Die Etappe ist beendet"))
        Return meldungen
    End Function

    ''' <summary>Fahrer nach Team und Gruppe filtern; einen Fahrer aus der Liste und aus der Helikoptersicht wählen.</summary>
    <Fact>
    Public Sub FahrerFilternUndWählen()
        Dim spalte = Function(cp As CpRahmen, name As String) CType(K(Of DataGrid)(cp, "Fahrer").DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(name))).ToArray()
        Dim meldungen = ImCockpit(
            Sub(cp)
                ZeileKlicken(K(Of DataGrid)(cp, "Teams"), "BBB")
                ' Filtering on team BBB leaves only its nine riders.
                Assert.Equal(Enumerable.Repeat("BBB", 9), spalte(cp, "TmAbk"))
                ZeileKlicken(K(Of DataGrid)(cp, "Gruppen"), "1")
                ' Choosing group 1 lists 18 riders, twice the nine of one team.
                Assert.Equal(18, spalte(cp, "SNr").Length)
                ZeileKlicken(K(Of DataGrid)(cp, "Fahrer"), 2)
                ' The group box shows the start number without leading zeros and with two spaces,
                ' so "015" gives "15  Test Fahrer".
                Assert.StartsWith(CInt(spalte(cp, "SNr")(2).Substring(0, 3)) & "  Test Fahrer", K(Of GroupBox)(cp, "gpTT").Text)
                K(Of Button)(cp, "BtnHeli").PerformClick()
                ' One step moves the race so that the helicopter view has placed its rider
                ' pictures before the next step.
                K(Of Button)(cp, "BtnSchritt").PerformClick()
            End Sub,
            Sub(cp)
                Dim tipp = CType(cp.GetType().GetField("toolTipp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(cp), ToolTip)
                Dim bahn = K(Of Panel)(cp, "FahrbahnAkt")
                ' The tooltip identifies the picture of rider 015. The click goes to the panel at
                ' the picture's top-left position, so the panel's own hit test has to map it to
                ' the rider.
                Dim fahrer15 = bahn.Controls.OfType(Of PictureBox).First(Function(p) p.Visible And tipp.GetToolTip(p).StartsWith("015"))
                Klick(bahn, fahrer15.Left, fahrer15.Top)
                Assert.Equal("15  Test Fahrer15", K(Of GroupBox)(cp, "gpTT").Text)
            End Sub)
        Assert.Empty(meldungen)
    End Sub

    ''' <summary>
    ''' Im Lauf: Fahrer des eigenen Teams wählen, einfrieren, Aufgabe Zugarbeit, Verpflegung, Empfänger,
    ''' Fahrer zum Markieren; nach einem weiteren Takt Aktivieren.
    ''' </summary>
    <Fact>
    Public Sub AufträgeAnEinTeammitgliedAktivieren()
        Dim meldungen = ImCockpit(
            Sub(cp)
                ' Resumes the race. Since imLauf is True, the second step runs after the next
                ' tick.
                K(Of Button)(cp, "BtnWeiter").PerformClick()
                ZeileKlicken(K(Of DataGrid)(cp, "Teams"), "AAA")
                ZeileKlicken(K(Of DataGrid)(cp, "Fahrer"), "013")
                K(Of Button)(cp, "BtnFreeze").PerformClick()
                K(Of CheckBox)(cp, "AufgZug").Checked = True
                K(Of CheckBox)(cp, "VVBedarf").Checked = True
                K(Of TextBox)(cp, "VVEmpf1").Text = "12"
                ' Raises the leave handler as moving focus out of the field would, so the
                ' recipient 12 is taken over.
                Ereignis(K(Of TextBox)(cp, "VVEmpf1"), "OnLeave", EventArgs.Empty)
                K(Of TextBox)(cp, "VfFahrer1").Text = "21"
            End Sub,
            Sub(cp)
                K(Of Button)(cp, "BtnAkt").PerformClick()
                Dim tt = CType(sim.TTObjKeyStNr(13), SimTT)
                Dim stand = CType(sim.StandObjKeyStNr(13), SimStand)
                Assert.True(tt.AufgZug And tt.VVBedarf)
                ' Rider 13 is expected with recipient 12 and rider 21 to mark, and rider 12 is
                ' expected to record 13 as the one who brings his supply.
                Assert.Equal({12, 21, 13}, {tt.VVEmpf(0), tt.VfFahrer(0), CType(sim.TTObjKeyStNr(12), SimTT).VVBring})
                Assert.True(stand.ZielPosMan)
                Assert.Equal(1, stand.ZielPos)
                Assert.True(K(Of Button)(cp, "BtnFreeze").Enabled)
                K(Of Button)(cp, "BtnPause").PerformClick()
            End Sub)
        Assert.Empty(meldungen)
    End Sub

    ''' <summary>Helikoptersicht groß, Profil der Etappe und des Abschnitts, Streckenbild mit Maßstab, Etappenkarte.</summary>
    <Fact>
    Public Sub AnsichtenDerEtappe()
        Dim meldungen = ImCockpit(
            Sub(cp)
                K(Of Button)(cp, "BtnHeli").PerformClick()
                K(Of Button)(cp, "BtnHeliSpurGroß").PerformClick()
                K(Of Button)(cp, "BtnHeliStr").PerformClick()
                K(Of Button)(cp, "BtnSchritt").PerformClick()
            End Sub,
            Sub(cp)
                Dim groß = K(Of Panel)(cp, "FahrbahnAkt").Controls.OfType(Of PictureBox).Where(Function(p) p.Visible And p.Width = 20)
                ' 18 pictures 20 px wide are expected in the large lane.
                Assert.Equal(18, groß.Count())
                ' Die Straße ist überall gleich breit: in der großen Spur kein Engpass.
                Assert.False(K(Of PictureBox)(cp, "Engpass").Visible)
                K(Of Button)(cp, "BtnProfEtp").PerformClick()
                Assert.EndsWith("Etappe", K(Of GroupBox)(cp, "gpProfil").Text)
                K(Of Button)(cp, "BtnProfEtAb").PerformClick()
                Assert.EndsWith("Etappen-Abschnitt", K(Of GroupBox)(cp, "gpProfil").Text)
                Assert.True(K(Of GroupBox)(cp, "gpHeliStr").Height > 32)
                K(Of Button)(cp, "BtnMaßstabMinus").PerformClick()
                K(Of Button)(cp, "BtnMaßstabMinus").PerformClick()
                ' Two clicks reach the smallest scale, after which the button is expected to be
                ' disabled.
                Assert.False(K(Of Button)(cp, "BtnMaßstabMinus").Enabled)
                ' The map form is closed by the second timer and is the only dialog expected in
                ' dialoge.
                K(Of Button)(cp, "BtnKarte").PerformClick()
            End Sub)
        Assert.Empty(meldungen)
        Assert.Equal({"Anzeige Etappe"}, dialoge)
    End Sub

    ''' <summary>
    ''' Im Ziel alle Zwischenzeiten und Sprintpunkte; nach Sichern der Gesamtstand nach Zeit und der
    ''' Teams und die gesicherten Tage. Die Bergwertung (Kategorie 4, ein Platz) und der zum Ausreißen
    ''' geschickte Fahrer stehen vorn in ihren Rastern, die jede Zeile ihrer Tabelle zeigen.
    ''' </summary>
    <Fact>
    Public Sub ErgebnisseImZielUndNachDemSichern()
        Dim zeilen As New List(Of String), einzeln As New List(Of String), angriff As Boolean
        datenÄndern = Sub(c)
                          ' Both changes are made through datenÄndern so that they are in the
                          ' database before the simulation is created.
                          SimDaten.Sql(c, "UPDATE EtAbschnitt SET EAPBKategorie = 'bk4' WHERE EtAbId = 101")
                          ' Zeitlimit 100 %: kein Fahrer scheidet nach dem Ausreißen im Ziel aus
                          SimDaten.Sql(c, "UPDATE Typ SET Wert = 100 WHERE Objekt = 'lmt'")
                      End Sub
        dialogPrüfen = Sub(f)
                           For Each g In f.Controls.OfType(Of DataGrid).Where(Function(x) x.DataSource IsNot Nothing)
                               Dim tab = CType(g.DataSource, DataTable)
                               ' Each filled grid adds "row count" plus its first row joined with
                               ' "|". Each list box adds its items joined with "|".
                               If tab.Rows.Count > 0 Then zeilen.Add(tab.Rows.Count & " " & String.Join("|", tab.Rows(0).ItemArray))
                           Next
                           For Each l In f.Controls.OfType(Of ListBox)
                               zeilen.Add(String.Join("|", l.Items.Cast(Of String)))
                           Next
                       End Sub
        Dim meldungen = ImCockpit(
            Sub(cp)
                ' From here on, the second step waits until the race has stopped by itself, which
                ' this test treats as the finish.
                imLauf = False
                ZeileKlicken(K(Of DataGrid)(cp, "Teams"), "AAA")
                ZeileKlicken(K(Of DataGrid)(cp, "Fahrer"), "013")
                K(Of Button)(cp, "BtnFreeze").PerformClick()
                K(Of CheckBox)(cp, "AufgAusr").Checked = True
                K(Of Button)(cp, "BtnAkt").PerformClick()
                K(Of CheckBox)(cp, "SimGsAuto").Checked = False
                sim.TaktSimGeschw = TimeSpan.Zero
                K(Of Button)(cp, "BtnWeiter").PerformClick()
            End Sub,
            Sub(cp)
                ' Read before saving because the expected rows at the end depend on whether 013
                ' attacked.
                angriff = sim.StandObjKeyStNr(13).PunkteAggr > 0
                K(Of Button)(cp, "BtnZZall").PerformClick()
                K(Of Button)(cp, "BtnSprAll").PerformClick()
                K(Of Button)(cp, "BtnSave").PerformClick()
                For Each g In {"TTBrg", "GesStBrg", "TTaggrFhr", "GesAggrFhr"}.Select(Function(n) K(Of DataGrid)(cp, n))
                    Dim tab = CType(g.DataSource, DataTable)
                    ' The difference VisibleRowCount minus Rows.Count is expected to be 0, meaning
                    ' the grid shows every row of its table. It is followed by the first row's
                    ' start number, for example "0 013 Test Fahrer13".
                    einzeln.Add(g.VisibleRowCount - tab.Rows.Count & " " & CStr(If(tab.Rows.Count > 0, tab.Rows(0)("StNr"), "")))
                Next
                For Each knopf In {"BtnGesDlg", "BtnGesTmDlg", "BtnEtpDlg"}
                    ' These three buttons are pressed through their mouse-down event at (2, 2)
                    ' rather than through PerformClick.
                    Klick(K(Of Button)(cp, knopf), 2, 2)
                Next
                K(Of Button)(cp, "BtnEnde").PerformClick()
            End Sub)
        Assert.Empty(meldungen)
        Assert.Equal({"Zwischenzeiten", "Sprint-Punkte (mit Zeitgutschriften)", "Gesamtstand vor Etappe / nach Etappenabschluss (mit Zeitgutschriften)",
                      "Teamwertung vor Etappe / nach Etappenabschluss", "Auswahl Etappe für Anzeige Ergebnis"}, dialoge)
        ' Zwischenzeit bei km 2, Ziel; Gesamtstand mit dem Sieger und seiner Zielzeit; zwei Teams; Tag 1
        Dim sieger = CType(sim.GesStObjIdxZt(0), SimTT)
        Dim zielZeit = CType(CType(sim.EtAbZZObjIdxKm(1), SimEtAbZZ).EtAbZZIdxZt(0), SimZwischenZeit).GefZeit
        Assert.Equal(5, zeilen.Count)
        Assert.StartsWith("18 1|", zeilen(0))
        ' The expected line is 18 rows, place 1, the padded start number with the name, and the
        ' winner's finish time as two spaces plus mm:ss, taken from the finish's first
        ' intermediate time.
        Assert.Equal("18 1|" & sim.smFunk.FührNull(3, sieger.StartNr) & " Test Fahrer" & sieger.StartNr & "|  " & zielZeit.ToString("mm\:ss"), zeilen(1))
        Assert.StartsWith("18 1|" & sim.smFunk.FührNull(3, sieger.StartNr) & " Test Fahrer" & sieger.StartNr & "|0:" & zielZeit.ToString("mm\:ss") & "|", zeilen(2))
        Assert.StartsWith("2 1|", zeilen(3))
        Assert.Equal("1. Etappe", zeilen(4))
        Dim berg = CType(CType(sim.EtAbBWObjIdxKm(0), SimEtAbBW).EtAbBWObjIdxPl(0), SimTT).StartNr
        Dim bergZeile = "0 " & sim.smFunk.FührNull(3, berg) & " Test Fahrer" & berg
        ' 013 greift mit dem Auftrag meist an; ohne Angriff (Zufall der Simulation) bleiben beide Listen leer.
        Dim aggr = If(angriff, "0 013 Test Fahrer13", "0 ")
        ' Mountain grids: the rider in place 1 of the first mountain, for both the stage and
        ' overall grids. Attack grids: 013 or empty, as recorded in angriff.
        Assert.Equal({bergZeile, bergZeile, aggr, aggr}, einzeln.ToArray())
    End Sub

    ''' <summary>Die Gruppenliste zeigt auch nach vielen Takten ihren Kopf und ihre Zeilen.</summary>
    <Fact>
    Public Sub GruppenlisteBleibtImRennenSichtbar()
        Dim bild As Drawing.Bitmap = Nothing
        Dim meldungen = ImCockpit(
            Sub(cp)
                K(Of CheckBox)(cp, "SimGsAuto").Checked = False
                sim.TaktSimGeschw = TimeSpan.Zero
                ' Each step waits until the calculation thread has finished. DoEvents keeps the UI
                ' responsive meanwhile so the grid is redrawn between steps.
                For i = 1 To 60
                    K(Of Button)(cp, "BtnSchritt").PerformClick()
                    Do While RechnetNoch(cp)
                        Application.DoEvents()
                    Loop
                Next
                Dim gruppen = K(Of DataGrid)(cp, "Gruppen")
                bild = New Drawing.Bitmap(gruppen.Width, gruppen.Height)
                gruppen.DrawToBitmap(bild, New Drawing.Rectangle(0, 0, bild.Width, bild.Height))
            End Sub)
        Assert.Empty(meldungen)
        ' Passes if any pixel of row y = 24 in the left half differs from the grid's centre pixel.
        ' A grid drawn in a single colour fails.
        Assert.Contains(Enumerable.Range(0, bild.Width \ 2), Function(x) bild.GetPixel(x, 24) <> bild.GetPixel(bild.Width \ 2, bild.Height \ 2))
    End Sub

End Class
