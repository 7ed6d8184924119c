Imports System.Globalization
Imports System.Threading
Imports FenvaLin.Server.DB_Daten
Imports Xunit

''' <summary>
''' Die Datenklassen (FenvaLin.Server.DB_Daten) auf einer frischen Datenbank aus dem Schema-Skript, so wie die Jobs sie aufrufen.
''' </summary>
Public Class DatenbankTests

    Private ReadOnly conn As OleDb.OleDbConnection

    Public Sub New()
        ' Culture is switched to de-DE before any data access, so the date string compared in the
        ' simulation test is formatted the German way.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        ' The other tests call BeginTransaction on this connection straight away, which needs it
        ' open; only the first test closes it on purpose.
        conn = TestDb.Neu()
    End Sub

    ''' <summary>Das mitgelieferte Vorlage-Team: TeamDialog legt Teams nur als Kopie eines vorhandenen an.</summary>
    Private Function VorlageTeam() As Team
        Dim tm As New Team
        ' The test needs team id 1 in the seeded data; the assertion stops any caller early if it
        ' is missing.
        Assert.True(tm.SelAllByTmId(conn, 1))
        tm.Abschließen()
        ' Only the year changes, so insAll in the callers writes a copy of team 1 for 2030 unless
        ' they override further fields first.
        tm.TourJahr = 2030
        Return tm
    End Function

    <Fact>
    Public Sub Stammdaten_werden_gelesen_auch_nach_Close_und_ohne_Gross_Kleinschreibung()
        Dim typ As New Typ
        ' Formulare schließen die gemeinsame Verbindung, das Cockpit liest weiter.
        conn.Close()
        ' The lookup is expected to succeed on the closed connection and with keys whose letter
        ' case may differ from the stored rows.
        Assert.True(typ.selBWbyOKA(conn, Nothing, "KRT", "Mip", "lgw"))
        Assert.Equal(350000.0F, typ.Wert)
        typ.Abschließen(False)
        Dim grad As New List(Of Single)
        ' Select methods only open the result; fields are filled by each ReadNext call, so reading
        ' must come before any field is checked.
        typ.selABWbyOK(conn, "klm", "wir")
        While typ.ReadNextABW : grad.Add(typ.Wert) : End While
        Assert.Equal(16, grad.Count)
        ' Comparing with a sorted copy checks ascending order without hard-coding the sixteen
        ' values.
        Assert.Equal(grad.OrderBy(Function(g) g), grad)
        Assert.True(typ.selBWbyOKA(conn, Nothing, "ver", "fhr", "1"))
        ' Description holds text, so the value is compared as the string "9".
        Assert.Equal("9", typ.Beschreibung)
        typ.Abschließen(False)

        Dim spr As New PunkteSprint
        ' Only the first row of the points table is checked.
        spr.SelPPZByVNrKatSrtPkt(conn, 1, "zee")
        Assert.True(spr.ReadNextPPZ)
        Assert.Equal(1, spr.Platz) : Assert.Equal(35, spr.Punkte) : Assert.Equal(20, spr.ZeitGut)
        spr.Abschließen(False)
        Dim brg As New PunkteBerg
        brg.SelPPByVNrKatSrtPkt(conn, 1, "bkh")
        ' VB names ignore case, so readNextPPZ binds the same way as the ReadNext spellings
        ' elsewhere.
        Assert.True(brg.readNextPPZ)
        Assert.Equal(20, brg.Punkte)
        brg.Abschließen(False)
        Dim prm As New Prämie
        ' The select is expected to return False while the next read still yields a row, so
        ' callers here go by the read result, not the select's return value.
        Assert.False(prm.SelPräByVNrKatSrtPkt(conn, Nothing, 1, "TmTeilnahm"))
        Assert.True(prm.readNextPräm)
        Assert.Equal(50000, prm.Betrag)
        prm.Abschließen(False)
    End Sub

    <Fact>
    Public Sub Tour_anlegen_freigeben_und_lesen()
        Dim tour As New Tour
        tour.TourJahr = 2030 : tour.AutorBenId = 1 : tour.StartDatum = New Date(2030, 7, 1)
        tour.Beschreibung = "Testtour" : tour.Wind = 3 : tour.WindRichtung = 90 : tour.Temperatur = 22
        tour.VersionBW = 1 : tour.VersionSW = 1 : tour.VersionPräm = 1 : tour.VersionAF = 1
        ' Insert and status change share one transaction, so both become visible together at
        ' Commit.
        Dim trans = conn.BeginTransaction
        Assert.True(tour.insTour(conn, trans))
        ' updStatus is keyed by the year passed in, not by the object's own TourJahr.
        Assert.True(tour.updStatus(conn, trans, 2030, "frg"))
        trans.Commit()

        ' A fresh object makes sure the values checked below come from the database and not from
        ' the fields set above.
        tour = New Tour
        tour.selAllByJahr(conn, 2030)
        Assert.True(tour.ReadNextAll)
        Assert.Equal(New Date(2030, 7, 1), tour.StartDatum)
        Assert.Equal("frg", tour.Status)
        ' KarteAbstandLgGr0 was never set; the row is expected to hold 0.
        Assert.Equal(0L, tour.KarteAbstandLgGr0)
        Assert.Equal(1L, tour.AutorBenId)
        tour.Abschließen(False)
        ' The list is read with ReadNextJahr; the tour set to frg above is expected among the
        ' results.
        tour.selAllFrei(conn)
        Assert.True(tour.ReadNextJahr)
        Assert.Equal(2030, tour.TourJahr)
        tour.Abschließen(False)
        ' SelWetterByJahr returns the row directly, with no separate read step.
        Assert.True(tour.SelWetterByJahr(conn, 2030))
        Assert.Equal(3, tour.Wind)
        tour.Abschließen(False)
    End Sub

    <Fact>
    Public Sub Etappe_anlegen_wiederfinden_und_Fahrzeit_eintragen()
        Dim etp As New Etappe
        etp.StartOrtId = 1 : etp.ZielOrtId = 2 : etp.Typ = "efl" : etp.Coeff = "1" : etp.PlanLg = 180000
        ' A negative distance is accepted for KarteAbstandBrGr50.
        etp.Beschreibung = "Paris - Lyon" : etp.KarteAbstandBrGr50 = -200000 : etp.Fahrzeit = New TimeSpan(4, 30, 0)
        Dim trans = conn.BeginTransaction
        Assert.True(etp.InsEtappe(conn, trans))
        ' EtpNeuDialog findet die neue Etappe über Start, Ziel, Status ent und Länge 0 wieder.
        etp = New Etappe
        ' The transaction is passed because OleDb refuses commands without it while the connection
        ' has a pending transaction; it also lets the query see the uncommitted insert.
        Assert.True(etp.SelIdBySOZO(conn, trans, 1, 2))
        Assert.True(etp.ReadNextEtpSOZO)
        Assert.Equal("ent", etp.Status)
        ' IstLg starts at 0 even though PlanLg was given as 180000.
        Assert.Equal(0, etp.IstLg)
        ' The id is kept because the object is reused for the update and the later read.
        Dim id = etp.EtappeId
        etp.Abschließen()
        Assert.True(etp.updIstLg(conn, trans, id, 181000, 245))
        trans.Commit()

        Assert.True(etp.SelAllEtpById(conn, Nothing, id))
        ' The 245 passed to updIstLg comes back as 4 h 5 min (4·60 + 5 = 245 minutes), replacing
        ' the 4:30 given at insert.
        Assert.Equal(New TimeSpan(4, 5, 0), etp.Fahrzeit)
        Assert.Equal("vll", etp.Status)
        Assert.Equal("1", etp.Coeff)
        etp.Abschließen()
        Dim typen As New List(Of String)
        etp = New Etappe
        Assert.True(etp.SelAllSortNordSüd(conn))
        While etp.ReadNextEtpAll : typen.Add(etp.Typ) : End While
        ' The inserted efl stage sits between the other two rows, so the order comes from the
        ' sort, not from insertion.
        Assert.Equal({"ruh", "efl", "tra"}, typen.ToArray)
    End Sub

    <Fact>
    Public Sub Etappenfolge_mit_Startzeiten_und_Loeschen()
        Dim fo As New EtpFolge
        Dim trans = conn.BeginTransaction
        For tag As Integer = 1 To 3
            ' Worked through: day 1 gets etappe 11 and number 1, day 2 etappe 1 and number -1, day
            ' 3 etappe 13 and number 3.
            fo.TourJahr = 2030 : fo.EtappeId = If(tag = 2, 1, 10 + tag) : fo.LfdTag = CByte(tag)
            fo.EtappeNr = CShort(If(tag = 2, -1, tag)) : fo.StartZeit = New TimeSpan(12, 0, 0)
            Assert.True(fo.InsEtpFo(conn, trans))
        Next
        fo.StartZeit = New TimeSpan(13, 45, 0)
        ' The new start time is taken from fo.StartZeit and applied only to etappe 13 of 2030.
        Assert.True(fo.UpdStartZt(conn, trans, 13, 2030))
        ' Der Ruhetag an Tag 2 fällt weg: Tag 3 rückt vor, die Etappennummer bleibt.
        Assert.True(fo.DelByJahrEtpId(conn, trans, 1, 2030, True, 2))
        trans.Commit()

        ' Day 2 now returns the former day 3, with the start time changed above.
        Assert.True(fo.SelEtpIdTagByJahrLTag(conn, 2030, 2))
        Assert.Equal(13L, fo.EtappeId)
        Assert.Equal(3S, fo.EtappeNr)
        Assert.Equal(New TimeSpan(13, 45, 0), fo.StartZeit)
        fo.Abschließen(False)
        ' Etappe 11 on day 1 is untouched by the delete.
        Assert.True(fo.SelTagJahrByEtpId(conn, Nothing, 11))
        Assert.Equal(2030, fo.TourJahr)
        fo.Abschließen(False)
    End Sub

    <Fact>
    Public Sub Etappenabschnitt_anlegen_und_modellieren()
        Dim ea As New EtpAbschnitt
        ea.EtappeId = 5 : ea.EtAbFolgeNr = 1 : ea.StartOrtId = 1 : ea.ZielOrtId = 2 : ea.PlanLg = 50000
        ea.PlanUmgebung = "sta"
        Dim trans = conn.BeginTransaction
        Assert.True(ea.InsEtAbDiv(conn, trans))
        ' The generated EtAbId is learned by reading the row back through its etappe and sequence
        ' number.
        Assert.True(ea.SelAllByEtpIDFoNr(conn, trans, 5, 1))
        Dim id = ea.EtAbId
        ea.Abschließen(False)
        ea.EAmitKuppe = True : ea.PSKategorie = "zee" : ea.PlanBelag = 2
        Assert.True(ea.UpdEAsel(conn, trans, id))
        Assert.True(ea.UpdRefId(conn, trans, id, 7))
        ea.IstLg = 51234 : ea.KmStand = 51234 : ea.Richtung = 135 : ea.Fahrzeit = 75 : ea.Status = "mod"
        Assert.True(ea.UpdEAmod(conn, trans, id))
        trans.Commit()

        ' The assertions below check that the three separate updates each kept the columns written
        ' by the others: Kuppe from UpdEAsel, RefId from UpdRefId, Fahrzeit from UpdEAmod.
        ea.SelAllByEtpIdModSortKm(conn, Nothing, 5)
        Assert.True(ea.ReadNextAll)
        Assert.True(ea.EAmitKuppe)
        ' EAmitSenke was never set and reads back False.
        Assert.False(ea.EAmitSenke)
        Assert.Equal("zee", ea.PSKategorie)
        Assert.Equal(7L, ea.EtAbRefId)
        Assert.Equal(75, ea.Fahrzeit)
        Assert.Equal(135, ea.Richtung)
        ea.Abschließen(False)
    End Sub

    <Fact>
    Public Sub Orte_und_Strassendaten()
        Dim ort As New Ort
        ort.Name = "Dijon" : ort.KoorLg_Grad = 5 : ort.KoorLg_Min = 2 : ort.AbstandLgGr0 = 390000
        ort.KoorBr_Grad = 47 : ort.KoorBr_Min = 19 : ort.AbstandBrGr50 = -298000 : ort.Höhe = 245
        ort.Ausdehnung = 3 : ort.Beschreibung = "Senf"
        Dim trans = conn.BeginTransaction
        Assert.True(ort.insAll(conn, trans))
        trans.Commit()
        ' The id of the first match for the lower-case "di" is taken; the test relies on Dijon
        ' being that first row.
        ort.SelNeBeByNameSortName(conn, "di")
        Assert.True(ort.readNextNaBe)
        Dim id = ort.OrtId
        ort.Abschließen(False)
        ' Loading all fields first means updFhrAll below has the full row in the object, with only
        ' Höhe changed.
        Assert.True(ort.SelAllById(conn, Nothing, id))
        ort.Höhe = 250
        ort.Abschließen(False)
        trans = conn.BeginTransaction
        Assert.True(ort.updFhrAll(conn, trans))
        trans.Commit()
        Assert.True(ort.SelNamHöhById(conn, Nothing, id))
        Assert.Equal(250, ort.Höhe)
        ort.Abschließen(False)

        Dim pu As New StrPunkt
        pu.AbstandLgGr0 = 390100 : pu.AbstandBrGr50 = -298100 : pu.Höhe = 260
        trans = conn.BeginTransaction
        Assert.True(pu.insStrPu(conn, trans))
        Dim sa As New StrAbschnitt
        ' Start and end point are the same point here; only the link to the section is tested.
        sa.EtAbId = 9 : sa.StartPuId = pu.StrPunktId : sa.ZielPuId = pu.StrPunktId : sa.IstLg = 700
        sa.Umgebung = "ort"
        Assert.True(sa.insStrAb(conn, trans))
        sa.selByEtAbId(conn, trans, 9)
        Assert.True(sa.ReadNextAll)
        Assert.Equal(700, sa.IstLg)
        sa.Abschließen(False)
        Dim um As New UmrissPkt
        um.FolgeNr = 1.1F : um.AbstandLgGr0 = 1 : um.AbstandBrGr50 = 2 : um.Farbe = "blau"
        Assert.True(um.insUmrPkte(conn, trans))
        trans.Commit()
        ' The Single literal 1.1F is looked up with the same literal, so the comparison needs no
        ' rounding.
        Assert.True(um.SelAllByFolge(conn, 1.1F))
        Assert.Equal("blau", um.Farbe)
        um.Abschließen(False)
    End Sub

    <Fact>
    Public Sub Team_Fahrer_und_Teilnehmer_eintragen()
        Dim tm = VorlageTeam()
        tm.TeamName = "Testteam" : tm.TeamAbk = "TST" : tm.TStartNr = 11 : tm.Trikot(1) = "gel"
        Dim trans = conn.BeginTransaction
        Assert.True(tm.insAll(conn, trans))
        ' The team's id is read directly after the select, within the open transaction.
        tm.SelTmIdByJahrStNr(conn, trans, 2030, 11)
        Dim tmId = tm.TeamId
        Dim fhr As New Fahrer
        fhr.FhrName = "Muster" : fhr.Vorname = "Max" : fhr.Nation = "GER" : fhr.GebDatumTT = 1
        fhr.GebDatumMM = 2 : fhr.GebDatumJJ = 2000 : fhr.Groesse = 180 : fhr.Gewicht = 70 : fhr.Sprinter = True
        Assert.True(fhr.insAll(conn, trans))
        trans.Commit()

        Assert.True(tm.SelAllByTmId(conn, tmId))
        ' Status and team place come back as neu and 0 for the copy, whatever the template row
        ' holds.
        Assert.Equal("neu", tm.Status)
        Assert.Equal(0, tm.PlatzTeam)
        Assert.Equal("gel", tm.Trikot(1))
        tm.Abschließen()
        ' The upper-case "MUS" is expected to find "Muster".
        fhr.SelAllByNameSortName(conn, "MUS")
        Assert.True(fhr.readNextAll)
        Assert.True(fhr.Sprinter)
        Assert.False(fhr.Sperre)
        Dim fhrId = fhr.FahrerId
        fhr.Abschließen()

        Dim tt As New TourTeilnehmer
        tt.TeamId = tmId : tt.FahrerId = fhrId : tt.TourJahr = 2030 : tt.StartNr = 11 : tt.FormJahr = 97.5
        trans = conn.BeginTransaction
        Assert.True(tt.insAll(conn, trans))
        tt.FormJahr = 101.25
        ' The update is keyed by the object's FahrerId and TourJahr; 101.25 is an exact binary
        ' fraction, so the Single comparison below needs no tolerance.
        Assert.True(tt.updLstgByFhrIdTj(conn, trans))
        Dim hist As New FahrerHist
        hist.FahrerId = fhrId : hist.TourJahr = 2030 : hist.PlatzGesamt = 5
        Assert.True(hist.insAll(conn, trans))
        hist.TageGelb = 2
        ' Only TageGelb changes; the key comes from the object's FahrerId and TourJahr.
        Assert.True(hist.updFhrAll(conn, trans))
        trans.Commit()
        Assert.True(tt.SelAllByFhrIdJahr(conn, Nothing, fhrId, 2030))
        Assert.Equal(11S, tt.StartNr)
        Assert.Equal(101.25F, tt.FormJahr)
        Assert.False(tt.RoWT)
        tt.Abschließen(False)
        Assert.True(hist.SelAllByFaIdJahr(conn, Nothing, fhrId, 2030))
        Assert.Equal(2S, hist.TageGelb)
        hist.Abschließen(False)
    End Sub

    <Fact>
    Public Sub Simulation_mit_Teams_Spielern_und_Wetter()
        Dim trans = conn.BeginTransaction
        ' The template team is written for 2030 before insSimNeu creates the simulation's team
        ' rows for that year.
        Assert.True(VorlageTeam().insAll(conn, trans))
        Dim sim As New Simulation
        sim.Name = "Lauf" : sim.TourJahr = 2030 : sim.TeamJahr = 2030 : sim.LeiterId = 1
        sim.VersionSW = 1 : sim.VersionBW = 1 : sim.VersionPrm = 1 : sim.VersionAnzFhr = 1
        Assert.True(sim.insSim(conn, trans))
        Dim simTm As New SimTeam
        Assert.True(simTm.insSimNeu(conn, trans, 2030, "Lauf"))
        ' simTm.SimId serves as the simulation id from here on.
        Dim simId = simTm.SimId
        Dim splr As New Spieler
        Assert.True(splr.insSplr(conn, trans, simId, 1))
        trans.Commit()

        sim.SelSplrById(conn, simId)
        Assert.True(sim.readNextSplr)
        Assert.Equal(1L, sim.BenId)
        Assert.Equal("Spielleiter", sim.SpielerName)
        sim.Abschließen(False)
        sim.Temperatur = 21 : sim.Wind = 3 : sim.WindRichtung = 270
        Assert.True(sim.updWetter(conn, simId))
        sim.SelAllById(conn, simId)
        Assert.True(sim.readNextAll)
        ' LastUpdD is compared as a de-DE short date string against today.
        Assert.Equal(Date.Today.ToShortDateString, sim.LastUpdD)
        Assert.Equal("neu", sim.StatusStrecke)
        sim.Abschließen(False)
        Assert.True(sim.SelWetterById(conn, simId))
        Assert.Equal(21S, sim.Temperatur)
        sim.Abschließen(False)
        simTm.SelAllBySimIdSortAbk(conn, simId)
        Assert.True(simTm.readNextAll)
        ' A sim team starts without a player, so SpielerId is 0.
        Assert.Equal(0L, simTm.SpielerId)
        simTm.Abschließen(False)
    End Sub

    <Fact>
    Public Sub Staende_und_Ergebnisse_mit_Dezimalzeiten()
        Dim trans = conn.BeginTransaction
        Dim st As New EtpStand
        st.SimId = 1 : st.TTId = 4 : st.EFlfdTag = 2 : st.EtappeId = 3 : st.GesZeitSek = 4898.0004137 : st.StartNr = 11
        Assert.True(st.insSimStand(conn, trans))
        st.TTId = 5 : st.StartNr = 12 : st.DnaDns = "dna" : st.AusZeit = 1234.5
        Assert.True(st.insSimStandAuss(conn, trans))
        st.AusZeit = 99.25
        ' Second drop-out insert for the same rider; the read below expects only the later time,
        ' 99.25.
        Assert.True(st.insSimStandAuss(conn, trans))
        st.Verletzung = 2
        Assert.True(st.updSimStandVl(conn, trans))
        Dim tm As New EtpStandTm
        tm.SimId = 1 : tm.TeamId = 1 : tm.EFlfdTag = 2 : tm.GesZeitSek = 7200
        Assert.True(tm.insSimStandTm(conn, trans))
        tm.GesZeitSek = 7200.75
        ' The first row read for this key must carry the later value, 7200.75.
        Assert.True(tm.insSimStandTm(conn, trans))
        Dim erg As New EtpErgebnis
        erg.SimId = 1 : erg.TeamId = 0 : erg.StartNr = 11 : erg.EFlfdTag = 2 : erg.GesZeitSek = 50
        Assert.True(erg.InsSimErgebnis(conn, trans))
        erg.GesZeitSek = 40.5
        ' After two inserts for the same key, exactly one row with 40.5 must remain, as the check
        ' for no second row shows.
        Assert.True(erg.InsSimErgebnis(conn, trans))
        trans.Commit()

        st.SelAllBySimEtFoSortByZeit(conn, Nothing, 1, 2)
        Assert.True(st.readNextAll)
        Assert.Equal(5L, st.TTId)
        ' 99.25, 40.5 and 7200.75 are exact binary fractions, so Double equality holds without
        ' tolerance.
        Assert.Equal(99.25, st.AusZeit)
        Assert.Equal(2, st.Verletzung)
        Assert.False(st.RoteStNr)
        Assert.True(st.readNextAll)
        Assert.Equal(4898.0004137, st.GesZeitSek) ' the tiebreak digits of the start number stay
        st.Abschließen()
        tm.SelAllByKey(conn, Nothing, 1, 1, 2)
        Assert.True(tm.readNextAll)
        Assert.Equal(7200.75, tm.GesZeitSek)
        tm.Abschließen(False)
        erg.SelAllBySimEtFoSortByZeit(conn, 1, 2)
        Assert.True(erg.ReadNextAll)
        Assert.Equal(40.5, erg.GesZeitSek)
        Assert.False(erg.ReadNextAll)
        trans = conn.BeginTransaction
        ' The delete uses the object's fields as key, so the day is set explicitly before it.
        erg.EFlfdTag = 2
        Assert.True(erg.DelSimErgebnis(conn, trans))
        Assert.True(st.delSimStand(conn, trans))
        trans.Commit()
    End Sub

End Class
