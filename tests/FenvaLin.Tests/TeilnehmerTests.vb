Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports FenvaLin.Server.DB_Daten
Imports VerwTeilnehmer
Imports Xunit

''' <summary>
''' Die Teilnehmer-Jobs (VerwTeilnehmer) über ihre Dialoge, wie das Hauptfenster sie öffnet, auf einer frischen Datenbank.
''' Meldungen werden mitgeschrieben und mit Yes bzw. OK beantwortet.
''' </summary>
Public Class TeilnehmerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own fresh database connection.
    ''' </summary>
    Private ReadOnly conn As OleDb.OleDbConnection
    Private ReadOnly meldungen As New List(Of String)
    ''' <summary>
    ''' beantwortet keeps each message box from being answered twice while its click is still being
    ''' processed.
    ''' </summary>
    Private ReadOnly beantwortet As New List(Of Form)
    ''' <summary>
    ''' The timer ticks only while a message loop runs, for example inside a modal message box or
    ''' during DoEvents. Every box that shows up during a test is therefore answered there.
    ''' </summary>
    Private ReadOnly uhr As New System.Windows.Forms.Timer With {.Interval = 50}

    ''' <summary>
    ''' The timer starts here and stays active for the whole test. Only the current thread gets the
    ''' German culture.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        conn = TestDb.Neu()
        AddHandler uhr.Tick, AddressOf Beantworten
        uhr.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer stops it, so it cannot answer boxes of the next test.
        uhr.Dispose()
    End Sub

    ''' <summary>
    ''' Each new "MessageBoxForm" has its private text recorded and its Yes or OK button clicked.
    ''' First throws if the box has neither button.
    ''' </summary>
    Private Sub Beantworten(sender As Object, e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso Not beantwortet.Contains(f)).ToList()
            beantwortet.Add(box)
            meldungen.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            Auslösen(box.Controls.OfType(Of Button)().First(Function(b) b.Text = "Yes" OrElse b.Text = "OK"), "OnClick", EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' This calls a protected Control method by name, such as OnClick, OnLeave or OnMouseDown,
    ''' which raises the event as if a user had acted.
    ''' </summary>
    Private Shared Sub Auslösen(c As Control, methode As String, e As EventArgs)
        GetType(Control).GetMethod(methode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Feld searches nested child controls too and takes the first match. An unknown name throws.
    ''' </summary>
    Private Shared Function Feld(Of T As Control)(dlg As Form, name As String) As T
        Return CType(dlg.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Tippt den Text ein und verlässt das Feld.</summary>
    Private Shared Sub Eingeben(dlg As Form, name As String, text As String)
        Dim box = Feld(Of TextBox)(dlg, name)
        box.Text = text
        ' Leave is raised directly because focus never actually moves. This runs the checks that
        ' fire when the field is left.
        Auslösen(box, "OnLeave", EventArgs.Empty)
    End Sub

    Private Shared Sub Drücken(dlg As Form, name As String)
        Dim knopf = Feld(Of Button)(dlg, name)
        ' OnClick would run even on a disabled button, so the test asserts Enabled first and puts
        ' the name in the failure message.
        Assert.True(knopf.Enabled, name)
        Auslösen(knopf, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Klickt im Grid die Zeile, deren Spalte den Text zeigt.</summary>
    Private Shared Sub Wählen(dlg As Form, grid As String, spalte As String, text As String)
        Dim g = Feld(Of DataGrid)(dlg, grid)
        Dim tabelle = CType(g.DataSource, DataTable)
        ' The row is found with a DataTable filter, and its index in the table is used as the grid
        ' row. This holds only while the grid shows the rows in table order. Column 1 is the cell
        ' that gets clicked.
        Dim r = g.GetCellBounds(tabelle.Rows.IndexOf(tabelle.Select(spalte & " = '" & text & "'")(0)), 1)
        ' The mouse-down lands 2 pixels inside that cell, which selects the row through the grid's
        ' own handler.
        Auslösen(g, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, r.X + 2, r.Y + 2, 0))
    End Sub

    Private Shared Function Zeigen(Of T As {Form, New})() As T
        Dim dlg As New T()
        ' The form opens non-modally, and DoEvents lets its load handling run before any control
        ' is used.
        dlg.Show()
        Application.DoEvents()
        Return dlg
    End Function

    ''' <summary>
    ''' Each call opens a connection through Allgemein.ConnectToAccess. It returns Nothing when
    ''' there is no row, otherwise the raw value, which may be a number or a string.
    ''' </summary>
    Private Function Wert(sql As String, ParamArray werte As Object()) As Object
        Dim cmd As New OleDb.OleDbCommand(sql, Allgemein.ConnectToAccess())
        For Each w In werte
            cmd.Parameters.AddWithValue("?", w)
        Next
        Dim rdr = cmd.ExecuteReader()
        Dim v = If(rdr.Read(), rdr.GetValue(0), Nothing)
        rdr.Close()
        Return v
    End Function

    ''' <summary>
    ''' Team 1 is loaded as a template and its fields are overwritten, then it is stored as a new
    ''' row. The id is read back by name, so the name must be unique.
    ''' </summary>
    Private Function NeuesTeam(name As String, kurz As String, jahr As Integer, block As Integer) As Long
        Dim tm As New Team
        tm.SelAllByTmId(conn, 1)
        tm.Abschließen()
        tm.TeamName = name : tm.TeamAbk = kurz : tm.TourJahr = jahr : tm.TStartNr = block
        Assert.True(tm.insAll(conn, Nothing))
        Return CLng(Wert("SELECT TeamId FROM Team WHERE TeamName = ?", name))
    End Function

    ''' <summary>
    ''' The id is looked up by surname, so every surname a test uses must be unique.
    ''' </summary>
    Private Function NeuerFahrer(name As String, Optional kletterer As Boolean = False, Optional gewicht As Integer = 70) As Long
        Dim fhr As New Fahrer With {.FhrName = name, .Vorname = "V", .Nation = "GER", .Debut = 2026, .GebDatumJJ = 1996, .Groesse = 180, .Gewicht = gewicht, .Kletterer = kletterer}
        Assert.True(fhr.insAll(conn, Nothing))
        Return CLng(Wert("SELECT FahrerId FROM Fahrer WHERE Name = ?", name))
    End Function

    Private Sub Zuordnen(teamId As Long, fahrerId As Long, jahr As Integer, stNr As Integer)
        Dim tt As New TourTeilnehmer With {.TeamId = teamId, .FahrerId = fahrerId, .TourJahr = CShort(jahr), .StartNr = CShort(stNr)}
        Assert.True(tt.insAll(conn, Nothing))
    End Sub

    Private Sub NeueTour(jahr As Integer, status As String)
        Dim tour As New Tour With {.TourJahr = jahr, .AutorBenId = 1, .StartDatum = New Date(jahr, 7, 4), .Beschreibung = "Tour " & jahr}
        Dim trans = conn.BeginTransaction()
        ' Inserting the tour needs a transaction. The status is set afterwards in its own call
        ' without one.
        Assert.True(tour.insTour(conn, trans))
        trans.Commit()
        Assert.True(tour.updStatus(conn, Nothing, jahr, status))
    End Sub

    <Fact>
    Public Sub Team_kopieren_ändern_und_mit_Fahrern_löschen()
        Using dlg = Zeigen(Of TeamDialog)()
            Wählen(dlg, "Teams", "TmName", "Vorlage-Team")
            Drücken(dlg, "btnKop")
            Eingeben(dlg, "TeamName", "Team Nordwind")
            Eingeben(dlg, "Kurzform", "NOR")
            Eingeben(dlg, "Tourjahr", "2026")
            Eingeben(dlg, "StNrVon", "21")
            ' Start number 21 opens a block of nine, so the block ends at 29.
            Assert.Equal("29", Feld(Of TextBox)(dlg, "StNrBis").Text)
            Feld(Of ListBox)(dlg, "Trikot1").SelectedItem = "blau"
            Feld(Of ListBox)(dlg, "Herkunft").SelectedItem = "Niederlande"
            Drücken(dlg, "btnNew")
            ' Start number 21 gives TStartNr 2. The list choices are stored as their codes, 'bla'
            ' and 'NED'. Farbe2 and Sponsor1 come from the copied template.
            Dim id = CLng(Wert("SELECT TeamId FROM Team WHERE TeamName = 'Team Nordwind' AND Kurzform = 'NOR' AND TourJahr = 2026 AND TStartNr = 2 " &
                               "AND Farbe1 = 'bla' AND Farbe2 = 'rot' AND Herkunft = 'NED' AND Sponsor1 = 'Vorlage' AND Status = 'neu'"))

            ' Ein zweites Team desselben Jahres bekommt den Startnummern-Block nicht.
            Wählen(dlg, "Teams", "TmName", "Vorlage-Team")
            Drücken(dlg, "btnKop")
            Eingeben(dlg, "Tourjahr", "2026")
            Eingeben(dlg, "StNrVon", "21")
            Assert.Contains("Team-Startnummer existiert bereits", meldungen)
            Assert.False(Feld(Of Button)(dlg, "btnNew").Enabled)

            Wählen(dlg, "Teams", "TmName", "Team Nordwind")
            Drücken(dlg, "btnArb")
            Eingeben(dlg, "UCI", "PRO")
            Drücken(dlg, "btnUpd")
            Assert.Equal("PRO", Wert("SELECT UCI FROM Team WHERE TeamId = ?", id))

            ' Deleting the team also deletes its assigned rider, which is the only TourTeilnehmer
            ' row.
            Zuordnen(id, NeuerFahrer("Berger"), 2026, 21)
            Wählen(dlg, "Teams", "TmName", "Team Nordwind")
            Drücken(dlg, "btnDel")
            Assert.Equal(0L, Wert("SELECT COUNT(*) FROM Team WHERE TeamId = ?", id))
            Assert.Equal(0L, Wert("SELECT COUNT(*) FROM TourTeilnehmer"))
        End Using
    End Sub

    <Fact>
    Public Sub Fahrer_anlegen_ändern_mit_Historie_und_löschen()
        Using dlg = Zeigen(Of FahrerDialog)()
            ' The invalid year is rejected before the valid one is entered.
            Eingeben(dlg, "AktJahr", "20x6")
            Eingeben(dlg, "AktJahr", "2026")
            Eingeben(dlg, "FhrName", "Claassen")
            Wählen(dlg, "Nation", "Kurz", "NED")
            Eingeben(dlg, "Vorname", "Pieter")
            Eingeben(dlg, "GebJJJJ", "1995")
            Eingeben(dlg, "Größe", "176")
            Eingeben(dlg, "Gewicht", "64")
            Feld(Of CheckBox)(dlg, "EigClas").Checked = True
            Drücken(dlg, "btnNew")
            Dim id = CLng(Wert("SELECT FahrerId FROM Fahrer WHERE Name = 'Claassen' AND Vorname = 'Pieter' AND Herkunft = 'NED' " &
                               "AND GebDatJJJJ = 1995 AND Größe = 176 AND Gewicht = 64 AND JJJJDebut = 2026 AND Classement = 1"))

            ' Der nächste neue Fahrer beginnt ohne die Eigenschaften des vorigen.
            Eingeben(dlg, "FhrName", "Dekker")
            Assert.False(Feld(Of CheckBox)(dlg, "EigClas").Checked)
            Wählen(dlg, "Nation", "Kurz", "NED")
            Feld(Of CheckBox)(dlg, "EigSpr").Checked = True
            Drücken(dlg, "btnNew")
            ' Dekker is stored with Sprinter 1 and with Classement 0, because the checkbox was
            ' reset.
            Dim dekker = CLng(Wert("SELECT FahrerId FROM Fahrer WHERE Name = 'Dekker' AND Classement = 0 AND Sprinter = 1"))

            ' Ändern überträgt die Eigenschaften auf den Tour-Teilnehmer des Jahres.
            Zuordnen(NeuesTeam("Team Nordwind", "NOR", 2026, 1), dekker, 2026, 11)
            Eingeben(dlg, "FhrName", "")
            Wählen(dlg, "Fahrer", "FName", "Dekker")
            Feld(Of CheckBox)(dlg, "EigTmp").Checked = True
            Drücken(dlg, "btnUpd")
            ' Changing the rider writes Tempo to Fahrer and RoTempo to the rider's TourTeilnehmer
            ' row of the year.
            Assert.Equal(1L, Wert("SELECT Tempo FROM Fahrer WHERE FahrerId = ? AND Herkunft = 'NED'", dekker))
            Assert.Equal(1L, Wert("SELECT RoTempo FROM TourTeilnehmer WHERE FahrerId = ?", dekker))

            ' Historie des allein gefundenen Fahrers ergänzen, ändern und löschen; für ein Jahr mit
            ' Historie wird das Einfügen nicht mehr angeboten.
            Eingeben(dlg, "FhrName", "Claassen")
            Eingeben(dlg, "Jahr", "2025")
            Eingeben(dlg, "PlatzGes", "20")
            ' Ein getippter Buchstabe wird erst beim Verlassen des Felds geprüft.
            Feld(Of TextBox)(dlg, "EtpSiege").Text = "x"
            Feld(Of TextBox)(dlg, "EtpSiege").Text = ""
            ' The "x" was cleared before any Leave, so no check runs and the insert succeeds.
            Drücken(dlg, "btnHistIns")
            Eingeben(dlg, "Jahr", "2026")
            Eingeben(dlg, "PlatzGes", "12")
            Drücken(dlg, "btnHistIns")
            Wählen(dlg, "Fahrer", "FName", "Claassen")
            Assert.False(Feld(Of Button)(dlg, "btnHistIns").Enabled)
            Feld(Of ListBox)(dlg, "HistJahr").SelectedItem = "2026"
            Eingeben(dlg, "PlatzGes", "8")
            Drücken(dlg, "btnHistUpd")
            Assert.Equal(8L, Wert("SELECT PlatzGesamt FROM FahrerHistorie WHERE FahrerId = ? AND Tourjahr = 2026", id))
            ' Ein getipptes Jahr mit Historie ändert dessen Zeile und keine andere.
            Eingeben(dlg, "Jahr", "2025")
            Eingeben(dlg, "PlatzGes", "3")
            Drücken(dlg, "btnHistUpd")
            ' In year order the places read 3 for 2025 and 8 for 2026, so only the typed year
            ' changed.
            Assert.Equal("3 8", Wert("SELECT group_concat(PlatzGesamt, ' ') FROM (SELECT PlatzGesamt FROM FahrerHistorie WHERE FahrerId = ? ORDER BY Tourjahr)", id))
            Feld(Of ListBox)(dlg, "HistJahr").SelectedItem = "2025"
            Drücken(dlg, "btnHistDel")
            ' After 2025 is deleted, only the 2026 row with place 8 remains.
            Assert.Equal(8L, Wert("SELECT PlatzGesamt FROM FahrerHistorie"))

            Wählen(dlg, "Fahrer", "FName", "Claassen")
            Drücken(dlg, "btnDel")
            Assert.Equal(0L, Wert("SELECT COUNT(*) FROM Fahrer WHERE FahrerId = ?", id))
        End Using
    End Sub

    <Fact>
    Public Sub Team_Fahrer_zuordnen_verschieben_entfernen_nummerieren()
        Dim team = NeuesTeam("Team Nordwind", "NOR", 2026, 1)
        For i = 1 To 9
            NeuerFahrer("Nord" & i, kletterer:=(i = 1))
        Next
        Zuordnen(NeuesTeam("Team Süd", "SUD", 2026, 2), NeuerFahrer("Süd1"), 2026, 21)
        Using dlg = Zeigen(Of TeamFhrDialog)()
            Wählen(dlg, "Teams", "TmName", "Team Nordwind")
            Drücken(dlg, "btnBearb")
            For i = 1 To 9
                Wählen(dlg, "FahrerAlle", "FName", "Nord" & i)
                Drücken(dlg, "btnZuordAll")
            Next
            ' Riders assigned in order get consecutive numbers from block 1, 11 to 19. The ninth
            ' makes the team "kpl".
            Assert.Equal("11 12 13 14 15 16 17 18 19", StartNummern(team))
            Assert.Equal("kpl", Wert("SELECT Status FROM Team WHERE TeamId = ?", team))
            Assert.Equal(1L, Wert("SELECT RoChef FROM TourTeilnehmer t JOIN Fahrer f ON f.FahrerId = t.FahrerId WHERE f.Name = 'Nord1'"))

            Wählen(dlg, "FahrerZu", "FName", "Nord2")
            Drücken(dlg, "btnFhrUp")
            ' Moving Nord2 up gives it number 11.
            Assert.Equal(11L, Wert("SELECT StartNr FROM TourTeilnehmer t JOIN Fahrer f ON f.FahrerId = t.FahrerId WHERE f.Name = 'Nord2'"))

            ' Nach dem Entfernen aus dem vollen Team ist es nicht mehr komplett.
            Wählen(dlg, "FahrerZu", "FName", "Nord5")
            Drücken(dlg, "btnDel")
            Assert.Equal("neu", Wert("SELECT Status FROM Team WHERE TeamId = ?", team))
            Drücken(dlg, "btnNumm")
            ' Renumbering closes the gap left by Nord5, so eight riders get 11–18. Setting the
            ' team complete then marks it "kpl" again.
            Assert.Equal("11 12 13 14 15 16 17 18", StartNummern(team))
            Drücken(dlg, "btnTmVll")
            Assert.Equal("kpl", Wert("SELECT Status FROM Team WHERE TeamId = ?", team))
            ' Nach dem Neulesen der Teams bearbeitet Bearbeiten weiter das gewählte Team.
            Drücken(dlg, "btnBearb")
            Assert.Equal("Team Nordwind", Feld(Of TextBox)(dlg, "TeamNameB").Text)

            ' Aus dem anderen Team geholt, wieder entfernt: ein zweites Holen findet keine alte
            ' Zuordnung mehr, wird zurückgerollt, und der nächste Auftrag läuft.
            Wählen(dlg, "FahrerAlle", "FName", "Süd1")
            Drücken(dlg, "btnZuordAll")
            Wählen(dlg, "FahrerZu", "FName", "Süd1")
            Drücken(dlg, "btnDel")
            Wählen(dlg, "FahrerAlle", "FName", "Süd1")
            Drücken(dlg, "btnZuordAll")
            Assert.Contains("Zuordnung nicht ausgeführt", meldungen)
            Drücken(dlg, "btnNumm")

            ' Scheitert die Neu-Nummerierung an einer Zuordnung eines anderen Jahres, bekommt der
            ' nächste Fahrer die freie Nummer von vorher.
            For Each name In {"Nord8", "Nord9"}
                Wählen(dlg, "FahrerZu", "FName", name)
                Drücken(dlg, "btnDel")
            Next
            ' Alt is a 2025 assignment to the same team, which is what makes the renumbering fail.
            Zuordnen(team, NeuerFahrer("Alt"), 2025, 10)
            Wählen(dlg, "Teams", "TmName", "Team Nordwind")
            Drücken(dlg, "btnBearb")
            Drücken(dlg, "btnNumm")
            Assert.Contains("Neu-Nummerierung nicht ausgeführt", meldungen)
            Wählen(dlg, "FahrerAlle", "FName", "Nord5")
            Drücken(dlg, "btnZuordAll")
            ' StartNummern includes every year, so 10 is Alt. Numbers 11–16 are the six remaining
            ' riders, and Nord5 gets the free number 17.
            Assert.Equal("10 11 12 13 14 15 16 17", StartNummern(team))
        End Using
    End Sub

    ''' <summary>
    ''' StartNummern returns all numbers of the team, from any year, in ascending order, separated
    ''' by spaces. StartNr is read as a 16-bit value.
    ''' </summary>
    Private Function StartNummern(team As Long) As String
        Dim cmd As New OleDb.OleDbCommand("SELECT StartNr FROM TourTeilnehmer WHERE TeamId = ? ORDER BY StartNr", Allgemein.ConnectToAccess())
        cmd.Parameters.AddWithValue("?", team)
        Dim rdr = cmd.ExecuteReader()
        Dim nummern As New List(Of String)
        While rdr.Read()
            nummern.Add(rdr.GetInt16(0).ToString())
        End While
        rdr.Close()
        Return String.Join(" ", nummern)
    End Function

    <Fact>
    Public Sub Fahrer_aus_Vorlage_Team_mit_seinen_Rollen_zuordnen()
        Dim kletterer = NeuerFahrer("Moretti", kletterer:=True, gewicht:=60)
        ' Moretti becomes a 2025 rider of team 1 with number 11, so btnZuordVj has a previous-year
        ' assignment to copy.
        Zuordnen(1, kletterer, 2025, 11)
        NeuerFahrer("Neri")
        Dim team = NeuesTeam("Zeta-Team", "ZET", 2026, 2)
        Using dlg = Zeigen(Of TeamFhrDialog)()
            Wählen(dlg, "Teams", "TmName", "Zeta-Team")
            Drücken(dlg, "btnBearb")
            Assert.Equal("2026", Feld(Of TextBox)(dlg, "TourjahrB").Text)
            Wählen(dlg, "Teams", "TmName", "Vorlage-Team")
            Drücken(dlg, "btnVorl")
            Assert.Equal("Vorlage-Team", Feld(Of TextBox)(dlg, "TeamNameV").Text)
            Wählen(dlg, "FahrerBisher", "FName", "Moretti")
            ' Ein Blick auf einen anderen Fahrer ändert nicht, wen die Vorlage zuordnet.
            Wählen(dlg, "FahrerAlle", "FName", "Neri")
            Drücken(dlg, "btnZuordVj")
        End Using
        Assert.Empty(meldungen)
        ' Zeta-Team has block 2, so Moretti gets 21. His climber role becomes RoKlett, and his
        ' weight of 60 becomes GewAkt.
        Assert.Equal(1L, Wert("SELECT COUNT(*) FROM TourTeilnehmer WHERE TeamId = ? AND FahrerId = ? AND Jahr = 2026 AND StartNr = 21 " &
                              "AND RoKlett = 1 AND GewAkt = 60", team, kletterer))
    End Sub

    <Fact>
    Public Sub Dialoge_öffnen_ohne_Fahrer_und_Touren_und_leere_Listen_nehmen_den_Fokus()
        Using dlg = Zeigen(Of TeamFhrDialog)()
            Assert.False(dlg.IsDisposed)
            Wählen(dlg, "Teams", "TmName", "Vorlage-Team")
            Drücken(dlg, "btnBearb")
            ' Focus returns True only if the empty grid can take the focus.
            Assert.True(Feld(Of DataGrid)(dlg, "FahrerZu").Focus())
        End Using
        Using dlg = Zeigen(Of FahrerLstgDialog)()
            Assert.True(Feld(Of DataGrid)(dlg, "TJahre").Focus())
        End Using
    End Sub

    <Fact>
    Public Sub Leistung_aller_Teilnehmer_eines_Tourjahres_aktualisieren()
        NeueTour(2026, "frg")
        Dim team = NeuesTeam("Team Nordwind", "NOR", 2026, 1)
        Zuordnen(team, NeuerFahrer("Berger", kletterer:=True), 2026, 11)
        Zuordnen(team, NeuerFahrer("Claassen"), 2026, 12)
        Using dlg = Zeigen(Of FahrerLstgDialog)()
            Wählen(dlg, "TJahre", "TJahr", "2026")
            Drücken(dlg, "btnUpd")
        End Using
        Assert.Contains("Leistung neu bestimmt", meldungen)
        ' After the update, no rider of the year has a JForm below 80. Berger, the climber, ends
        ' above Claassen, and each rider gets a 2026 history row.
        Assert.Equal(0L, Wert("SELECT COUNT(*) FROM TourTeilnehmer WHERE JForm < 80"))
        Assert.True(CDbl(Wert("SELECT JForm FROM TourTeilnehmer WHERE StartNr = 11")) > CDbl(Wert("SELECT JForm FROM TourTeilnehmer WHERE StartNr = 12")))
        Assert.Equal(2L, Wert("SELECT COUNT(*) FROM FahrerHistorie WHERE Tourjahr = 2026"))
    End Sub

    <Fact>
    Public Sub Teams_eines_Tourjahres_mit_Startblock_und_Fahrerzahl_prüfen()
        NeueTour(2026, "frg")
        Dim nord = NeuesTeam("Team Nordwind", "NOR", 2026, 1)
        NeuesTeam("Team Suedwind", "SUD", 2026, 2)
        For i = 1 To 9
            Zuordnen(nord, NeuerFahrer("Nord" & i), 2026, 10 + i)
        Next
        Using dlg = Zeigen(Of TourTeamCheck)()
            Feld(Of ListBox)(dlg, "lstJahr").SelectedItem = "2026"
            Assert.Equal("frg", Feld(Of TextBox)(dlg, "Status").Text)
            Dim texte = dlg.Controls.Cast(Of Control)().Where(Function(c) c.Visible).Select(Function(c) c.Text).ToList()
            ' Each team shows its abbreviation, its block code, its rider count and its name, in
            ' that order. Nordwind has 9 riders and Suedwind 0.
            Assert.Equal({"NOR", "01x", "9", "Team Nordwind", "SUD", "02x", "0", "Team Suedwind"}, texte.Where(Function(t) {"NOR", "SUD", "01x", "02x", "9", "0", "Team Nordwind", "Team Suedwind"}.Contains(t)).ToArray())
        End Using
        ' The missing jersey file name is built from the abbreviation, here NOR.
        Assert.Contains("Grafik für Trikot 'trkNORob.JPG' fehlt" & vbCrLf & "Bitte unter \Controls\ speichern", meldungen)
    End Sub
End Class
