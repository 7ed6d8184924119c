' Lets a user create a tour for a new year or edit the stored tour of a given year, with the
' weather, the start date and four version choices. On load it builds six lookup DataTables and
' binds them to DataGrids, and in update mode it first reads the stored tour through dbTour into
' the fields and text boxes. It then fills the grids from the type catalog through dbTyp. Each
' text box validates its value when focus leaves it, and each grid takes a value from a click or a
' one-row key move; both set an OK flag. After every change checkEingabe enables the OK button
' only when all flags are set and the date is real. OK copies the fields into dbTour and inserts
' or updates inside one OleDb transaction, committing when the call reports success and rolling
' back otherwise.
Option Strict Off
Option Explicit On

Imports System.Data
Imports OleDb
Imports System.Windows.Forms

Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.Simulator

''' <summary>
''' Holds every entered value twice, as text in a control and as a typed field, and saves only the
''' typed fields. Each value has an OK flag that a handler sets and checkEingabe reads. The create,
''' form, fill order in the Load handler is needed because the fill methods write into the
''' DataTables that the create methods made.
''' </summary>
Public Class TourNeuDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaced in the Load handler by the connection from Allgemein.ConnectToAccess, which every
    ''' later database call uses.
    ''' </summary>
    Dim conn As OleDbConnection = New OleDbConnection()
    ''' <summary>
    ''' Nothing until OK is clicked, so the version lookups made during load and grid selection pass
    ''' Nothing for it.
    ''' </summary>
    Dim trans As OleDbTransaction

    Dim dbAllgemein As Allgemein = New Allgemein()
    ''' <summary>
    ''' One Tour object serves the load in update mode, the duplicate-year check and the final save,
    ''' and each read is closed with Abschließen before the next.
    ''' </summary>
    Dim dbTour As Tour = New Tour()
    Dim dbBen As Benutzer = New Benutzer()
    ''' <summary>
    ''' Reused for every catalog lookup; each select is closed with Abschließen before another
    ''' starts, because the object holds one query at a time.
    ''' </summary>
    Dim dbTyp As Typ = New Typ()
    ''' <summary>
    ''' Result of insTour or updAll; it decides between Commit and Rollback.
    ''' </summary>
    Dim dbOK As Boolean
    ''' <summary>
    ''' True when the update-mode read found a tour row for _TourJJJJ.
    ''' </summary>
    Dim dbFound As Boolean

    Dim smFunk As SmFunktionen = New SmFunktionen()
    Dim smHilfe As helpFenvaLin = New helpFenvaLin()

    ' Datagrids
    Dim _dsTableWS As DataTable
    ''' <summary>
    ''' With _dsTableWS these six tables each back one grid, in this order: wind strength, wind
    ''' direction, then the BrgPunkte, SprPunkte, Prämien and AnzFhr versions.
    ''' </summary>
    Dim _dsTableWR As DataTable
    Dim _dsTableVBP As DataTable
    Dim _dsTableVSP As DataTable
    Dim _dsTableVPr As DataTable
    Dim _dsTableVAF As DataTable
    ''' <summary>
    ''' Scratch column and row reused by the create and fill methods; no value in them lasts beyond
    ''' one method call.
    ''' </summary>
    Dim _dsColumn As DataColumn
    Dim _dsRow As DataRow

    ''' <summary>
    ''' Each style's MappingName must equal its DataTable's name, e.g. "WiSt", or the grid ignores
    ''' the style and shows default columns.
    ''' </summary>
    Dim _dsTableStyleWS As New DataGridTableStyle
    Dim _dsTableStyleWR As New DataGridTableStyle
    Dim _dsTableStyleVBP As New DataGridTableStyle
    Dim _dsTableStyleVSP As New DataGridTableStyle
    Dim _dsTableStyleVPr As New DataGridTableStyle
    Dim _dsTableStyleVAF As New DataGridTableStyle

    ''' <summary>
    ''' Row index last entered or clicked in any of the six grids, so it is shared by all of them.
    ''' The CurrentCellChanged handlers compare against it to tell a keyboard move from a click.
    ''' </summary>
    Dim GridRowSelected As Integer

    ''' <summary>
    ''' True edits the tour of the year passed to the constructor; False creates a new one.
    ''' </summary>
    Dim _Update As Boolean
    ''' <summary>
    ''' Saved as AutorBenId of the tour.
    ''' </summary>
    Dim _BenId As Int64
    ''' <summary>
    ''' In update mode the year to load; in insert mode overwritten by each valid year typed in. It
    ''' is also the year used in the date check and in StartDatum.
    ''' </summary>
    Dim _TourJJJJ As Integer
    ''' <summary>
    ''' Day and month of the start date, each range-checked alone; they are joined with the year
    ''' only in checkEingabe and on save.
    ''' </summary>
    Dim _TT As Integer
    Dim _MM As Integer
    Dim _Beschreibung As String
    Dim _Temperatur As Integer
    Dim _Bewölkung As Integer
    Dim _RegenStärke As Integer
    Dim _RegenQuote As Integer
    ''' <summary>
    ''' Code of the chosen wind strength and direction, taken from the hidden first column of their
    ''' grids.
    ''' </summary>
    Dim _WindSt As Integer
    Dim _WindRicht As Integer

    ''' <summary>
    ''' Version codes chosen in the four version grids; 0 means no choice, and selectVBP and its
    ''' siblings treat it as not set.
    ''' </summary>
    Dim _VBP As Integer
    Dim _VSP As Integer
    Dim _VPr As Integer
    Dim _VAF As Integer

    ''' <summary>
    ''' All fourteen flags start False; a field becomes OK only by a passed check, a grid choice or
    ''' a value loaded in update mode.
    ''' </summary>
    Dim _TourJOK As Boolean
    Dim _BeschrOK As Boolean
    Dim _TempOK As Boolean
    Dim _WolkOK As Boolean
    Dim _RegStOK As Boolean
    Dim _RegQOK As Boolean
    Dim _WindOK As Boolean
    Dim _WiRiOK As Boolean
    Dim _DatTTOK As Boolean
    Dim _DatMMOK As Boolean
    Dim _VersBPOK As Boolean
    Dim _VersSPOK As Boolean
    Dim _VersPrOK As Boolean
    Dim _VersAFOK As Boolean

    ''' <summary>
    ''' Tables are created and styled first, so the fill methods have tables to write into. The
    ''' stored tour is read next, so the fill methods can match its wind codes and versions and show
    ''' their descriptions. checkEingabe runs last, on the complete state.
    ''' </summary>
    Private Sub TourNeuForm_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        conn = Allgemein.ConnectToAccess()
        createWiStTable()
        formWiStTable()
        createWiRiTable()
        formWiRiTable()
        createVBPTable()
        formVBPTable()
        createVSPTable()
        formVSPTable()
        createVPrTable()
        formVPrTable()
        createVAFTable()
        formVAFTable()
        ' Only in update mode is anything preloaded; in insert mode all flags stay False and the
        ' user must fill every field.
        If _Update Then
            dbTour.selAllByJahr(conn, _TourJJJJ)
            ' Only the first row returned for the year is used.
            dbFound = dbTour.ReadNextAll()
            If dbFound Then
                TourJahr.Text = dbTour.TourJahr
                ' Locking the year makes TourJahr_Leaved exit at once, so the existing year is not
                ' rejected as already taken.
                TourJahr.ReadOnly = True
                TourJahr.BackColor = Color.WhiteSmoke
                _TourJOK = True
                ' Description and temperature count as entered only when stored with content or
                ' above 0. Otherwise the user must supply them, e.g. a stored temperature of 0
                ' leaves _TempOK False until a value from 1 to 35 is typed.
                If dbTour.Beschreibung > "" Then
                    _Beschreibung = dbTour.Beschreibung
                    Beschr.Text = _Beschreibung
                    _BeschrOK = True
                End If
                If dbTour.Temperatur > 0 Then
                    _Temperatur = dbTour.Temperatur
                    ' The appended space lengthens the text seen by the TextChanged handlers, e.g.
                    ' 15 becomes "15 " of length 3, which is not Temp's jump length of 2; the
                    ' Leave handlers trim it off again.
                    Temp.Text = _Temperatur & " "
                    _TempOK = True
                End If
                ' Cloud, rain and rain quota are taken as stored, 0 included, and flagged OK
                ' without a range check.
                _Bewölkung = dbTour.Wolken
                Wolken.Text = _Bewölkung & " "
                _RegenStärke = dbTour.Regen
                RegenSt.Text = _RegenStärke & " "
                _RegenQuote = dbTour.Regenquote
                ReQuot.Text = _RegenQuote & " "
                _WindSt = dbTour.Wind
                ' Only the codes are kept here; fillWiSt and fillWiRi later find the matching rows
                ' and show their descriptions.
                _WindRicht = dbTour.WindRichtung
                _WolkOK = True
                _RegStOK = True
                _RegQOK = True
                _WindOK = True
                _WiRiOK = True
                ' Day and month are shown and flagged only in this branch; the year part of
                ' StartDatum is not read, since the date is rebuilt from _TourJJJJ on save.
                If dbTour.StartDatum.Day > 0 Then
                    _TT = dbTour.StartDatum.Day
                    ' Assigning an Integer to Text relies on the implicit conversion that Option
                    ' Strict Off allows.
                    DatTT.Text = _TT
                    _MM = dbTour.StartDatum.Month
                    DatMM.Text = _MM
                    _DatTTOK = True
                    _DatMMOK = True
                End If
                ' A stored version code of 0 leaves its flag False; fillVBP and its siblings later
                ' set the flag again through the select methods with the same rule.
                If dbTour.VersionBW > 0 Then
                    _VBP = dbTour.VersionBW
                    _VersBPOK = True
                End If
                If dbTour.VersionSW > 0 Then
                    _VSP = dbTour.VersionSW
                    _VersSPOK = True
                End If
                If dbTour.VersionPräm > 0 Then
                    _VPr = dbTour.VersionPräm
                    _VersPrOK = True
                End If
                If dbTour.VersionAF > 0 Then
                    _VAF = dbTour.VersionAF
                    _VersAFOK = True
                End If
            End If
            ' Closes the tour read before the grids are filled on the same connection.
            dbTour.Abschließen(False)
            ' Keeps Tab navigation from stopping on the locked year.
            TourJahr.TabStop = False
        End If
        ' Each fill reads its catalog, and the four version fills also call their select method,
        ' which shows the description for the preloaded code and sets its flag.
        fillWiSt()
        fillWiRi()
        fillVBP()
        fillVSP()
        fillVPr()
        fillVAF()
        checkEingabe()
    End Sub

    ''' <summary>
    ''' upd chooses insert or update, benId becomes the tour's author, and jahr is the year to load;
    ''' in insert mode jahr is overwritten as soon as a valid year is typed.
    ''' </summary>
    Public Sub New(ByVal upd As Boolean, ByVal benId As Int64, ByVal jahr As Int32)
        MyBase.New()

        _Update = upd
        _BenId = benId
        _TourJJJJ = jahr

        InitializeComponent()

    End Sub

#Region "EventHandling"
    '   Eingabe-Prüfung und Hilfe

#Region "Tour"

    ''' <summary>
    ''' Moving focus after four characters raises Leave on TourJahr and so starts its validation at
    ''' once.
    ''' </summary>
    Private Sub TourJahr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TourJahr.TextChanged
        If TourJahr.TextLength = 4 Then
            Beschr.Focus()
        End If
    End Sub

    Private Sub TourJahr_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles TourJahr.Leave
        ' A locked year belongs to the tour being edited and keeps its loaded state.
        If TourJahr.ReadOnly Then Exit Sub
        ' A year needs exactly four characters and must pass CheckStr_NumLim with the limits 1900
        ' and 2050; only then is the database asked whether the year is free.
        If TourJahr.Text.Length <> 4 Then
            MessageBox.Show("Bitte 4-stellige Jahreszahl eingeben", "Eingabefehler", MessageBoxButtons.OK, MessageBoxIcon.Information)
            _TourJOK = False
        ElseIf smFunk.CheckStr_NumLim(TourJahr.Text, 1900, 2050) Then
            _TourJOK = True
            _TourJJJJ = CInt(TourJahr.Text)
            ' A True result means a tour already exists for the year, so the new one is refused
            ' and _TourJOK is reset. The select is closed whatever it found.
            If dbTour.selStaDatByJahr(conn, _TourJJJJ) Then
                MessageBox.Show("Tour-Jahr bereits eingerichtet", "Eingabefehler", MessageBoxButtons.OK, MessageBoxIcon.Information)
                _TourJOK = False
            End If
            dbTour.Abschließen(False)
            ' Select(0, 0) clears the selection of an accepted value; on failure the text is
            ' selected instead so it can be typed over, but focus is not forced back.
            TourJahr.Select(0, 0)
        Else : _TourJOK = False
        End If
        If Not _TourJOK Then
            TourJahr.SelectAll()
        End If
        checkEingabe()
    End Sub

    Private Sub Beschr_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles Beschr.Leave
        ' At least six characters are needed, counted before trimming; the stored description is
        ' the trimmed text. On failure focus is sent back to the box.
        If Beschr.Text.Length < 6 Then
            MessageBox.Show("Bitte Tour beschreiben", "Eingabefehler", MessageBoxButtons.OK, MessageBoxIcon.Information)
            _BeschrOK = False
            Beschr.Focus()
        Else
            _BeschrOK = True
            _Beschreibung = Beschr.Text.Trim
            Beschr.Select(0, 0)
        End If
        checkEingabe()
    End Sub

    Private Sub Temp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Temp.TextChanged
        ' Two digits complete a temperature, so focus moves on to the cloud field, which raises
        ' Temp's Leave check.
        If Temp.TextLength = 2 Then
            Wolken.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Accepts only numbers from 1 to 35. On failure the text is selected and focus is forced back,
    ''' so the user cannot leave the field until it passes. checkEingabe runs first, so OK is
    ''' disabled before focus returns.
    ''' </summary>
    Private Sub Temp_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles Temp.Leave
        If Temp.Text.Length = 0 Then
            MessageBox.Show("Bitte Temperatur eingeben", "Eingabefehler", MessageBoxButtons.OK, MessageBoxIcon.Information)
            _TempOK = False
        ElseIf smFunk.CheckStr_NumLim(Temp.Text.Trim, 1, 35) Then
            _TempOK = True
            _Temperatur = CInt(Temp.Text.Trim)
            Temp.Select(0, 0)
        Else : _TempOK = False
        End If
        checkEingabe()
        If Not _TempOK Then
            Temp.SelectAll()
            Temp.Focus()
        End If
    End Sub

    Private Sub Wolken_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wolken.TextChanged
        ' Cloud cover is one digit, 0 to 8 eighths, so one typed character moves on to rain
        ' strength.
        If Wolken.TextLength = 1 Then
            RegenSt.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Range 0 to 8; an empty field is refused with its own message, and any failure returns focus
    ''' to the field.
    ''' </summary>
    Private Sub Wolken_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles Wolken.Leave
        If Wolken.Text.Length = 0 Then
            MessageBox.Show("Bitte Stärke der Bewölkung in Achtel eingeben", "Eingabefehler", MessageBoxButtons.OK, MessageBoxIcon.Information)
            _WolkOK = False
        ElseIf smFunk.CheckStr_NumLim(Wolken.Text.Trim, 0, 8) Then
            _WolkOK = True
            _Bewölkung = CInt(Wolken.Text.Trim)
            Wolken.Select(0, 0)
        Else : _WolkOK = False
        End If
        checkEingabe()
        If Not _WolkOK Then
            Wolken.SelectAll()
            Wolken.Focus()
        End If
    End Sub

    Private Sub RegenSt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegenSt.TextChanged
        ' Rain strength is also one digit, so one character moves on to the rain quota.
        If RegenSt.TextLength = 1 Then
            ReQuot.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Range 0 to 8 eighths, with the same refocusing as the cloud field.
    ''' </summary>
    Private Sub RegenSt_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegenSt.Leave
        If RegenSt.Text.Length = 0 Then
            MessageBox.Show("Bitte Stärke des Regens in Achtel eingeben", "Eingabefehler", MessageBoxButtons.OK, MessageBoxIcon.Information)
            _RegStOK = False
        ElseIf smFunk.CheckStr_NumLim(RegenSt.Text.Trim, 0, 8) Then
            _RegStOK = True
            _RegenStärke = CInt(RegenSt.Text.Trim)
            RegenSt.Select(0, 0)
        Else : _RegStOK = False
        End If
        checkEingabe()
        If Not _RegStOK Then
            RegenSt.SelectAll()
            RegenSt.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Range 0 to 100 percent. The field has no TextChanged jump because its length can be one to
    ''' three digits.
    ''' </summary>
    Private Sub ReQuot_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReQuot.Leave
        If ReQuot.Text.Length = 0 Then
            MessageBox.Show("Bitte Wahscheinlichkeit für Regen in Prozent eingeben", "Eingabefehler", MessageBoxButtons.OK, MessageBoxIcon.Information)
            _RegQOK = False
        ElseIf smFunk.CheckStr_NumLim(ReQuot.Text.Trim, 0, 100) Then
            _RegQOK = True
            _RegenQuote = CInt(ReQuot.Text.Trim)
            ReQuot.Select(0, 0)
        Else : _RegQOK = False
        End If
        checkEingabe()
        If Not _RegQOK Then
            ReQuot.SelectAll()
            ReQuot.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Selecting all on entry lets a loaded or earlier day be typed over at once.
    ''' </summary>
    Private Sub DatTT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatTT.Enter
        DatTT.SelectAll()
    End Sub

    ''' <summary>
    ''' Only 1 to 31 is checked here; whether the day exists in the month, e.g. 31 in month 4, is
    ''' left to the IsDate check in checkEingabe.
    ''' </summary>
    Private Sub DatTT_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatTT.Leave
        If DatTT.Text.Length = 0 Then
            MessageBox.Show("Bitte Tag eingeben", "Eingabefehler", MessageBoxButtons.OK, MessageBoxIcon.Information)
            _DatTTOK = False
        ElseIf smFunk.CheckStr_NumLim(DatTT.Text.Trim, 1, 31) Then
            _DatTTOK = True
            _TT = CInt(DatTT.Text.Trim)
            DatTT.Select(0, 0)
        Else : _DatTTOK = False
        End If
        checkEingabe()
        If Not _DatTTOK Then
            DatTT.SelectAll()
            DatTT.Focus()
        End If
    End Sub

    Private Sub DatMM_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatMM.Enter
        DatMM.SelectAll()
    End Sub

    ''' <summary>
    ''' Range 1 to 12; the whole date is checked only together in checkEingabe.
    ''' </summary>
    Private Sub DatMM_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatMM.Leave
        If DatMM.Text.Length = 0 Then
            MessageBox.Show("BiMMe Monat eingeben", "Eingabefehler", MessageBoxButtons.OK, MessageBoxIcon.Information)
            _DatMMOK = False
        ElseIf smFunk.CheckStr_NumLim(DatMM.Text.Trim, 1, 12) Then
            _DatMMOK = True
            _MM = CInt(DatMM.Text.Trim)
            DatMM.Select(0, 0)
        Else : _DatMMOK = False
        End If
        checkEingabe()
        If Not _DatMMOK Then
            DatMM.SelectAll()
            DatMM.Focus()
        End If
    End Sub

    ''' <summary>
    ''' MouseDown stores the hit row in GridRowSelected before the grid moves its current cell. When
    ''' CurrentCellChanged then fires, the row difference is 0 and the key handler does not take the
    ''' value a second time. Column 0 holds the hidden code and column 1 the description.
    ''' </summary>
    Private Sub gridWiSt_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles WindStärke.MouseDown
        Dim hti As DataGrid.HitTestInfo = WindStärke.HitTest(e.X, e.Y)
        Try
            GridRowSelected = hti.Row
            ' Only a hit on a cell takes a value.
            If hti.Type = DataGrid.HitTestType.Cell Then
                ' Reading Item as Integer and as text uses the late conversions that Option Strict
                ' Off permits.
                _WindSt = WindStärke.Item(hti.Row, 0)
                WSText.Text = WindStärke.Item(hti.Row, 1)
                _WindOK = True
                checkEingabe()
            End If
        Catch ex As Exception
            ' If reading the cell throws, the choice is cleared, but _WindOK keeps its earlier
            ' value.
            _WindSt = 0
            WSText.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all six grids. sender is late-bound to read CurrentRowIndex, which Option
    ''' Strict Off permits, and its row becomes the base for the next key move.
    ''' </summary>
    Private Sub grid_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles WindStärke.Enter, WindRichtung.Enter, BrgPunkte.Enter, SprPunkte.Enter, Prämien.Enter, AnzFhr.Enter
        GridRowSelected = sender.CurrentRowIndex
    End Sub

    ''' <summary>
    ''' CurrentCellChanged fires for clicks and key moves alike; only a move of exactly one row from
    ''' GridRowSelected is taken. E.g. with row 3 stored, Down moves to row 4, |4 − 3| = 1, so row
    ''' 4's code is taken and becomes the new base. A click leaves a difference of 0, and a jump of
    ''' several rows is ignored.
    ''' </summary>
    Private Sub gridWiSt_Key(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles WindStärke.CurrentCellChanged
        If Math.Abs(WindStärke.CurrentRowIndex - GridRowSelected) = 1 Then
            _WindSt = WindStärke.Item(WindStärke.CurrentRowIndex, 0)
            WSText.Text = WindStärke.Item(WindStärke.CurrentRowIndex, 1)
            GridRowSelected = WindStärke.CurrentRowIndex
            _WindOK = True
            checkEingabe()
        End If
    End Sub

    ''' <summary>
    ''' Same as the wind-strength click, for the direction grid and its WRText box.
    ''' </summary>
    Private Sub gridWiRi_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles WindRichtung.MouseDown
        Dim hti As DataGrid.HitTestInfo = WindRichtung.HitTest(e.X, e.Y)
        Try
            GridRowSelected = hti.Row
            If hti.Type = DataGrid.HitTestType.Cell Then
                _WindRicht = WindRichtung.Item(hti.Row, 0)
                WRText.Text = WindRichtung.Item(hti.Row, 1)
                _WiRiOK = True
                checkEingabe()
            End If
        Catch ex As Exception
            _WindRicht = 0
            WRText.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Same one-row rule as gridWiSt_Key, for the direction grid.
    ''' </summary>
    Private Sub gridWiRi_Key(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles WindRichtung.CurrentCellChanged
        If Math.Abs(WindRichtung.CurrentRowIndex - GridRowSelected) = 1 Then
            _WindRicht = WindRichtung.Item(WindRichtung.CurrentRowIndex, 0)
            WRText.Text = WindRichtung.Item(WindRichtung.CurrentRowIndex, 1)
            GridRowSelected = WindRichtung.CurrentRowIndex
            _WiRiOK = True
            checkEingabe()
        End If
    End Sub

#End Region ' Liste Tour

#Region "Version"

    ''' <summary>
    ''' Takes the version code from column 0 of the clicked cell and lets selectVBP show its
    ''' description and set the flag.
    ''' </summary>
    Private Sub gridVBP_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BrgPunkte.MouseDown
        Dim hti As DataGrid.HitTestInfo = BrgPunkte.HitTest(e.X, e.Y)
        Try
            GridRowSelected = hti.Row
            If hti.Type = DataGrid.HitTestType.Cell Then
                _VBP = BrgPunkte.Item(hti.Row, 0)
                selectVBP()
            End If
        Catch ex As Exception
            _VBP = 0
            VBPText.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' One-row key moves only, as for the wind grids; selectVBP does the lookup and the flag.
    ''' </summary>
    Private Sub gridVBP_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrgPunkte.CurrentCellChanged
        If Math.Abs(BrgPunkte.CurrentRowIndex - GridRowSelected) = 1 Then
            _VBP = BrgPunkte.Item(BrgPunkte.CurrentRowIndex, 0)
            GridRowSelected = BrgPunkte.CurrentRowIndex
            selectVBP()
        End If
    End Sub

    ''' <summary>
    ''' Shows the description of version _VBP and marks the choice as made for a code above 0.
    ''' </summary>
    Private Sub selectVBP()
        ' Looks up the catalog entry of group "ver", kind "brg" with the code as text, then closes
        ' the read before any other dbTyp use.
        dbTyp.selBWbyOKA(conn, trans, "ver", "brg", _VBP.ToString)
        VBPText.Text = dbTyp.Beschreibung
        dbTyp.Abschließen(False)
        ' The flag is set only for a code above 0; as on load, 0 counts as not set.
        _VersBPOK = (_VBP > 0)
        checkEingabe()
    End Sub

    ''' <summary>
    ''' Same click handling as the BrgPunkte grid, for SprPunkte and _VSP.
    ''' </summary>
    Private Sub gridVSP_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SprPunkte.MouseDown
        Dim hti As DataGrid.HitTestInfo = SprPunkte.HitTest(e.X, e.Y)
        Try
            GridRowSelected = hti.Row
            If hti.Type = DataGrid.HitTestType.Cell Then
                _VSP = SprPunkte.Item(hti.Row, 0)
                selectVSP()
            End If
        Catch ex As Exception
            _VSP = 0
            VSPText.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' One-row key moves only; selectVSP does the rest.
    ''' </summary>
    Private Sub gridVSP_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles SprPunkte.CurrentCellChanged
        If Math.Abs(SprPunkte.CurrentRowIndex - GridRowSelected) = 1 Then
            _VSP = SprPunkte.Item(SprPunkte.CurrentRowIndex, 0)
            GridRowSelected = SprPunkte.CurrentRowIndex
            selectVSP()
        End If
    End Sub

    ''' <summary>
    ''' Shows the description of version _VSP from the "ver"/"spr" catalog entries and marks the
    ''' choice as made only for a code above 0.
    ''' </summary>
    Private Sub selectVSP()
        dbTyp.selBWbyOKA(conn, trans, "ver", "spr", _VSP.ToString)
        VSPText.Text = dbTyp.Beschreibung
        dbTyp.Abschließen(False)
        _VersSPOK = (_VSP > 0)
        checkEingabe()
    End Sub

    ''' <summary>
    ''' Same click handling as the BrgPunkte grid, for Prämien and _VPr.
    ''' </summary>
    Private Sub gridVPr_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Prämien.MouseDown
        Dim hti As DataGrid.HitTestInfo = Prämien.HitTest(e.X, e.Y)
        Try
            GridRowSelected = hti.Row
            If hti.Type = DataGrid.HitTestType.Cell Then
                _VPr = Prämien.Item(hti.Row, 0)
                selectVPr()
            End If
        Catch ex As Exception
            _VPr = 0
            VPrText.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' One-row key moves only; selectVPr does the rest.
    ''' </summary>
    Private Sub gridVPr_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles Prämien.CurrentCellChanged
        If Math.Abs(Prämien.CurrentRowIndex - GridRowSelected) = 1 Then
            _VPr = Prämien.Item(Prämien.CurrentRowIndex, 0)
            GridRowSelected = Prämien.CurrentRowIndex
            selectVPr()
        End If
    End Sub

    ''' <summary>
    ''' Shows the description of version _VPr from the "ver"/"prm" catalog entries and marks the
    ''' choice as made only for a code above 0.
    ''' </summary>
    Private Sub selectVPr()
        dbTyp.selBWbyOKA(conn, trans, "ver", "prm", _VPr.ToString)
        VPrText.Text = dbTyp.Beschreibung
        dbTyp.Abschließen(False)
        _VersPrOK = (_VPr > 0)
        checkEingabe()
    End Sub

    ''' <summary>
    ''' Same click handling as the BrgPunkte grid, for AnzFhr and _VAF.
    ''' </summary>
    Private Sub gridVAnzF_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AnzFhr.MouseDown
        Dim hti As DataGrid.HitTestInfo = AnzFhr.HitTest(e.X, e.Y)
        Try
            GridRowSelected = hti.Row
            If hti.Type = DataGrid.HitTestType.Cell Then
                _VAF = AnzFhr.Item(hti.Row, 0)
                selectVAnzF()
            End If
        Catch ex As Exception
            _VAF = 0
            VAFText.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' One-row key moves only; selectVAnzF does the rest.
    ''' </summary>
    Private Sub gridVAnzF_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnzFhr.CurrentCellChanged
        If Math.Abs(AnzFhr.CurrentRowIndex - GridRowSelected) = 1 Then
            _VAF = AnzFhr.Item(AnzFhr.CurrentRowIndex, 0)
            GridRowSelected = AnzFhr.CurrentRowIndex
            selectVAnzF()
        End If
    End Sub

    ''' <summary>
    ''' Shows the description of version _VAF from the "ver"/"fhr" catalog entries and marks the
    ''' choice as made only for a code above 0.
    ''' </summary>
    Private Sub selectVAnzF()
        dbTyp.selBWbyOKA(conn, trans, "ver", "fhr", _VAF.ToString)
        VAFText.Text = dbTyp.Beschreibung
        dbTyp.Abschließen(False)
        _VersAFOK = (_VAF > 0)
        checkEingabe()
    End Sub

#End Region ' Liste Version

#Region "OK-Button"   ' OK-Button
    Private Sub checkEingabe()
        ' All fourteen flags must be True and the start date a real date. Every handler that
        ' changes a flag calls this again.
        If _TourJOK And _BeschrOK And _TempOK And _WolkOK And _RegStOK And _RegQOK And _
                _DatTTOK And _DatMMOK And _VersBPOK And _VersSPOK And _VersPrOK And _VersAFOK And _WindOK And _WiRiOK _
                And IsDate(_TT & "." & _MM & "." & _TourJJJJ) Then
            ' IsDate parses the joined text with the current culture, so e.g. 31, 2 and 2004 give
            ' "31.2.2004", which is no date, and OK stays disabled even though day and month each
            ' passed.
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If
    End Sub

    Private Sub btnOK_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The transaction is opened only here, on the shared connection, and wraps just the one
        ' insert or update below.
        trans = conn.BeginTransaction
        ' In update mode this is the locked, loaded year; in insert mode it is the last year
        ' accepted by TourJahr_Leaved.
        dbTour.TourJahr = _TourJJJJ
        ' Day, month and year are joined as day.month.year text, e.g. 5, 7 and 2004 give
        ' "5.7.2004". Day and month were range-checked each on its own; the whole date is
        ' checked before OK is enabled.
        dbTour.StartDatum = _TT & "." & _MM & "." & _TourJJJJ
        ' Every field is copied whatever its flag, but OK can only be clicked when checkEingabe
        ' found all flags set.
        dbTour.AutorBenId = _BenId
        dbTour.Beschreibung = _Beschreibung
        dbTour.Temperatur = _Temperatur
        dbTour.Wolken = _Bewölkung
        dbTour.Regen = _RegenStärke
        dbTour.Regenquote = _RegenQuote
        dbTour.Wind = _WindSt
        dbTour.WindRichtung = _WindRicht
        dbTour.VersionBW = _VBP
        dbTour.VersionSW = _VSP
        dbTour.VersionPräm = _VPr
        dbTour.VersionAF = _VAF

        ' The mode from the constructor decides the statement, not whether a row for the year
        ' exists.
        If _Update Then
            dbOK = dbTour.updAll(conn, trans)
        Else
            dbOK = dbTour.insTour(conn, trans)
        End If
        ' Commit or rollback follows the Boolean the call returned.
        If dbOK Then
            trans.Commit()
        Else
            trans.Rollback()
        End If
    End Sub

#End Region ' OK-Button

#Region "Hilfe"
    ''' <summary>
    ''' Opens the help topic "Tour anlegen" through smHilfe.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        smHilfe.DisplayHelp("Tour anlegen")
    End Sub

#End Region ' Hilfe

#End Region ' Eventhandling

#Region "Tabelle Wind-Stärke"

    ''' <summary>
    ''' Builds the wind-strength table "WiSt" with an Int16 code column and a String description
    ''' column and binds it to its grid. fillWiSt adds the rows later.
    ''' </summary>
    Private Sub createWiStTable()

        _dsTableWS = New DataTable("WiSt")

        _dsTableWS.BeginInit()
        ' Add Columns
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int16")
        _dsColumn.ColumnName = "WSKurz"
        _dsTableWS.Columns.Add(_dsColumn)

        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "WSLang"
        _dsTableWS.Columns.Add(_dsColumn)
        ' End Add Columns

        _dsTableWS.EndInit()

        ' Bind DataSource to Grid.
        WindStärke.DataSource = _dsTableWS

    End Sub

    ''' <summary>
    ''' Builds the wind-direction table "WiRi" the same way, code plus description.
    ''' </summary>
    Private Sub createWiRiTable()

        _dsTableWR = New DataTable("WiRi")

        _dsTableWR.BeginInit()
        ' Add Columns
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int16")
        _dsColumn.ColumnName = "WRKurz"
        _dsTableWR.Columns.Add(_dsColumn)

        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "WRLang"
        _dsTableWR.Columns.Add(_dsColumn)
        ' End Add Columns

        _dsTableWR.EndInit()

        ' Bind DataSource to Grid.
        WindRichtung.DataSource = _dsTableWR

    End Sub

    ''' <summary>
    ''' Builds table "VBP" with two Int16 columns, the version code "Vers" and "Gab", which fillVBP
    ''' fills from dbTyp.Wert.
    ''' </summary>
    Private Sub createVBPTable()

        _dsTableVBP = New DataTable("VBP")

        _dsTableVBP.BeginInit()
        ' Add Columns
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int16")
        _dsColumn.ColumnName = "Vers"
        _dsTableVBP.Columns.Add(_dsColumn)

        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int16")
        _dsColumn.ColumnName = "Gab"
        _dsTableVBP.Columns.Add(_dsColumn)
        ' End Add Columns

        _dsTableVBP.EndInit()

        ' Bind DataSource to Grid.
        BrgPunkte.DataSource = _dsTableVBP

    End Sub

    ''' <summary>
    ''' Builds table "VSP" with the same two Int16 columns for the SprPunkte grid.
    ''' </summary>
    Private Sub createVSPTable()

        _dsTableVSP = New DataTable("VSP")

        _dsTableVSP.BeginInit()
        ' Add Columns
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int16")
        _dsColumn.ColumnName = "Vers"
        _dsTableVSP.Columns.Add(_dsColumn)

        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int16")
        _dsColumn.ColumnName = "Gab"
        _dsTableVSP.Columns.Add(_dsColumn)
        ' End Add Columns

        _dsTableVSP.EndInit()

        ' Bind DataSource to Grid.
        SprPunkte.DataSource = _dsTableVSP

    End Sub

    ''' <summary>
    ''' Builds table "VPr" with the same two Int16 columns for the Prämien grid.
    ''' </summary>
    Private Sub createVPrTable()

        _dsTableVPr = New DataTable("VPr")

        _dsTableVPr.BeginInit()
        ' Add Columns
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int16")
        _dsColumn.ColumnName = "Vers"
        _dsTableVPr.Columns.Add(_dsColumn)

        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int16")
        _dsColumn.ColumnName = "Gab"
        _dsTableVPr.Columns.Add(_dsColumn)
        ' End Add Columns

        _dsTableVPr.EndInit()

        ' Bind DataSource to Grid.
        Prämien.DataSource = _dsTableVPr

    End Sub

    ''' <summary>
    ''' Builds table "VAF" with the same two Int16 columns for the AnzFhr grid.
    ''' </summary>
    Private Sub createVAFTable()

        _dsTableVAF = New DataTable("VAF")

        _dsTableVAF.BeginInit()
        ' Add Columns
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int16")
        _dsColumn.ColumnName = "Vers"
        _dsTableVAF.Columns.Add(_dsColumn)

        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int16")
        _dsColumn.ColumnName = "Gab"
        _dsTableVAF.Columns.Add(_dsColumn)
        ' End Add Columns

        _dsTableVAF.EndInit()

        ' Bind DataSource to Grid.
        AnzFhr.DataSource = _dsTableVAF

    End Sub

#End Region ' Tabelle

#Region "Format"

    ''' <summary>
    ''' Styles the wind-strength grid: the code column is kept but given width 0, so only the
    ''' description shows while Item(row, 0) still reads the code.
    ''' </summary>
    Private Sub formWiStTable()
        Dim ColStyleWSKurz As New DataGridTextBoxColumn()
        Dim ColStyleWSLang As New DataGridTextBoxColumn()
        _dsTableStyleWS.MappingName = "WiSt"

        ColStyleWSKurz.MappingName = "WSKurz"
        ColStyleWSKurz.HeaderText = "Stärke"
        ColStyleWSKurz.Width = 0

        _dsTableStyleWS.GridColumnStyles.Add(ColStyleWSKurz)

        ColStyleWSLang.MappingName = "WSLang"
        ColStyleWSLang.HeaderText = "WindStärke"
        ColStyleWSLang.Width = 96
        _dsTableStyleWS.GridColumnStyles.Add(ColStyleWSLang)

        _dsTableStyleWS.RowHeadersVisible = False
        _dsTableStyleWS.ColumnHeadersVisible = False
        _dsTableStyleWS.BackColor = Color.LightYellow
        ' Both colours are the same, so the rows show no alternating stripes.
        _dsTableStyleWS.AlternatingBackColor = Color.LightYellow

        ' The style takes effect because its MappingName "WiSt" matches the bound table's name.
        WindStärke.TableStyles.Add(_dsTableStyleWS)

    End Sub

    ''' <summary>
    ''' Styles the direction grid like the wind-strength grid, with a hidden code column and a
    ''' 40-pixel description column.
    ''' </summary>
    Private Sub formWiRiTable()
        Dim ColStyleWRKurz As New DataGridTextBoxColumn()
        Dim ColStyleWRLang As New DataGridTextBoxColumn()
        _dsTableStyleWR.MappingName = "WiRi"

        ColStyleWRKurz.MappingName = "WRKurz"
        ColStyleWRKurz.HeaderText = "Richt"
        ColStyleWRKurz.Width = 0
        _dsTableStyleWR.GridColumnStyles.Add(ColStyleWRKurz)

        ColStyleWRLang.MappingName = "WRLang"
        ColStyleWRLang.HeaderText = "Richtung"
        ColStyleWRLang.Width = 40
        _dsTableStyleWR.GridColumnStyles.Add(ColStyleWRLang)

        _dsTableStyleWR.RowHeadersVisible = False
        _dsTableStyleWR.ColumnHeadersVisible = False
        _dsTableStyleWR.BackColor = Color.LightYellow
        _dsTableStyleWR.AlternatingBackColor = Color.LightYellow

        WindRichtung.TableStyles.Add(_dsTableStyleWR)

    End Sub

    ''' <summary>
    ''' Styles the BrgPunkte grid with both columns visible, version at 24 and "Gab" at 32 pixels,
    ''' without headers.
    ''' </summary>
    Private Sub formVBPTable()
        Dim ColStyleVBPV As New DataGridTextBoxColumn()
        Dim ColStyleVBPG As New DataGridTextBoxColumn()
        _dsTableStyleVBP.MappingName = "VBP"

        ColStyleVBPV.MappingName = "Vers"
        ColStyleVBPV.HeaderText = "Version"
        ColStyleVBPV.Width = 24
        _dsTableStyleVBP.GridColumnStyles.Add(ColStyleVBPV)

        ColStyleVBPG.MappingName = "Gab"
        ColStyleVBPG.HeaderText = "gült.ab"
        ColStyleVBPG.Width = 32
        _dsTableStyleVBP.GridColumnStyles.Add(ColStyleVBPG)

        _dsTableStyleVBP.RowHeadersVisible = False
        _dsTableStyleVBP.ColumnHeadersVisible = False
        _dsTableStyleVBP.BackColor = Color.LightYellow
        _dsTableStyleVBP.AlternatingBackColor = Color.LightYellow

        BrgPunkte.TableStyles.Add(_dsTableStyleVBP)

    End Sub

    ''' <summary>
    ''' Styles the SprPunkte grid the same way as the BrgPunkte grid.
    ''' </summary>
    Private Sub formVSPTable()
        Dim ColStyleVSPV As New DataGridTextBoxColumn()
        Dim ColStyleVSPG As New DataGridTextBoxColumn()
        _dsTableStyleVSP.MappingName = "VSP"

        ColStyleVSPV.MappingName = "Vers"
        ColStyleVSPV.HeaderText = "Version"
        ColStyleVSPV.Width = 24
        _dsTableStyleVSP.GridColumnStyles.Add(ColStyleVSPV)

        ColStyleVSPG.MappingName = "Gab"
        ColStyleVSPG.HeaderText = "gült.ab"
        ColStyleVSPG.Width = 32
        _dsTableStyleVSP.GridColumnStyles.Add(ColStyleVSPG)

        _dsTableStyleVSP.RowHeadersVisible = False
        _dsTableStyleVSP.ColumnHeadersVisible = False
        _dsTableStyleVSP.BackColor = Color.LightYellow
        _dsTableStyleVSP.AlternatingBackColor = Color.LightYellow

        SprPunkte.TableStyles.Add(_dsTableStyleVSP)

    End Sub

    ''' <summary>
    ''' Styles the Prämien grid the same way as the BrgPunkte grid.
    ''' </summary>
    Private Sub formVPrTable()
        Dim ColStyleVPrV As New DataGridTextBoxColumn()
        Dim ColStyleVPrG As New DataGridTextBoxColumn()
        _dsTableStyleVPr.MappingName = "VPr"

        ColStyleVPrV.MappingName = "Vers"
        ColStyleVPrV.HeaderText = "Version"
        ColStyleVPrV.Width = 24
        _dsTableStyleVPr.GridColumnStyles.Add(ColStyleVPrV)

        ColStyleVPrG.MappingName = "Gab"
        ColStyleVPrG.HeaderText = "gült.ab"
        ColStyleVPrG.Width = 32
        _dsTableStyleVPr.GridColumnStyles.Add(ColStyleVPrG)

        _dsTableStyleVPr.RowHeadersVisible = False
        _dsTableStyleVPr.ColumnHeadersVisible = False
        _dsTableStyleVPr.BackColor = Color.LightYellow
        _dsTableStyleVPr.AlternatingBackColor = Color.LightYellow

        Prämien.TableStyles.Add(_dsTableStyleVPr)

    End Sub

    ''' <summary>
    ''' Styles the AnzFhr grid the same way as the BrgPunkte grid.
    ''' </summary>
    Private Sub formVAFTable()
        Dim ColStyleVAFV As New DataGridTextBoxColumn()
        Dim ColStyleVAFG As New DataGridTextBoxColumn()
        _dsTableStyleVAF.MappingName = "VAF"

        ColStyleVAFV.MappingName = "Vers"
        ColStyleVAFV.HeaderText = "Version"
        ColStyleVAFV.Width = 24
        _dsTableStyleVAF.GridColumnStyles.Add(ColStyleVAFV)

        ColStyleVAFG.MappingName = "Gab"
        ColStyleVAFG.HeaderText = "gült.ab"
        ColStyleVAFG.Width = 32
        _dsTableStyleVAF.GridColumnStyles.Add(ColStyleVAFG)

        _dsTableStyleVAF.RowHeadersVisible = False
        _dsTableStyleVAF.ColumnHeadersVisible = False
        _dsTableStyleVAF.BackColor = Color.LightYellow
        _dsTableStyleVAF.AlternatingBackColor = Color.LightYellow

        AnzFhr.TableStyles.Add(_dsTableStyleVAF)

    End Sub

#End Region

#Region "Füllen der Tabellen"

    ''' <summary>
    ''' Empties the table, unbinds the grid while rows are added and binds it again at the end, so
    ''' the grid shows the complete list at once.
    ''' </summary>
    Private Sub fillWiSt()
        _dsTableWS.Clear()
        WindStärke.DataSource = Nothing
        WindStärke.ColumnHeadersVisible = False

        dbTyp.selABWbyOK(conn, "klm", "wnd")
        While dbTyp.ReadNextABW
            _dsRow = _dsTableWS.NewRow()
            _dsRow.Item("WSKurz") = dbTyp.Auspraegung
            ' The row whose code equals the current _WindSt also sets WSText, so a wind strength
            ' loaded in update mode shows its description without a click.
            If dbTyp.Auspraegung = _WindSt Then
                WSText.Text = dbTyp.Beschreibung
            End If
            _dsRow.Item("WSLang") = dbTyp.Beschreibung
            _dsTableWS.Rows.Add(_dsRow)
        End While
        dbTyp.Abschließen(False)

        WindStärke.DataSource = _dsTableWS
    End Sub

    ''' <summary>
    ''' Fills the direction list from the "klm"/"wir" catalog entries in the same way as fillWiSt.
    ''' </summary>
    Private Sub fillWiRi()
        _dsTableWR.Clear()
        WindRichtung.DataSource = Nothing
        WindRichtung.ColumnHeadersVisible = False

        dbTyp.selABWbyOK(conn, "klm", "wir")
        While dbTyp.ReadNextABW
            _dsRow = _dsTableWR.NewRow()
            _dsRow.Item("WRKurz") = dbTyp.Auspraegung
            ' Shows the description of the loaded direction code, as for wind strength.
            If dbTyp.Auspraegung = _WindRicht Then
                WRText.Text = dbTyp.Beschreibung
            End If
            _dsRow.Item("WRLang") = dbTyp.Beschreibung

            _dsTableWR.Rows.Add(_dsRow)
        End While
        dbTyp.Abschließen(False)

        WindRichtung.DataSource = _dsTableWR
    End Sub

    ''' <summary>
    ''' Lists every "ver"/"brg" entry with its code and Wert, then unbinds and rebinds as the wind
    ''' fills do.
    ''' </summary>
    Private Sub fillVBP()

        _dsTableVBP.Clear()
        BrgPunkte.DataSource = Nothing
        BrgPunkte.ColumnHeadersVisible = False

        dbTyp.selABWbyOK(conn, "ver", "brg")
        While dbTyp.ReadNextABW
            _dsRow = _dsTableVBP.NewRow()
            _dsRow.Item("Vers") = dbTyp.Auspraegung
            _dsRow.Item("Gab") = dbTyp.Wert
            _dsTableVBP.Rows.Add(_dsRow)
        End While

        dbTyp.Abschließen(False)

        BrgPunkte.DataSource = _dsTableVBP
        ' selectVBP sets _VersBPOK, so after loading a version flag is True only when a version
        ' above 0 was stored.
        selectVBP()
    End Sub

    ''' <summary>
    ''' Lists the "ver"/"spr" entries like fillVBP; the closing selectVSP shows the current
    ''' version's description and sets its flag.
    ''' </summary>
    Private Sub fillVSP()

        _dsTableVSP.Clear()
        SprPunkte.DataSource = Nothing
        SprPunkte.ColumnHeadersVisible = False

        dbTyp.selABWbyOK(conn, "ver", "spr")
        While dbTyp.ReadNextABW
            _dsRow = _dsTableVSP.NewRow()
            _dsRow.Item("Vers") = dbTyp.Auspraegung
            _dsRow.Item("Gab") = dbTyp.Wert
            _dsTableVSP.Rows.Add(_dsRow)
        End While

        dbTyp.Abschließen(False)

        SprPunkte.DataSource = _dsTableVSP
        selectVSP()
    End Sub

    ''' <summary>
    ''' Lists the "ver"/"prm" entries like fillVBP; the closing selectVPr shows the current
    ''' version's description and sets its flag.
    ''' </summary>
    Private Sub fillVPr()

        _dsTableVPr.Clear()
        Prämien.DataSource = Nothing
        Prämien.ColumnHeadersVisible = False

        dbTyp.selABWbyOK(conn, "ver", "prm")
        While dbTyp.ReadNextABW
            _dsRow = _dsTableVPr.NewRow()
            _dsRow.Item("Vers") = dbTyp.Auspraegung
            _dsRow.Item("Gab") = dbTyp.Wert
            _dsTableVPr.Rows.Add(_dsRow)
        End While

        dbTyp.Abschließen(False)

        Prämien.DataSource = _dsTableVPr
        selectVPr()
    End Sub

    ''' <summary>
    ''' Lists the "ver"/"fhr" entries like fillVBP; the closing selectVAnzF shows the current
    ''' version's description and sets its flag.
    ''' </summary>
    Private Sub fillVAF()
        _dsTableVAF.Clear()
        AnzFhr.DataSource = Nothing
        AnzFhr.ColumnHeadersVisible = False

        dbTyp.selABWbyOK(conn, "ver", "fhr")
        While dbTyp.ReadNextABW
            _dsRow = _dsTableVAF.NewRow()
            _dsRow.Item("Vers") = dbTyp.Auspraegung
            _dsRow.Item("Gab") = dbTyp.Wert
            _dsTableVAF.Rows.Add(_dsRow)
        End While
        dbTyp.Abschließen(False)

        AnzFhr.DataSource = _dsTableVAF
        ' With _VAF still 0 in insert mode, this leaves _VersAFOK False until a row is chosen.
        selectVAnzF()
    End Sub

#End Region 'Füllen

End Class
