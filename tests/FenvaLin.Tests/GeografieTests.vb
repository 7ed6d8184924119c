Imports System.Drawing
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports FenvaLin.Server.DB_Daten
Imports Xunit

''' <summary>
''' Die Geografie-Jobs (Touren, Etappenfolge, Orte, Etappen, Abschnitte, Strecke, Umriss) über die
''' DB- und Funk-Klassen und die Dialoge, wie das Programm sie verbindet.
''' </summary>
Public Class GeografieTests

    ''' <summary>
    ''' Exercises the geography jobs against the database connection from TestDb.Neu: tours, stage
    ''' order, places, stages, sections, route and outline points, together with the dialogs and the
    ''' map that edit them. Setup helpers insert fixed rows through positional OleDb parameters, and
    ''' private fields and handlers of forms are read, set and invoked by reflection to replay user
    ''' selections and clicks. Modal boxes are closed from Application.Idle handlers, which each
    ''' test removes again because the event is shared. xUnit builds a new instance per test, so
    ''' this field holds a new connection for each test.
    ''' </summary>
    Private conn As OleDb.OleDbConnection

    ''' <summary>
    ''' German culture makes a date string such as "5.7.2027" read as 5 July 2027 on every machine.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        conn = TestDb.Neu()
    End Sub

    ''' <summary>
    ''' Reads a private instance field of the runtime type; GetField returns Nothing for an unknown
    ''' name or a field declared only in a base class, and the call then throws
    ''' NullReferenceException.
    ''' </summary>
    Private Shared Function Feld(obj As Object, name As String) As Object
        Return obj.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(obj)
    End Function

    ''' <summary>
    ''' Same lookup as Feld but writes the value; a value that does not fit the field's type makes
    ''' SetValue throw ArgumentException.
    ''' </summary>
    Private Shared Sub SetzeFeld(obj As Object, name As String, wert As Object)
        obj.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(obj, wert)
    End Sub

    ''' <summary>
    ''' Invokes a private instance method and returns its result, or Nothing for a Sub; an
    ''' overloaded name makes GetMethod throw AmbiguousMatchException, and exceptions inside the
    ''' method arrive wrapped in TargetInvocationException.
    ''' </summary>
    Private Shared Function Aufruf(obj As Object, name As String, ParamArray args As Object()) As Object
        Return obj.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, args)
    End Function

    ''' <summary>Schließt im Leerlauf jede offene Meldung, wie der Benutzer mit OK.</summary>
    Private Shared ReadOnly MeldungenSchließen As EventHandler = Sub(s, e) Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList().ForEach(Sub(f) f.Close())

    ''' <summary>
    ''' Searches the whole control tree; a missing name gives an empty array, and indexing it throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Shared Function Gitter(frm As Form, name As String) As DataGrid
        Return CType(frm.Controls.Find(name, True)(0), DataGrid)
    End Function

    ''' <summary>Grenoble (3), Chambéry (4), Pontcharra (5) und die Etappe 3 Grenoble - Chambéry mit Abschnitt 1.</summary>
    Private Sub EtappeAnlegen()
        ' Each array is OrtId, name, AbstandLgGrad0, AbstandBrGrad50 and height, bound in order to
        ' the five question marks; all three places share longitude 5° 0' and latitude 45° 0', and
        ' 270 is the largest of the heights 214, 270 and 260.
        For Each o In {New Object() {3, "Grenoble", 447598, -535228, 214}, New Object() {4, "Chambery", 459981, -492632, 270}, New Object() {5, "Pontcharra", 468914, -507448, 260}}
            SimDaten.Sql(conn, "INSERT INTO Ort (OrtId, Ortsname, KoorLg_Grad, KoorLg_Min, AbstandLgGrad0, KoorBr_Grad, KoorBr_Min, AbstandBrGrad50, Höhe, Ausdehnung, Beschreibung) VALUES (?, ?, 5, 0, ?, 45, 0, ?, ?, 2000, 'Testort')", o)
        Next
        ' Stage 3 runs from place 3 to place 4 with status 'ent' and driving time 1:30; later
        ' tests change its status, type and IstLg directly by UPDATE.
        SimDaten.Sql(conn, "INSERT INTO Etappe (EtappeId, StartOrtId, ZielOrtId, Typ, Coeff, PlanLg, KalkLg, IstLg, HöheDiff, Beschreibung, KarteLg0, KarteBr50, Abstand, Fahrzeit, Rundkurs, Status) VALUES (3, 3, 4, 'efl', '1', 60000, 47023, 0, 56, 'Flachetappe', 453790, -513930, 44359, '1:30', 0, 'ent')")
        ' Section 1 covers the whole stage with FolgeNr 1, PlanLg 60000 and kmStand 60000, so it
        ' starts at km 0; the splitting tests take their 60000 total from here.
        SimDaten.Sql(conn, "INSERT INTO EtAbschnitt (EtAbId, EAEtappeId, EAFolgeNr, EAStartOrtId, EAZielOrtId, EAPlanLg, EAKalkLg, EANeutrLg, EAIstLg, EAkmStand, EAHöheDiff, EAPlanHöhenW, EAPlanBreite, EAPlanKurven, EAPlanBelag, EAPlanUmgebung, EAFahrZeit, EAStatus) VALUES (1, 3, 1, 3, 4, 60000, 47023, 0, 0, 60000, 56, 2, 6, 3, 4, 'sta', 90, 'neu')")
    End Sub

    ''' <summary>Drei Streckenabschnitte zu je 1000 m für Abschnitt 1, vier Punkte, der letzte 100 m höher.</summary>
    Private Sub StreckeAnlegen()
        ' Points 11 to 14 lie 1000 apart eastwards from Grenoble's position; only point 14 is 314
        ' high, so the last segment climbs 100 over 1000, which is 10 %.
        For k = 0 To 3
            SimDaten.Sql(conn, "INSERT INTO StrPunkt (StrPunktId, AbstandLgGrad0, AbstandBrGrad50, Höhe) VALUES (?, ?, -535228, ?)", 11 + k, 447598 + 1000 * k, If(k = 3, 314, 214))
        Next
        For k = 0 To 2
            ' Segment k joins point 11+k to 12+k and ends at kmStand 1000, 2000 and 3000, matching
            ' the IstLg of 3000 that later tests give section 1.
            SimDaten.Sql(conn, "INSERT INTO StrAbschnitt (StrAId, StrEAId, SAStartPId, SAZielPId, StrIstLg, StrKmStand, StrBreite, StrBelag, StrNeigung, StrUmgebung, StrKurve, StrRichtung) VALUES (?, 1, ?, ?, 1000, ?, 6, 4, 0, 'lnd', 0, 90)", 21 + k, 11 + k, 12 + k, 1000 * (k + 1))
        Next
    End Sub

    <Fact>
    Public Sub TourAnlegenUndÄndern()
        Dim tour As New Tour
        ' Concatenation gives the string "5.7.2027", which under de-DE converts to 5 July 2027,
        ' the date asserted after reading back.
        tour.TourJahr = 2027 : tour.StartDatum = 5 & "." & 7 & "." & 2027 : tour.AutorBenId = 1
        tour.Beschreibung = "Tour der Alpen" : tour.Temperatur = 22 : tour.Wolken = 3 : tour.Regen = 1
        tour.Regenquote = 20 : tour.Wind = 2 : tour.WindRichtung = 90
        tour.VersionBW = 1 : tour.VersionSW = 1 : tour.VersionPräm = 1 : tour.VersionAF = 1
        ' Insert and update run in separate committed transactions, so the update works on a row
        ' that is already stored.
        Dim trans = conn.BeginTransaction()
        Assert.True(tour.insTour(conn, trans))
        trans.Commit()
        tour.Temperatur = 25
        trans = conn.BeginTransaction()
        Assert.True(tour.updAll(conn, trans))
        trans.Commit()

        Dim gelesen As New Tour
        ' Reads by year through a reader: ReadNextAll fills the properties from the next row and
        ' Abschließen ends the read.
        gelesen.selAllByJahr(conn, 2027)
        Assert.True(gelesen.ReadNextAll())
        Assert.Equal(New DateTime(2027, 7, 5), gelesen.StartDatum)
        Assert.Equal(25, CInt(gelesen.Temperatur))
        ' No status was set on the tour object, so 'ent' is the value written on insert.
        Assert.Equal("ent", gelesen.Status)
        gelesen.Abschließen(False)
    End Sub

    <Fact>
    Public Sub TourlisteÖffnetLeerFreigebenSperrenLöschen()
        ' With no tour stored, opening the dialog and focusing its empty grid must not throw; the
        ' final count of zero after deleting 2028 shows that row was the only one.
        Using dlg As New VerwGeografie.TourSelDialog(1)
            dlg.Show()
            Gitter(dlg, "TJahre").Focus()
        End Using
        ' Inserted by plain SQL instead of insTour, so only updStatus and delByJahr of Tour are
        ' exercised here.
        SimDaten.Sql(conn, "INSERT INTO Tour (TourJahr, Autor, StartDatum, Beschreibung, Temperatur, Wolken, Regen, Regenquote, Wind, Richtung, VersionSprintPkt, VersionBergPkt, VersionPrämien, VersionAnzFhr) VALUES (2028, 1, '2028-07-01', 'Tour', 20, 2, 0, 10, 1, 90, 1, 1, 1, 1)")
        Dim tour As New Tour
        Dim trans = conn.BeginTransaction()
        Assert.True(tour.updStatus(conn, trans, 2028, "frg"))
        trans.Commit()
        Assert.Equal(1L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM Tour WHERE TourStatus = 'frg'"))
        Using dlg As New VerwGeografie.TourSelDialog(1)
            dlg.Show()
            Assert.Equal(1, Gitter(dlg, "TJahre").VisibleRowCount)
        End Using
        trans = conn.BeginTransaction()
        Assert.True(tour.delByJahr(conn, trans, 2028))
        trans.Commit()
        Assert.Equal(0L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM Tour"))
    End Sub

    <Fact>
    Public Sub EtappenfolgeMitRuhetagEinfügenStartzeitEntfernen()
        EtappeAnlegen()
        ' With this status and length the dialog lists three free stages and none in the order.
        SimDaten.Sql(conn, "UPDATE Etappe SET Status = 'frg', IstLg = 52000 WHERE EtappeId = 3")
        Using dlg As New VerwGeografie.TourEtpFoDialog(2027)
            dlg.Show()
            ' Refresh paints synchronously, so drawing code has run before the grids are checked.
            dlg.Refresh()
            Assert.Equal(0, Gitter(dlg, "EtpMod").VisibleRowCount)
            Assert.Equal(3, Gitter(dlg, "EtpFrei").VisibleRowCount)
        End Using
        Dim fo As New EtpFolge
        Dim trans = conn.BeginTransaction()
        ' Worked trace: stage 3 goes to day 1 with number 1 and stage 1 to day 2 with number -1;
        ' the shift from day 2 moves stage 1 to day 3, stage 2 fills day 2, stage 3's start
        ' becomes 13:30 and stage 1 is deleted, leaving two rows with stage 2 on day 2.
        fo.TourJahr = 2027 : fo.EtappeId = 3 : fo.LfdTag = 1 : fo.EtappeNr = 1 : fo.StartZeit = New TimeSpan(15, 58, 0)
        Assert.True(fo.InsEtpFo(conn, trans))
        fo.EtappeId = 1 : fo.LfdTag = 2 : fo.EtappeNr = -1 : fo.StartZeit = New TimeSpan(17, 30, 0)
        Assert.True(fo.InsEtpFo(conn, trans))
        ' Transfertag vor dem Ruhetag einfügen: die Tage ab 2 rücken um eins.
        Assert.True(fo.UpdEtpNrLfdTg(conn, trans, 2027, 2, 0, 1))
        fo.EtappeId = 2 : fo.LfdTag = 2 : fo.EtappeNr = -1
        Assert.True(fo.InsEtpFo(conn, trans))
        fo.StartZeit = New TimeSpan(13, 30, 0)
        Assert.True(fo.UpdStartZt(conn, trans, 3, 2027))
        Assert.True(fo.DelByJahrEtpId(conn, trans, 1, 2027, True, 3))
        trans.Commit()
        Assert.Equal(2L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtFolge"))
        Assert.Equal(2L, SimDaten.Wert(conn, "SELECT EFlfdTag FROM EtFolge WHERE EFEtappeId = 2"))
        ' Read without transaction after the commit; sorted by day, the first row is stage 3 on
        ' day 1 with its changed start time.
        fo.SelAllByJahrSortLfdTag(conn, Nothing, 2027)
        Assert.True(fo.ReadNextAll())
        Assert.Equal(New TimeSpan(13, 30, 0), fo.StartZeit)
        fo.Abschließen(False)
    End Sub

    ''' <summary>
    ''' Öffnet die Etappenfolge 2027 und führt klicken aus; die Abfrage der Startzeit wird
    ''' abgebrochen. Gibt die Etappe zurück, die sie zeigte.
    ''' </summary>
    Private Function StartzeitAbbrechen(ByVal klicken As Action(Of Form)) As String
        ' Keeps the description shown by the last start-time dialog seen; stays Nothing if none
        ' opened.
        Dim gezeigt As String = Nothing
        ' Runs while the modal start-time dialog pumps messages; setting DialogResult closes it as
        ' a Cancel click would, so the calling handler goes on along its cancel path instead of
        ' waiting.
        Dim abbrechen As EventHandler = Sub(s, e)
                                            For Each f In Application.OpenForms.OfType(Of VerwGeografie.TourEtpFoStZeit)().ToList()
                                                gezeigt = f.Controls.Find("EtpBeschr", True)(0).Text
                                                f.DialogResult = DialogResult.Cancel
                                            Next
                                        End Sub
        ' Application.Idle is shared, so the handler is removed after the dialog to keep it out of
        ' later tests.
        AddHandler Application.Idle, abbrechen
        Using dlg As New VerwGeografie.TourEtpFoDialog(2027)
            dlg.Show()
            klicken(dlg)
        End Using
        RemoveHandler Application.Idle, abbrechen
        Return gezeigt
    End Function

    <Fact>
    Public Sub ZeitfahrenOhneStartzeitWirdNichtAngehängt()
        EtappeAnlegen()
        SimDaten.Sql(conn, "UPDATE Etappe SET Status = 'frg', Typ = 'fze' WHERE EtappeId = 3")
        StartzeitAbbrechen(Sub(dlg)
                               ' The free stage 3 is selected as a time trial through the dialog's
                               ' own fields, then the add handler is invoked directly.
                               SetzeFeld(dlg, "_EtpIdFreiSel", 3L)
                               SetzeFeld(dlg, "_IdxFreiSel", 2)
                               SetzeFeld(dlg, "_EtpTypZf", True)
                               Aufruf(dlg, "btnAdd_Click", dlg, EventArgs.Empty)
                           End Sub)
        ' Cancelling the start time leaves the stage order empty.
        Assert.Equal(0L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtFolge"))
    End Sub

    <Fact>
    Public Sub ZeitfahrenEinfügenZeigtEsUndOhneStartzeitNicht()
        EtappeAnlegen()
        SimDaten.Sql(conn, "UPDATE Etappe SET Status = 'frg', Typ = 'fze' WHERE EtappeId = 3")
        ' A transfer day on day 1 gives btnIns a selected row to insert before.
        SimDaten.Sql(conn, "INSERT INTO EtFolge (EFTourJahr, EFEtappeId, EFlfdTag, EFEtappeNr, EFStartZeit) VALUES (2027, 2, 1, -1, '17:30:00')")
        Dim gezeigt = StartzeitAbbrechen(Sub(dlg)
                                             SetzeFeld(dlg, "_EtpIdModSel", 2L)
                                             SetzeFeld(dlg, "_EtpIdFreiSel", 3L)
                                             ' The index is looked up by the type value in the
                                             ' dialog's own list, so it follows whatever order
                                             ' that list holds.
                                             SetzeFeld(dlg, "_IdxFreiSel", CType(Feld(dlg, "_slTypFrei"), SortedList).IndexOfValue("fze"))
                                             SetzeFeld(dlg, "_EtpTypZf", True)
                                             Aufruf(dlg, "btnIns_Click", dlg, EventArgs.Empty)
                                         End Sub)
        ' The start-time dialog did appear for stage 3, whose description is "Flachetappe"; after
        ' cancelling, the existing row still counts one and keeps day 1, so nothing was shifted.
        Assert.Equal("Flachetappe", gezeigt)
        Assert.Equal(1L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtFolge"))
        Assert.Equal(1L, SimDaten.Wert(conn, "SELECT EFlfdTag FROM EtFolge"))
    End Sub

    <Fact>
    Public Sub RuhetagWirdMitStatusUndLängeGelesen()
        ' Stage 2 is read and closed first, then changed in the table, so the same Etappe object
        ' is reused for stage 1; 'frg' and length 0 are stage 1's own values, not the 52000
        ' written to stage 2.
        Dim etp As New Etappe
        etp.SelAllEtpById(conn, Nothing, 2)
        etp.Abschließen(False)
        SimDaten.Sql(conn, "UPDATE Etappe SET IstLg = 52000 WHERE EtappeId = 2")
        etp.SelAllEtpById(conn, Nothing, 1)
        Assert.Equal("frg", etp.Status)
        Assert.Equal(0, etp.IstLg)
        etp.Abschließen(False)
    End Sub

    <Fact>
    Public Sub OrtAnlegenÄndernLöschen()
        Dim fuOrt As New SubGeografie.FunkOrt
        Dim ort As New Ort
        ort.Name = "Grenoble" : ort.KoorLg_Grad = 5 : ort.KoorLg_Min = 43 : ort.KoorBr_Grad = 45 : ort.KoorBr_Min = 11
        ort.Höhe = 214 : ort.Ausdehnung = 5000 : ort.Beschreibung = "Alpenstadt"
        ' Turns degrees, minutes and seconds into PosLg and PosBr; the same values are stored on
        ' the place and later serve as the search centre.
        fuOrt.AbstandBerechnen(5, 43, 0, 45, 11, 0)
        ort.AbstandLgGr0 = fuOrt.PosLg : ort.AbstandBrGr50 = fuOrt.PosBr
        Dim trans = conn.BeginTransaction()
        Assert.True(ort.insAll(conn, trans))
        trans.Commit()
        ' The test reads the id back by name, since only the name is known after insAll.
        ort.OrtId = SimDaten.Wert(conn, "SELECT OrtId FROM Ort WHERE Ortsname = 'Grenoble'")
        ort.Höhe = 450
        trans = conn.BeginTransaction()
        Assert.True(ort.updFhrAll(conn, trans))
        trans.Commit()
        Assert.Equal(450L, SimDaten.Wert(conn, "SELECT Höhe FROM Ort WHERE OrtId = ?", ort.OrtId))
        ' Die Karte findet den Ort in der Umgebung seiner Koordinaten.
        Assert.True(fuOrt.SelectOrte(conn, Nothing, fuOrt.PosLg, fuOrt.PosBr, 50000, 30000).ContainsValue(ort.OrtId))
        trans = conn.BeginTransaction()
        Assert.True(ort.delByOrtId(conn, trans))
        trans.Commit()
        Assert.Equal(0L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM Ort WHERE OrtId = ?", ort.OrtId))
    End Sub

    <Fact>
    Public Sub OrtKoordinatenMitLeeremMinutenOderSekundenfeldVerlassen()
        Using dlg As New VerwGeografie.OrtModDialog()
            dlg.Show()
            ' Only the minutes are filled and the seconds left empty before their leave handler
            ' runs; then seconds are filled with empty minutes, so both handlers meet an empty
            ' neighbouring field.
            dlg.Controls.Find("LgMinO", True)(0).Text = "21"
            Aufruf(dlg, "LgSekO_Leaved", dlg, EventArgs.Empty)
            dlg.Controls.Find("BrSek", True)(0).Text = "30"
            Aufruf(dlg, "BrSek_Leaved", dlg, EventArgs.Empty)
            Assert.Equal("0083", dlg.Controls.Find("BrMinDez", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub EtappeNeuBehältStartortUndKoordinaten()
        EtappeAnlegen()
        Using dlg As New VerwGeografie.EtpNeuDialog()
            dlg.Show()
            ' Selecting start place 3 through the field and handler loads its row: distance 447598
            ' and the name Grenoble come from EtappeAnlegen, and the id must stay 3.
            SetzeFeld(dlg, "_SOId", 3L)
            Aufruf(dlg, "gridSO_Select")
            Assert.Equal(447598, CInt(Feld(dlg, "_SOAbstLg0")))
            Assert.Equal(3L, CLng(Feld(dlg, "_SOId")))
            Assert.Equal("Grenoble", dlg.Controls.Find("SOrtName", True)(0).Text)

            ' Ein angehakter Rundkurs sperrt das Anlegen, ohne Haken ist es wieder frei.
            SetzeFeld(dlg, "_EtpPlanLg", 60000)
            ' A planned length and a description are set first, so the enabled state of btnNeu can
            ' be compared with the box checked and unchecked.
            dlg.Controls.Find("EtpBeschr", True)(0).Text = "Flachetappe"
            Aufruf(dlg, "EtpBeschr_Leaved", Nothing, EventArgs.Empty)
            Dim neu = dlg.Controls.Find("btnNeu", True)(0)
            Dim rundkurs = CType(dlg.Controls.Find("Rundkurs", True)(0), CheckBox)
            ' Attached before toggling, so any message box opened by the change is closed and
            ' cannot block the test.
            AddHandler Application.Idle, MeldungenSchließen
            rundkurs.Checked = True
            Assert.False(neu.Enabled)
            rundkurs.Checked = False
            Assert.True(neu.Enabled)
            RemoveHandler Application.Idle, MeldungenSchließen
        End Using
    End Sub

    <Fact>
    Public Sub EtappeAnlegenFreigebenSperrenLöschen()
        EtappeAnlegen()
        Dim etp As New Etappe
        ' A second stage from place 4 to 5; its id is not set and is found again by start and end
        ' place within the same transaction.
        etp.StartOrtId = 4 : etp.ZielOrtId = 5 : etp.Typ = "efl" : etp.Coeff = "1" : etp.PlanLg = 20000 : etp.KalkLg = 18000
        etp.Beschreibung = "Zweite Etappe" : etp.Fahrzeit = New TimeSpan(0, 30, 0)
        Dim trans = conn.BeginTransaction()
        Assert.True(etp.InsEtappe(conn, trans))
        etp.SelIdBySOZO(conn, trans, 4, 5)
        Assert.True(etp.ReadNextEtpSOZO())
        Assert.Equal("ent", etp.Status)
        Dim etpId = etp.EtappeId
        etp.Abschließen(False)
        ' Both status changes, 'frg' then 'gsp', run on the still open transaction and are
        ' committed together.
        Assert.True(etp.updStatus(conn, trans, etpId, "frg"))
        Assert.True(etp.updStatus(conn, trans, etpId, "gsp"))
        trans.Commit()
        Using dlg As New VerwGeografie.EtpSelectDialog()
            dlg.Show()
            Assert.Equal(4, Gitter(dlg, "Etappen").VisibleRowCount)
        End Using
        trans = conn.BeginTransaction()
        ' Deleting stage 3 through FunkEtappe removes both the stage row and its section 1, as the
        ' two counts check.
        Assert.True(New SubGeografie.FunkEtappe().LöschEtp_EtAb(conn, trans, 3))
        trans.Commit()
        Assert.Equal(0L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM Etappe WHERE EtappeId = 3"))
        Assert.Equal(0L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtAbschnitt WHERE EAEtappeId = 3"))
    End Sub

    <Fact>
    Public Sub AbschnittTeilenÄndernZusammenführen()
        EtappeAnlegen()
        Dim fuEtAb As New SubGeografie.FunkEtAb
        Dim trans = conn.BeginTransaction()
        ' Splitting section 1 with place 5 gives sections with FolgeNr 2 and 3, where FolgeNr 2
        ' ends in place 5.
        Assert.True(fuEtAb.EtAb2Einfügen(conn, trans, 1, 5))
        trans.Commit()
        Dim ea2 = SimDaten.Wert(conn, "SELECT EtAbId FROM EtAbschnitt WHERE EAFolgeNr = 2")
        Assert.Equal(5L, SimDaten.Wert(conn, "SELECT EAZielOrtId FROM EtAbschnitt WHERE EAFolgeNr = 2"))
        ' Eine längere erste Hälfte verkürzt die zweite um denselben Betrag.
        trans = conn.BeginTransaction()
        ' Worked number: the halves share the 60000 of section 1, so 42000 for FolgeNr 2 leaves
        ' 60000 − 42000 = 18000 for FolgeNr 3.
        Assert.True(fuEtAb.synchroPlanLg(conn, trans, ea2, 42000))
        trans.Commit()
        Assert.Equal(18000L, SimDaten.Wert(conn, "SELECT EAPlanLg FROM EtAbschnitt WHERE EAFolgeNr = 3"))
        trans = conn.BeginTransaction()
        ' Merging removes both halves and leaves section 1 alone with status 'neu' again.
        Assert.True(fuEtAb.EtAb2Löschen(conn, trans, New EtpAbschnitt, ea2))
        trans.Commit()
        Assert.Equal(1L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtAbschnitt"))
        Assert.Equal(1L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtAbschnitt WHERE EAStatus = 'neu'"))

        ' Zweimal geteilt: 1 in 2 und 3, dann 3 in 6 und 7. Zusammenführen von 3 entfernt auch 6 und 7.
        trans = conn.BeginTransaction()
        Assert.True(fuEtAb.EtAb2Einfügen(conn, trans, 1, 5))
        trans.Commit()
        Dim ea3 = SimDaten.Wert(conn, "SELECT EtAbId FROM EtAbschnitt WHERE EAFolgeNr = 3")
        trans = conn.BeginTransaction()
        Assert.True(fuEtAb.EtAb2Einfügen(conn, trans, ea3, 3))
        trans.Commit()
        trans = conn.BeginTransaction()
        Assert.True(fuEtAb.EtAb2Löschen(conn, trans, New EtpAbschnitt, ea3))
        trans.Commit()
        Assert.Equal(1L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtAbschnitt"))
        Assert.Equal(1L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtAbschnitt WHERE EAStatus = 'neu'"))

        ' Wieder zweimal geteilt und 2 modelliert: eine neue Länge von 2 setzt 2 zurück und führt 6 und 7 in 3 zusammen.
        trans = conn.BeginTransaction()
        Assert.True(fuEtAb.EtAb2Einfügen(conn, trans, 1, 5))
        trans.Commit()
        ea2 = SimDaten.Wert(conn, "SELECT EtAbId FROM EtAbschnitt WHERE EAFolgeNr = 2")
        ea3 = SimDaten.Wert(conn, "SELECT EtAbId FROM EtAbschnitt WHERE EAFolgeNr = 3")
        trans = conn.BeginTransaction()
        Assert.True(fuEtAb.EtAb2Einfügen(conn, trans, ea3, 3))
        trans.Commit()
        ' Set by SQL so FolgeNr 2 is modelled before its length changes.
        SimDaten.Sql(conn, "UPDATE EtAbschnitt SET EAStatus = 'mod' WHERE EtAbId = ?", ea2)
        trans = conn.BeginTransaction()
        Assert.True(fuEtAb.synchroPlanLg(conn, trans, ea2, 42000))
        trans.Commit()
        Assert.Equal(0L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtAbschnitt WHERE EAFolgeNr > 3"))
        Assert.Equal(2L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtAbschnitt WHERE EAStatus = 'neu'"))
        Assert.Equal(18000L, SimDaten.Wert(conn, "SELECT EAPlanLg FROM EtAbschnitt WHERE EAFolgeNr = 3"))
    End Sub

    <Fact>
    Public Sub PlanlängeÄndernBehältModelliertenAbschnittUndVerschiebtFolgende()
        EtappeAnlegen()
        ' The default section is removed so only the seven rows below exist; each kmStand marks
        ' where its section ends.
        SimDaten.Sql(conn, "DELETE FROM EtAbschnitt")
        ' 1, 2 und 3 sind geteilt; in km-Folge 4 (modelliert), 5, 6, 7.
        For Each r In {New Object() {1, 0, 0, "ers"}, New Object() {2, 0, 0, "ers"}, New Object() {3, 0, 0, "ers"}, New Object() {4, 10000, 10000, "mod"},
                       New Object() {5, 10000, 20000, "neu"}, New Object() {6, 20000, 40000, "neu"}, New Object() {7, 20000, 60000, "neu"}}
            ' Values bind in this order: id as EtAbId and FolgeNr, length as PlanLg and IstLg,
            ' then kmStand and status.
            SimDaten.Sql(conn, "INSERT INTO EtAbschnitt (EtAbId, EAEtappeId, EAFolgeNr, EAStartOrtId, EAZielOrtId, EAPlanLg, EAKalkLg, EANeutrLg, EAIstLg, EAkmStand, EAHöheDiff, EAPlanHöhenW, EAPlanBreite, EAPlanKurven, EAPlanBelag, EAPlanUmgebung, EAStatus) VALUES (?, 3, ?, 3, 4, ?, 0, 0, ?, ?, 0, 2, 6, 3, 4, 'lnd', ?)", r(0), r(0), r(1), r(1), r(2), r(3))
        Next
        ' Wie im Abschnitte-Dialog: dieselbe FunkEtAb für beide Änderungen; 5 wächst über das Ende von 6 hinaus.
        Dim fuEtAb As New SubGeografie.FunkEtAb
        Dim trans = conn.BeginTransaction()
        ' Worked trace: section 6 grows from 20000 to 25000 and 7 shrinks to 15000, so 6 ends at
        ' 45000 and 7 still at 60000; then 5 grows from 10000 to 40000 and ends at 50000, past 6's
        ' old end, and the followers move by the same 30000 to 75000 and 90000.
        Assert.True(fuEtAb.synchroPlanLg(conn, trans, 6, 25000))
        Assert.True(fuEtAb.synchroPlanLg(conn, trans, 5, 40000))
        trans.Commit()
        Assert.Equal(10000L, SimDaten.Wert(conn, "SELECT EAIstLg FROM EtAbschnitt WHERE EtAbId = 4"))
        For Each km In {New Object() {5, 50000L}, New Object() {6, 75000L}, New Object() {7, 90000L}}
            Assert.Equal(km(1), SimDaten.Wert(conn, "SELECT EAkmStand FROM EtAbschnitt WHERE EtAbId = ?", km(0)))
        Next
    End Sub

    <Fact>
    Public Sub PlanlängeLeerOderOhneZahlWirdNichtÜbernommen()
        EtappeAnlegen()
        AddHandler Application.Idle, MeldungenSchließen
        Using dlg As New VerwGeografie.EASelDialog(3)
            ' Shown so the fields can take focus; Focus on a hidden control does nothing, and the
            ' leave checks would not run.
            dlg.Show()
            ' Wie ein Klick auf die Zeile des Abschnitts 1.
            SetzeFeld(dlg, "_EAId", 1L)
            ' Invoked with id 1 after setting _EAId, as a row click would, so the detail fields
            ' show section 1.
            Aufruf(dlg, "gridEA_Select", 1L)
            Dim planLg = dlg.Controls.Find("EAPlanLg", True)(0)
            ' Wie der Benutzer: Feld betreten, Text ändern, mit dem Fokus verlassen.
            For Each eingabe In {New Object() {"", 60000.0F}, New Object() {"abc", 60000.0F}, New Object() {"50000", 50000.0F}}
                ' Moving focus away runs the leave check: empty text and letters keep the previous
                ' 60000, only a number replaces it; the expected values are Single, the type held
                ' in _EAPlLg.
                planLg.Focus()
                planLg.Text = CStr(eingabe(0))
                dlg.Controls.Find("EANeutrLg", True)(0).Focus()
                Assert.Equal(eingabe(1), Feld(dlg, "_EAPlLg"))
            Next
            ' Buchstaben in der Neutralisation werden gemeldet und nicht übernommen.
            Dim neutrLg = dlg.Controls.Find("EANeutrLg", True)(0)
            neutrLg.Focus() : neutrLg.Text = "abc" : planLg.Focus()
            Assert.False(CBool(Feld(dlg, "_NeLgOK")))
        End Using
        RemoveHandler Application.Idle, MeldungenSchließen
    End Sub

    <Fact>
    Public Sub RundeKopierenZähltStreckeJeAbschnittNeu()
        EtappeAnlegen()
        StreckeAnlegen()
        ' Section 1 becomes modelled with IstLg 3000, the sum of its three 1000 segments; sections
        ' 2 and 3 are empty targets with FolgeNr 12 and 13.
        SimDaten.Sql(conn, "UPDATE EtAbschnitt SET EAIstLg = 3000, EAStatus = 'mod' WHERE EtAbId = 1")
        For Each id In {2, 3}
            SimDaten.Sql(conn, "INSERT INTO EtAbschnitt (EtAbId, EAEtappeId, EAFolgeNr, EAStartOrtId, EAZielOrtId, EAPlanLg, EAIstLg, EAkmStand, EAStatus) VALUES (?, 3, ?, 3, 4, 3000, 0, 0, 'neu')", id, id + 10)
        Next
        ' Wie btnRkop: dieselbe FunkEtAb kopiert die Abschnitte der Runde nacheinander.
        Dim fuEtAb As New SubGeografie.FunkEtAb
        Dim trans = conn.BeginTransaction()
        ' The same FunkEtAb copies section 1 into 2 with 3000 and into 3 with 6000; section 3's
        ' segments then lie at the source kilometres plus 6000, from 1000 + 6000 = 7000 to 3000 +
        ' 6000 = 9000.
        Assert.True(fuEtAb.copyEtAb_Mod(conn, trans, New EtpAbschnitt, 2, 1, 3000, False))
        Assert.True(fuEtAb.copyEtAb_Mod(conn, trans, New EtpAbschnitt, 3, 1, 6000, False))
        trans.Commit()
        Assert.Equal(7000L, SimDaten.Wert(conn, "SELECT MIN(StrKmStand) FROM StrAbschnitt WHERE StrEAId = 3"))
        Assert.Equal(9000L, SimDaten.Wert(conn, "SELECT MAX(StrKmStand) FROM StrAbschnitt WHERE StrEAId = 3"))
        ' Runde 1 (Grenoble - Pontcharra) und 2 (Pontcharra - Grenoble) vor dem Rest 3: erst ohne, dann mit Platz für eine Kopie.
        SimDaten.Sql(conn, "DELETE FROM EtAbschnitt")
        ' After the id each array binds FolgeNr, start, end, IstLg, kmStand and status: sections 1
        ' and 2 form a modelled round from place 3 to 5 and back, 40000 each, ending at km 40000
        ' and 80000; 3 is the rest, 4 and 5 are replaced.
        For Each r In {New Object() {1, 2, 3, 5, 40000, 40000, "mod"}, New Object() {2, 6, 5, 3, 40000, 80000, "mod"}, New Object() {3, 7, 3, 4, 0, 0, "neu"}, New Object() {4, 1, 3, 4, 0, 0, "ers"}, New Object() {5, 3, 5, 4, 0, 0, "ers"}}
            SimDaten.Sql(conn, "INSERT INTO EtAbschnitt (EtAbId, EAEtappeId, EAFolgeNr, EAStartOrtId, EAZielOrtId, EAPlanLg, EAKalkLg, EANeutrLg, EAIstLg, EAkmStand, EAHöheDiff, EAPlanHöhenW, EAPlanBreite, EAPlanKurven, EAPlanBelag, EAPlanUmgebung, EAStatus) VALUES (?, 3, ?, ?, ?, 40000, 0, 0, ?, ?, 0, 2, 6, 3, 4, 'lnd', ?)", r)
        Next
        AddHandler Application.Idle, MeldungenSchließen
        Using dlg As New VerwGeografie.EASelDialog(3)
            dlg.Show()
            For Each rest In {80000, 130000}
                ' The rest gets length 80000, then 130000, with its end at 80000 plus that length;
                ' with 80000 the count stays five, so no copy was made.
                SimDaten.Sql(conn, "UPDATE EtAbschnitt SET EAPlanLg = ?, EAkmStand = ? WHERE EtAbId = 3", rest, 80000 + rest)
                SetzeFeld(dlg, "_EAId", 2L)
                ' Loads the selected section 2 into the dialog before btnRkop copies the round.
                Aufruf(dlg, "fillEtAbDetail")
                Aufruf(dlg, "btnRkop_Click", dlg, EventArgs.Empty)
                If rest = 80000 Then Assert.Equal(5L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM EtAbschnitt"))
            Next
        End Using
        RemoveHandler Application.Idle, MeldungenSchließen
        ' Die Kopie von 1 endet bei 120000, der Rest beginnt, wo die Kopie von 2 endet.
        Assert.Equal(120000L, SimDaten.Wert(conn, "SELECT EAkmStand FROM EtAbschnitt WHERE EAFolgeNr = 28 AND EAStatus = 'mod'"))
        ' Worked numbers: the copies follow the round's end at 80000, so the copy of 1 ends at
        ' 80000 + 40000 = 120000 and the copy of 2 at 160000, where the rest now starts.
        Assert.Equal(160000L, SimDaten.Wert(conn, "SELECT EAkmStand - EAPlanLg FROM EtAbschnitt WHERE EAFolgeNr = 15"))
    End Sub

    <Fact>
    Public Sub LetzterFixierterAbschnittVervollständigtEtappe()
        EtappeAnlegen()
        StreckeAnlegen()
        Using dlg As New VerwGeografie.EAModDialog(3, 1, True)
            dlg.Show()
            Assert.Equal("Flachetappe", dlg.Controls.Find("EtappeTyp", True)(0).Text)
        End Using
        Dim trans = conn.BeginTransaction()
        ' Once its single section is 'mod', updIstLg with 3000 and 95 leaves the stage 'vll' with
        ' IstLg 3000 and driving time 95 minutes, which is 1:35.
        Assert.True(New EtpAbschnitt().UpdStatus(conn, trans, 1, "mod"))
        Assert.True(New Etappe().updIstLg(conn, trans, 3, 3000, 95))
        trans.Commit()
        Dim etp As New Etappe
        etp.SelAllEtpById(conn, Nothing, 3)
        Assert.Equal("vll", etp.Status)
        Assert.Equal(3000, etp.IstLg)
        Assert.Equal(New TimeSpan(1, 35, 0), etp.Fahrzeit)
        etp.Abschließen(False)
    End Sub

    <Fact>
    Public Sub StreckenprüfungLädtStreckenabschnitte()
        EtappeAnlegen()
        StreckeAnlegen()
        ' The check dialog for section 1 has loaded its three segments into _slStrAb once it is
        ' built and shown.
        Using dlg As New VerwGeografie.EAPrüfDialog(1, 90)
            dlg.Show()
            Assert.Equal(3, CType(Feld(dlg, "_slStrAb"), SortedList).Count)
        End Using
    End Sub

    <Fact>
    Public Sub BereinigenLöschtFreieStreckenpunkteUndStreckeErsetzterAbschnitte()
        EtappeAnlegen()
        StreckeAnlegen()
        ' Point 99 belongs to no segment, so it is the one free point found and deleted, leaving
        ' points 11 to 14.
        SimDaten.Sql(conn, "INSERT INTO StrPunkt (StrPunktId, AbstandLgGrad0, AbstandBrGrad50, Höhe) VALUES (99, 0, 0, 0)")
        Using dlg As New VerwGeografie.EA_DBclear()
            dlg.Show()
            Aufruf(dlg, "btnSPfrei_Click", dlg, EventArgs.Empty)
            Assert.Equal("1", dlg.Controls.Find("cntSPfrei", True)(0).Text)
            Assert.Equal(4L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM StrPunkt"))
            ' Ein ersetzter Abschnitt verliert seine Strecke; Punkte zweier Streckenabschnitte zählen einmal.
            SimDaten.Sql(conn, "UPDATE EtAbschnitt SET EAStatus = 'ers' WHERE EtAbId = 1")
            ' Three segments hold six endpoint references but only four distinct points, 11 to 14,
            ' so the point count is 4 and none remain afterwards.
            Aufruf(dlg, "btnEAers_Click", dlg, EventArgs.Empty)
            Assert.Equal("3", dlg.Controls.Find("cntEAersSA", True)(0).Text)
            Assert.Equal("4", dlg.Controls.Find("cntEAersSP", True)(0).Text)
        End Using
        Assert.Equal(0L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM StrPunkt"))
    End Sub

    <Fact>
    Public Sub UmrissPunktAnlegenUndLöschen()
        Dim pkt As New UmrissPkt
        pkt.FolgeNr = 1 : pkt.KoorLg_Grad = 5 : pkt.KoorLg_Min = 30 : pkt.AbstandLgGr0 = 432090
        pkt.KoorBr_Grad = 45 : pkt.KoorBr_Min = 0 : pkt.AbstandBrGr50 = -555600 : pkt.Farbe = "l"
        ' Outline points are stored in the Karte table, which the final count checks; no
        ' transaction is used.
        Assert.True(pkt.insUmrPkte(conn, Nothing))
        Assert.True(pkt.SelAllByFolge(conn, 1))
        pkt.Abschließen(False)
        Assert.True(pkt.delPunktByFoNr(conn, Nothing, 1))
        Assert.Equal(0L, SimDaten.Wert(conn, "SELECT COUNT(*) FROM Karte"))

        ' Eine Folge-Nr ohne Zahl wird wie eine leere gemeldet.
        AddHandler Application.Idle, MeldungenSchließen
        Using karte As New SubGeografie.Karte("U")
            karte.SetKarte(Nothing, 453790, -513930, 50000, 0, 0, 0, False)
            ' Letters in the Folge box must make CheckFolgeNr return False; the idle handler
            ' closes the message it raises.
            karte.Controls.Find("Folge", True)(0).Text = "abc"
            Assert.False(CBool(Aufruf(karte, "CheckFolgeNr")))
        End Using
        RemoveHandler Application.Idle, MeldungenSchließen
    End Sub

    ''' <summary>Die Karte im Modus A, gezeichnet in ein Bild statt auf den Bildschirm.</summary>
    Private Function KarteA(bild As Bitmap) As SubGeografie.Karte
        ' Mode "A" map whose drawing is redirected: the private grafik field gets a Graphics on
        ' the bitmap, and scale and corner are fixed so positions land on known pixels.
        Dim karte As New SubGeografie.Karte("A")
        karte.SetKarte(Nothing, 453790, -513930, 50000, 0, 0, 1, True)
        SetzeFeld(karte, "grafik", Graphics.FromImage(bild))
        ' Worked mapping: Grenoble's 447598 gives x = (447598 − 400000) × 0.01 = 475.98, and its
        ' −535228 gives y = (−480000 + 535228) × 0.01 = 552.28.
        SetzeFeld(karte, "_Maßstab", 0.01F)
        SetzeFeld(karte, "_PosKarteLinks", 400000.0F)
        SetzeFeld(karte, "_PosKarteOben", -480000.0F)
        Return karte
    End Function

    <Fact>
    Public Sub KarteZeichnetOrteGibtGrößteHöheUndFolgtDerMaus()
        EtappeAnlegen()
        ' Using disposes both the bitmap and the map at the end; the map draws into the bitmap set
        ' up by KarteA.
        Using bild As New Bitmap(1000, 700), karte = KarteA(bild)
            Dim orte As New SortedList
            ' Keys 1.0 and 2.0 order places 3 and 4; asking for 5 places uses the two present, and
            ' 270 is the larger of their heights 214 and 270.
            orte.Add(1.0, 3L) : orte.Add(2.0, 4L)
            SetzeFeld(karte, "_slOrte", orte)
            ' Mehr Orte verlangt als vorhanden: es zählen die beiden.
            Assert.Equal(270, CInt(Aufruf(karte, "DisplayOrte", 5, True)))
            ' Der Kreis um Grenoble (475.98, 552.28) mit 20 px Radius ist rot.
            Assert.Equal(Color.Red.ToArgb(), bild.GetPixel(476, 572).ToArgb())
            ' Das Profil einer hohen Etappe wächst einmal, nicht mit jeder Aktivierung.
            SetzeFeld(karte, "_EtpId", 3L) : SetzeFeld(karte, "_EAId", 0L) : SetzeFeld(karte, "_MaxHöheOrte", 2000)
            Aufruf(karte, "ChangeSizeKarte") : Aufruf(karte, "ChangeSizeKarte")
            Assert.Equal(145, karte.Controls.Find("GpProfil", True)(0).Height)
            ' Ein Klick mit dem Kreuz ohne Ziehen behält den Maßstab.
            karte.Show()
            Dim pic = karte.Controls.Find("PicKarte", True)(0)
            pic.Cursor = Cursors.Cross
            ' The visible width in map units, read before the click, must be the same after mouse
            ' up.
            Dim breite = CSng(Feld(karte, "_AbstLgLiRe"))
            Aufruf(karte, "PicKarte_Click", pic, New MouseEventArgs(MouseButtons.Left, 1, 300, 200, 0))
            Aufruf(karte, "PicKarte_MouseUp", pic, New MouseEventArgs(MouseButtons.Left, 1, 300, 200, 0))
            Assert.Equal(breite, CSng(Feld(karte, "_AbstLgLiRe")))
            ' Der erste einfache Klick wählt den Abschnitt, danach zieht die Maus den Rand des Profils 50 px hoch.
            pic.Cursor = Cursors.Default
            ' Down and up at the same point (300, 200), as in a click without moving.
            Aufruf(karte, "PicKarte_Click", pic, New MouseEventArgs(MouseButtons.Left, 1, 300, 200, 0))
            Aufruf(karte, "PicKarte_MouseUp", pic, New MouseEventArgs(MouseButtons.Left, 1, 300, 200, 0))
            Aufruf(karte, "ChangeSizeKarte")
            Dim höhe = karte.Controls.Find("GpProfil", True)(0).Height
            pic.Cursor = Cursors.SizeNS
            ' Drag trace: pressing at y 600 and releasing at y 550 moves 600 − 550 = 50 pixels up,
            ' which must add 50 to the height measured after the previous resize.
            Aufruf(karte, "PicKarte_Click", pic, New MouseEventArgs(MouseButtons.Left, 1, 300, 600, 0))
            Aufruf(karte, "PicKarte_MouseUp", pic, New MouseEventArgs(MouseButtons.Left, 1, 300, 550, 0))
            Assert.Equal(höhe + 50, karte.Controls.Find("GpProfil", True)(0).Height)
            ' Ohne Abschnitte findet die Suche keinen.
            Assert.Equal(0L, karte.SearchEtAb(300, 200, New SortedList))
        End Using
        ' Die größte Höhe einer Etappe zählt auch den Zielort ihres letzten modellierten Abschnitts.
        SimDaten.Sql(conn, "UPDATE EtAbschnitt SET EAStatus = 'mod'")
        ' Section 1 ends in place 4 with height 270, above Grenoble's 214, so 270 can only come
        ' from the end place.
        Assert.Equal(270, New SubGeografie.FunkEtAb().getMaxHöheOrt(conn, Nothing, New EtpAbschnitt, 3))
    End Sub

    <Fact>
    Public Sub KarteZeichnetAbschnittEntlangDerStrecke()
        EtappeAnlegen()
        StreckeAnlegen()
        Using bild As New Bitmap(1000, 700), karte = KarteA(bild)
            SetzeFeld(karte, "_slOrte", New SortedList)
            ' Draws section 1 along its three segments, which are also kept in _slStrAb.
            Aufruf(karte, "DisplayEtAb", 1L)
            Assert.Equal(3, CType(Feld(karte, "_slStrAb"), SortedList).Count)
            ' Der flache erste Streckenabschnitt ist gelb, der letzte steigt um 10 %.
            Assert.Equal(Color.Yellow.ToArgb(), bild.GetPixel(482, 552).ToArgb())
            ' Worked pixels: the first segment runs from x 475.98 to 485.98 at y 552.28, so (482,
            ' 552) lies on it; the third runs from 495.98 to 505.98, so (502, 552) lies on the
            ' climbing part and must not be yellow.
            Assert.NotEqual(Color.Yellow.ToArgb(), bild.GetPixel(502, 552).ToArgb())
        End Using
    End Sub

End Class
