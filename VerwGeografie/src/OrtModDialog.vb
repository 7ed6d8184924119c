' Maintains place records in the database through a Windows Forms dialog. A grid lists the places
' whose names match the text in Ortsname, and the detail fields show and edit one place: longitude
' (West or East), latitude, height, extent and description. Picking a grid row, or the single
' match, loads the record through dbOrt into the fields. The buttons copy the fields back into
' dbOrt, run insert, update or delete in a transaction on the shared OleDb connection, and then
' refill the list. Coordinates can be typed as degrees, minutes and seconds or as a four-digit
' fraction of a degree, and the Leave handlers keep both forms in step; _fillSelect must be raised
' while code fills fields, because Focus calls and TextChanged auto-advances then fire Leave
' handlers that would otherwise validate and convert again.
Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server.DB_Daten
Imports OleDb
Imports SubGeografie

Public Class OrtModDialog

    '*****************************************************************************

    Dim conn As New OleDbConnection
    ''' <summary>
    ''' Holds the transaction last begun by New, Update or Delete. It is also handed to the detail
    ''' queries and to the map dialog, where it may already be committed or rolled back, or still
    ''' Nothing before the first write.
    ''' </summary>
    Dim trans As OleDbTransaction
    Dim dbAllgemein As New Allgemein
    ''' <summary>
    ''' Shared record buffer. fillOrtDetail and fillOrte load it, FillDbOrt and OrtBeschr_Leaved
    ''' fill it from the fields, and the button handlers write it back.
    ''' </summary>
    Dim dbOrt As New Ort
    Dim dbEtp As New Etappe
    Dim dbEtAb As New EtpAbschnitt
    Dim dbTyp As New Typ
    Dim dbOK As Boolean
    Dim dbFound As Boolean  'Verwendung wo? - Klärung!
    ''' <summary>
    ''' True while code, not the user, fills the detail fields; every validating Leave handler
    ''' returns at once while it is set.
    ''' </summary>
    Dim _fillSelect As Boolean
    ''' <summary>
    ''' Set when the user types the first digit of a decimal fraction field and cleared when
    ''' sexagesimal minutes are entered; it decides whether focus moves to a fraction field or to a
    ''' minutes field.
    ''' </summary>
    Dim _dezSelect As Boolean
    Dim smFunk As New SmFunktionen
    Dim fuNamen As New FunkNamen
    Dim smHilfe As New helpFenvaLin
    Dim fuOrt As New FunkOrt

    Dim _dsTableOrt As DataTable
    Dim _dsColumn As DataColumn
    Dim _dsRow As DataRow
    Dim _dsTableOrtStyle As New DataGridTableStyle
    ''' <summary>
    ''' Grid row last chosen by mouse or by a single-row key move. It is -1 when the mouse hit no
    ''' row, and gridOrt_Select then does nothing.
    ''' </summary>
    Dim GridRowSelected As Integer
    ''' <summary>
    ''' Id of the current place. fillOrte overwrites it per row, leaving the id of the last row
    ''' read, which is the match itself when exactly one place is listed.
    ''' </summary>
    Dim _OrtId As Long
    Dim _EtpId As Long
    Dim _EAId As Long
    Dim _OrtName As String
    ''' <summary>
    ''' Name text seen at the previous TextChanged. It serves both as the filter for fillOrte and as
    ''' the reference to detect removed characters.
    ''' </summary>
    Dim _OrtNameAnf As String = ""
    ''' <summary>
    ''' Distance values taken from fuOrt after a save, or from the record on load, and passed on to
    ''' the map dialog.
    ''' </summary>
    Dim _AbstLg0 As Integer
    Dim _AbstBr50 As Integer
    ''' <summary>
    ''' Row count of the last fillOrte; the cases 0 and 1 drive the button states.
    ''' </summary>
    Dim _AnzOrte As Integer
    ''' <summary>
    ''' Extent in metres, set by the last successful parse in Ausdehn_Leaved or loaded from the
    ''' record; FillDbOrt stores this value, not the text.
    ''' </summary>
    Dim _Meter As Integer
    ''' <summary>
    ''' While True, fillOrte returns immediately, so putting a chosen name into Ortsname does not
    ''' refilter the list.
    ''' </summary>
    Dim _OrtSelected As Boolean
    ''' <summary>
    ''' Working value of the conversions: a fraction 0.xxxx going into TransDezGrad, the fraction
    ''' scaled by 10000 coming out of TransGradDez.
    ''' </summary>
    Dim _MinSekDez As Single
    Dim _MinInt As Integer
    Dim _SekInt As Integer


    '*************************************************************************************
    '* Programmablauf
    '*************************************************************************************

    Public Sub init()

    End Sub

    '*************************************************************************************
    '* Programmende
    '*************************************************************************************

    Public Sub Abschließen()

        '   Klasse aufräumen

        Me.Finalize()

    End Sub

    '*************************************************************************************
    '* event procedures
    '*************************************************************************************

    Private Sub OrtDlg_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The table and its grid style must exist before fillOrte adds rows, and the connection
        ' must be open before fillOrte queries, hence this order.
        createOrtTable()
        formOrtTable()

        'Verbindung Access
        conn = dbAllgemein.ConnectToAccess()

        fillOrte()

    End Sub


    Private Sub Ortsname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ortsname.TextChanged

        ' A shorter text than before means characters were deleted, so the previously chosen place
        ' no longer applies and Update and Select are switched off.
        If _OrtNameAnf.Length > Ortsname.Text.Length Then
            btnUpd.Enabled = False
            btnSel.Enabled = False
        Else
            btnSel.Enabled = True
        End If

        'Namen prüfen
        If Ortsname.Text.Length > 0 Then
            ' The cleaned text is written back; when it differs, this assignment raises this
            ' handler again with the new value.
            Ortsname.Text = fuNamen.ElimApostroph(Ortsname.Text)
        End If

        _OrtNameAnf = Ortsname.Text

        ' Refilters the list by the new text; fillOrte also resets Delete, New, Select and Map
        ' according to the number of matches.
        fillOrte()

        ' Unlocks any coordinate fields that checkEtAbOrt locked for a previous place.
        enableKoord()

        ' fillOrte has just disabled New, so it is re-enabled here only while an update is
        ' possible.
        If btnUpd.Enabled = False Then
        Else
            btnNew.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Skips ahead to the longitude minutes: West if a West degree is present, else East, choosing
    ''' the fraction or the minutes field by _dezSelect.
    ''' </summary>
    Private Sub Ortsname_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ortsname.Leave

        Ortsname.SelectionLength = 0

        If LgGradW.Text.Length > 0 Then
            If _dezSelect Then
                LgMinWdez.Focus()
            Else
                LgMinW.Focus()
            End If
        Else
            If _dezSelect Then
                LgMinOdez.Focus()
            Else
                LgMinO.Focus()
            End If
        End If

    End Sub


    Private Sub gridOrte_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Orte.MouseDown

        ' A MouseDown on the header or an empty area yields row -1, which gridOrt_Select ignores.
        Dim hitTestInfo As DataGrid.HitTestInfo = Orte.HitTest(e.X, e.Y)
        GridRowSelected = hitTestInfo.Row

        'Select the row that was clicked on
        If hitTestInfo.Type = DataGrid.HitTestType.Cell Then
            ' Column 0 is the hidden OrtId column of the grid. Outside a cell, assigning Nothing
            ' sets _OrtId to 0.
            _OrtId = Orte.Item(hitTestInfo.Row, 0)
        Else
            _OrtId = Nothing
        End If

        gridOrt_Select()

    End Sub

    ''' <summary>
    ''' MouseDown has already set GridRowSelected to the clicked row, so the CurrentCellChanged
    ''' caused by a click has a difference of 0 and is not loaded twice. A move of exactly one row
    ''' by arrow key loads the new row; larger jumps are ignored.
    ''' </summary>
    Private Sub gridOrte_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles Orte.CurrentCellChanged

        'Directroy about intended key in form is built
        If Math.Abs(Orte.CurrentRowIndex - GridRowSelected) = 1 Then
            _OrtId = Orte.Item(Orte.CurrentRowIndex, 0)
            gridOrt_Select()
            GridRowSelected = Orte.CurrentRowIndex
        Else
        End If

    End Sub


    ''' <summary>
    ''' Shows the chosen place read-only. Details are loaded with _fillSelect raised, and Delete and
    ''' Update stay off until btnSel starts editing.
    ''' </summary>
    Private Sub gridOrt_Select()

        If GridRowSelected < 0 Then
            Exit Sub
        End If

        ' fillOrtDetail calls Focus on the longitude degree fields, which fires Leave on the field
        ' being left; the flag keeps those handlers from validating half-filled values.
        _fillSelect = True

        btnSel.Enabled = True
        btnKarte.Enabled = True

        fillOrtDetail()

        _fillSelect = False

        btnDel.Enabled = False
        btnUpd.Enabled = False

    End Sub


    Private Sub OrtBeschr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrtBeschr.Leave

        OrtBeschr.SelectionLength = 0

    End Sub

    Private Sub LgGradW_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgGradW.Enter

        LgGradW.SelectAll()

    End Sub

    Private Sub LgGradW_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgGradW.TextChanged

        'eindeutig, auto Weiterschaltung
        'Koord West weiter

        If LgGradW.TextLength > 0 Then       'nach Anfangswert
            ' Any West degree makes the place West, so all East fields are blanked. Focus moves on
            ' after one character, since West degrees are checked against 0..5.
            eraseOst()
            If _dezSelect Then
                LgMinWdez.Focus()
            Else
                LgMinW.Focus()
            End If
        End If

    End Sub


    Private Sub LgGradW_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgGradW.Leave

        If _fillSelect Then         'nur wenn Anzeige 
            Exit Sub
        End If

        If LgGradW.TextLength > 0 Then
            ' CheckStr_NumLim tests the West degree against 0..5. On failure the text is selected
            ' and focus is held here.
            If smFunk.CheckStr_NumLim(LgGradW.Text, 0, 5) Then
                btnUpd.Enabled = True
                LgGradW.SelectionLength = 0
            Else
                LgGradW.SelectAll()
                LgGradW.Focus()
            End If

        Else        'Grad = 0 (plausib!) - CheckST_N erst hier erledigt (kein Trigger)

            'vice versa - für Ost okay
            LgGradO.Focus()

        End If
    End Sub


    Private Sub LgMinWdez_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinWdez.Enter

        LgMinWdez.SelectAll()
        ' Without a West degree a West fraction is meaningless, so focus passes to the East
        ' fraction field.
        If LgGradW.Text.Length = 0 Then
            LgMinOdez.Focus()
        End If

    End Sub

    Private Sub LgMinWdez_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinWdez.TextChanged

        ' The first digit marks decimal entry. At four digits the fraction is complete and focus
        ' jumps to the latitude minutes field.
        If LgMinWdez.TextLength = 1 Then            '1. Stelle
            _dezSelect = True                       'setzen

        ElseIf LgMinWdez.TextLength = 4 Then        'wg. weiterschaltung
            BrMin.Focus()
        End If
    End Sub

    Private Sub LgMinWdez_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinWdez.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        If LgMinWdez.TextLength > 0 Then
            ' The fraction is checked against 0..9999, i.e. up to four digits.
            If smFunk.CheckStr_NumLim(LgMinWdez.Text, 0, 9999) Then
                btnUpd.Enabled = True
                LgMinWdez.SelectionLength = 0

                ' Raised because writing LgMinW and LgSekW below fires their TextChanged
                ' auto-advance, and the Leave handlers of the fields passed through must not
                ' validate or convert again.
                _fillSelect = True

                ' The digits are read as a fraction of a degree whatever their count: "25" gives
                ' 25/100 = 0.25 and "2575" gives 2575/10000 = 0.2575.
                _MinSekDez = CDbl(LgMinWdez.Text) / (10 ^ (LgMinWdez.Text.Length))  'Wert auf 0,xxx setzen
                ' For 0.2575 this yields 15 minutes 27 seconds, shown in the sexagesimal West
                ' fields below.
                TransDezGrad() 'Koord in Grad und Sek
                LgMinW.Text = _MinInt
                LgSekW.Text = _SekInt

                _fillSelect = False

                ' fokus schalten
                BrMinDez.Focus()

            Else
                LgMinWdez.Focus()
            End If
        Else        'Min = 0 (plausib!)     - CheckST_N erst hier erledigt (kein Trigger)

        End If
    End Sub


    Private Sub LgMinW_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinW.Enter

        If LgMinW.TextLength > 0 Then
            LgMinW.SelectAll()
        End If

    End Sub

    Private Sub LgMinW_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinW.TextChanged

        ' Two digits complete the minutes, so East is blanked and focus moves to the seconds.
        If LgMinW.TextLength > 1 Then        'eindeutig, auto Weiterschaltung
            eraseOst()              'andere Seite löschen
            LgSekW.Focus()
        End If
    End Sub

    Private Sub LgMinW_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinW.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        If LgMinW.TextLength > 0 Then
            ' Typing sexagesimal minutes switches the entry mode away from decimal, which later
            ' steers BrGrad towards BrMin.
            _dezSelect = False
            ' Minutes are checked against 0..59. An empty field sends focus to the West fraction
            ' instead.
            If smFunk.CheckStr_NumLim(LgMinW.Text, 0, 59) Then
                btnUpd.Enabled = True
                LgMinW.SelectionLength = 0
            Else
                LgMinW.Focus()
                LgGradW.SelectAll()
            End If

        Else    'Min = 0 (plausib!)     - CheckST_N erst hier erledigt (kein Trigger)

            'vice versa - für Ost okay
            LgMinWdez.Focus()

        End If
    End Sub

    Private Sub LgSekW_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgSekW.Enter

        LgSekW.SelectAll()

    End Sub

    Private Sub LgSekW_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgSekW.TextChanged

        ' Two digits complete the seconds; East is blanked and focus goes to the latitude minutes.
        If LgSekW.TextLength > 1 Then        'eindeutig, auto Weiterschaltung
            eraseOst()      'andere Seite löschen
            BrMin.Focus()
        End If

    End Sub


    Private Sub LgSekW_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgSekW.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        If LgSekW.TextLength > 0 Then
            ' Val turns empty minutes into 0, so seconds alone still convert. For example, 15 and
            ' 27 give 2575 in the fraction field.
            _MinInt = Val(LgMinW.Text)
            _SekInt = LgSekW.Text
            TransGradDez()                              'Wert dez anpassen
            ' The fraction field is refreshed before the seconds are range-checked, so it reflects
            ' even a rejected value.
            LgMinWdez.Text = smFunk.FührNull(4, _MinSekDez)

            If smFunk.CheckStr_NumLim(LgSekW.Text, 0, 59) Then
                btnUpd.Enabled = True
                LgSekW.SelectionLength = 0
                BrMin.Focus()
            Else
                LgSekW.Focus()
            End If
        End If

        ' Writing LgMinWdez above can set _dezSelect through its TextChanged handler, so the flag
        ' is cleared last.
        _dezSelect = False

    End Sub

    Private Sub LgGradO_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgGradO.Enter

        LgGradO.SelectAll()

    End Sub

    Private Sub LgGradO_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgGradO.TextChanged

        'eindeutig, auto Weiterschaltung
        'west löschen

        If LgGradO.TextLength > 0 Then       'nach Anfangswert
            ' Mirror of the West degree: any East degree blanks all West fields.
            eraseWest()
            If _dezSelect Then
                LgMinOdez.Focus()
            Else
                LgMinO.Focus()
            End If
        End If

    End Sub

    Private Sub LgGradO_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgGradO.Leave

        LgGradO.SelectionLength = 0

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        If LgGradO.TextLength > 0 Then
            ' East degrees are checked against 0..9. An empty East degree passes, because the West
            ' side may hold the longitude.
            If smFunk.CheckStr_NumLim(LgGradO.Text, 0, 9) Then
                btnUpd.Enabled = True
            Else
                LgGradO.SelectAll()
                LgGradO.Focus()
            End If
        Else        '0 hier okay (West ist abgeglichen)

        End If

    End Sub

    Private Sub LgMinodez_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinOdez.Enter

        LgMinOdez.SelectAll()

    End Sub

    Private Sub LgMinOdez_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinOdez.TextChanged

        If LgMinOdez.TextLength = 1 Then            '1. Stelle
            _dezSelect = True                       'setzen

        ElseIf LgMinOdez.TextLength = 4 And _dezSelect Then  'wg. weiterschaltung
            BrMinDez.Focus()
        End If
    End Sub


    Private Sub LgMinodez_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinOdez.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        If LgMinOdez.TextLength > 0 Then
            If smFunk.CheckStr_NumLim(LgMinOdez.Text, 0, 9999) Then
                btnUpd.Enabled = True
                LgMinOdez.SelectionLength = 0

                ' Raised for the same reason as in the West fraction handler: writing LgMinO and
                ' LgSekO triggers auto-advances whose Leave handlers must stay passive.
                _fillSelect = True

                ' For example, "5" gives 0.5, which TransDezGrad turns into 30 minutes 0 seconds.
                _MinSekDez = CDbl(LgMinOdez.Text) / (10 ^ (LgMinOdez.Text.Length))  'Wert auf 0,xxx setzen
                TransDezGrad() 'Koord in Grad und Sek
                LgMinO.Text = _MinInt
                LgSekO.Text = _SekInt

                _fillSelect = False

                ' fokus schalten
                BrMinDez.Focus()

            Else
                LgMinOdez.SelectAll()
                LgMinOdez.Focus()
            End If
        Else        ' hier nicht durchlaufen

        End If

    End Sub

    ''' <summary>
    ''' Splits a fraction of a degree in _MinSekDez into whole minutes and rounded seconds. Traced
    ''' for 0.2575: ×100 gives 25.75, ×0.6 gives 15.45 so 15 minutes, 25.75 − 15/0.6 leaves 0.75,
    ''' and 0.75 × 0.36 × 100 = 27 seconds.
    ''' </summary>
    Private Sub TransDezGrad()

        _MinSekDez = _MinSekDez * 100                   'Min in Ganzzahl
        _MinInt = CInt(Int(_MinSekDez * 0.6))           'Min integer
        _MinSekDez = _MinSekDez - (_MinInt / 0.6)       'MinSek übrig
        _SekInt = CInt(_MinSekDez * 0.36 * 100)         'ergibt Ganzzahl - 0 ... 100
        ' Rounding can reach 60 seconds. For 0.8333: 83.33 × 0.6 = 49.998 gives 49 minutes, and
        ' the rest 1.6633 × 36 = 59.88 rounds to 60, so the result becomes 50 minutes 0 seconds.
        If _SekInt = 60 Then                            'Rundung beachten
            _SekInt = 0
            _MinInt += 1
        End If

    End Sub

    ''' <summary>
    ''' Inverse of TransDezGrad, giving the fraction scaled by 10000: 15 minutes and 27 seconds give
    ''' 15/0.6 × 100 + 27/0.36 = 2500 + 75 = 2575.
    ''' </summary>
    Private Sub TransGradDez()

        _MinSekDez = _MinInt / 0.6 * 100 + _SekInt / 0.36

    End Sub


    Private Sub LgMinO_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinO.Enter

        LgMinO.SelectAll()

    End Sub

    Private Sub LgMinO_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinO.TextChanged

        ' Two digits complete the East minutes; West is blanked and focus moves to the East
        ' seconds.
        If LgMinO.TextLength > 1 Then       'eindeutig, auto Weiterschatung
            eraseWest()     'andere Seite löschen
            LgSekO.Focus()
        End If

    End Sub

    Private Sub LgMinO_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMinO.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        If LgMinO.TextLength > 0 Then
            _dezSelect = False
            ' East minutes are checked against 0..59. Unlike the West side, an empty field here
            ' leaves focus where the user sent it.
            If smFunk.CheckStr_NumLim(LgMinO.Text, 0, 59) Then
                btnUpd.Enabled = True
                LgMinO.SelectionLength = 0
            Else
                LgMinO.Focus()
            End If
        End If
    End Sub

    Private Sub LgSekO_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgSekO.Enter

        LgSekO.SelectAll()

    End Sub

    Private Sub LgSekO_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgSekO.TextChanged

        If LgSekO.TextLength > 1 Then        'eindeutig, auto Weiterschaltung
            eraseWest()     'andere Seite löschen
            BrMin.Focus()
        End If
    End Sub

    Private Sub LgSekO_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgSekO.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        'Check entfernt - alle drei Felder nötig (allgemein!)

        If LgMinO.TextLength > 0 And LgSekO.TextLength > 0 Then
            ' Reached only with both minutes and seconds present, because the text is assigned
            ' directly without Val.
            _MinInt = LgMinO.Text                           'Übergabe aus tb
            _SekInt = LgSekO.Text                           'Übergabe aus tb
            TransGradDez()                                  'Wert dez anpassen
            LgMinOdez.Text = smFunk.FührNull(4, _MinSekDez)
        End If

        If LgSekO.TextLength > 0 Then
            ' The fraction field has already been rewritten; the seconds are now checked against
            ' 0..59.
            If smFunk.CheckStr_NumLim(LgSekO.Text, 0, 59) Then
                btnUpd.Enabled = True
                LgSekO.SelectionLength = 0
            Else
                LgSekO.Focus()
            End If
        End If
    End Sub

    Private Sub BrGrad_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrGrad.Enter

        BrGrad.SelectAll()

    End Sub

    Private Sub BrGrad_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrGrad.TextChanged

        If BrGrad.TextLength > 1 Then        'eindeutig, auto Weiterschaltung
            BrMin.Focus()
        End If

    End Sub

    Private Sub BrGrad_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrGrad.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        If BrGrad.TextLength > 0 Then
            ' Latitude degrees are checked against 41..54. A valid value moves on to the fraction
            ' or the minutes field according to _dezSelect.
            If smFunk.CheckStr_NumLim(BrGrad.Text, 41, 54) Then
                btnUpd.Enabled = True
                BrGrad.SelectionLength = 0
                If _dezSelect Then
                    BrMinDez.Focus()
                Else
                    BrMin.Focus()
                End If
            Else
                BrGrad.SelectAll()
                BrGrad.Focus()
            End If
        Else        'Grad = 0 (plausib!)     - CheckST_N erst hier erledigt (kein Trigger)
            'nicht vorgesehen
        End If

    End Sub

    Private Sub BrMindez_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrMinDez.Enter

        BrMinDez.SelectAll()

    End Sub

    Private Sub BrMinDez_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrMinDez.TextChanged

        If BrMinDez.TextLength = 1 Then            '1. Stelle
            _dezSelect = True                       'setzen

        ElseIf BrMinDez.TextLength = 4 Then        'wg. weiterschaltung
            ' A full four-digit latitude fraction moves on to the height.
            HöheNN.Focus()
        End If
    End Sub


    Private Sub BrMinDez_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrMinDez.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        If BrMinDez.TextLength > 0 Then
            If smFunk.CheckStr_NumLim(BrMinDez.Text, 0, 9999) Then
                btnUpd.Enabled = True
                BrMinDez.SelectionLength = 0

                ' Raised while BrMin and BrSek are written, for the same reason as in the
                ' longitude fraction handlers.
                _fillSelect = True

                ' For example, "5" becomes 0.5 and thus 30 minutes 0 seconds of latitude.
                _MinSekDez = CDbl(BrMinDez.Text) / (10 ^ (BrMinDez.Text.Length))  'Wert auf 0,xxx setzen
                TransDezGrad() 'Koord in Grad und Sek
                BrMin.Text = _MinInt
                BrSek.Text = _SekInt

                _fillSelect = False

                ' fokus schalten
                HöheNN.SelectAll()
                HöheNN.Focus()

            Else
                BrMinDez.SelectAll()
                BrMinDez.Focus()

            End If
        Else        'Min = 0 (plausib!)     - CheckST_N erst hier erledigt (kein Trigger)
            'nicht vorgesehen
        End If

    End Sub


    Private Sub BrMin_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrMin.Enter

        BrMin.SelectAll()

    End Sub


    Private Sub BrMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrMin.TextChanged

        If BrMin.TextLength > 1 Then        'eindeutig, auto Weiterschaltung
            BrSek.Focus()
        End If

    End Sub

    Private Sub BrMin_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrMin.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        If BrMin.TextLength > 0 Then
            ' Sexagesimal latitude minutes end decimal entry mode; the value is checked against
            ' 0..59.
            _dezSelect = False
            If smFunk.CheckStr_NumLim(BrMin.Text, 0, 59) Then
                btnUpd.Enabled = True
                BrMin.SelectionLength = 0
            Else
                BrMin.Focus()
            End If

        Else    'Min = 0 (plausib!)     - CheckST_N erst hier erledigt (kein Trigger)
            'nicht vorgesehen
        End If

    End Sub

    Private Sub BrSek_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrSek.Enter

        BrSek.SelectAll()

    End Sub

    Private Sub BrSek_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrSek.TextChanged

        If BrSek.TextLength > 1 Then        'eindeutig, auto Weiterschaltung
            HöheNN.Focus()
        End If

    End Sub

    Private Sub BrSek_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrSek.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        'Check entfernt - alle drei Felder nötig!

        If BrSek.TextLength > 0 Then
            ' As on the West side, Val lets empty minutes count as 0, and the fraction field is
            ' rewritten before the seconds are range-checked.
            _MinInt = Val(BrMin.Text)                        'Übergabe aus tb
            _SekInt = BrSek.Text                           'Übergabe aus tb
            TransGradDez()                                  'Wert dez anpassen
            BrMinDez.Text = smFunk.FührNull(4, _MinSekDez)

            If smFunk.CheckStr_NumLim(BrSek.Text, 0, 59) Then
                btnUpd.Enabled = True
                BrSek.SelectionLength = 0
            Else
                BrSek.Focus()
            End If
        End If
    End Sub

    Private Sub HöheNN_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles HöheNN.Enter

        HöheNN.SelectAll()

    End Sub

    Private Sub HöheNN_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HöheNN.TextChanged

        ' Height advances after four characters.
        If HöheNN.TextLength > 3 Then        'eindeutig, auto Weiterschaltung
            Ausdehn.Focus()
        End If

    End Sub

    Private Sub HöheNN_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles HöheNN.Leave

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        If HöheNN.TextLength > 0 Then
            ' Height is checked against 0..2900; on failure focus stays here.
            If smFunk.CheckStr_NumLim(HöheNN.Text, 0, 2900) Then
                btnUpd.Enabled = True
                HöheNN.SelectionLength = 0
            Else
                HöheNN.Focus()
            End If
        End If
    End Sub

    Private Sub Ausdehn_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ausdehn.Enter

        Ausdehn.SelectAll()

    End Sub

    Private Sub Ausdehn_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ausdehn.TextChanged

        ' Extent advances to the description after four characters.
        If Ausdehn.TextLength > 3 Then        'eindeutig, auto Weiterschaltung
            OrtBeschr.Focus()
        End If

    End Sub


    Private Sub Ausdehn_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ausdehn.Leave

        Dim pos As Integer
        Dim _inpError As Boolean

        If _fillSelect Then         'nur wenn Anzeige
            Exit Sub
        End If

        'Parameter nach , x,xx
        ' 2 Stellen nach Komma

        If Ausdehn.TextLength > 0 Then

            ' Extent is typed in kilometres with a comma as decimal separator. The comma position
            ' picks the check, and _Meter becomes kilometres × 1000.
            pos = Ausdehn.Text.IndexOf(",")

            Select Case pos

                ' No comma: whole kilometres 0..60, e.g. "12" gives 12000.
                Case -1                                 '0,xx UND xx km
                    If smFunk.CheckStr_NumLim(Ausdehn.Text, 0, 60) Then
                        _Meter = Ausdehn.Text * 1000
                    Else
                        _inpError = True
                    End If

                ' Leading comma, e.g. ",5" gives 500. A lone comma sets neither _Meter nor the
                ' error flag, so the previous _Meter remains.
                Case 0
                    If Ausdehn.TextLength > 1 Then
                        If smFunk.CheckStr_NumLim(Ausdehn.Text.Substring(1, Ausdehn.TextLength - 1), 0, 999) Then
                            ' The implicit conversion of the text to a number follows the current
                            ' culture's decimal separator, which all the comma cases depend on.
                            _Meter = Ausdehn.Text * 1000
                        Else
                            _inpError = True
                        End If
                    End If

                ' One digit before the comma, e.g. "2,5" gives 2500. The part after the comma is
                ' checked against 0..9.
                Case 1
                    If smFunk.CheckStr_NumLim(Ausdehn.Text.Substring(0, 1), 0, 9) Then
                        If smFunk.CheckStr_NumLim(Ausdehn.Text.Substring(2, Ausdehn.TextLength - 2), 0, 9) Then
                            _Meter = Ausdehn.Text * 1000
                        Else
                            _inpError = True
                        End If
                    Else
                        _inpError = True
                    End If

                ' Several digits before the comma are checked against 0..60. _Meter first takes
                ' the whole kilometres and is then replaced by the full value, e.g. "12,5" gives
                ' 12000, then 12500.
                Case Is > 1
                    If smFunk.CheckStr_NumLim(Ausdehn.Text.Substring(0, pos), 0, 60) Then
                        _Meter = Ausdehn.Text.Substring(0, pos) * 1000
                        If smFunk.CheckStr_NumLim(Ausdehn.Text.Substring(pos + 1, Ausdehn.TextLength - pos - 1), 0, 9) Then
                            _Meter = Ausdehn.Text * 1000
                        Else
                            _inpError = True
                        End If
                    Else
                        _inpError = True
                    End If
            End Select
        End If

        ' Any rejected form resets the extent to 0 and keeps focus in the field with its text
        ' selected.
        If _inpError Then
            Ausdehn.Focus()
            _Meter = 0
            Ausdehn.SelectionLength = Me.Ausdehn.TextLength
        Else
            Ausdehn.SelectionLength = 0
        End If
    End Sub

    Private Sub OrtBeschr_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrtBeschr.Leave

        ' OrtBeschr has two Leave handlers. This one copies the text into the record, which
        ' FillDbOrt repeats before every write.
        dbOrt.Beschreibung = OrtBeschr.Text

    End Sub

    Private Sub btnLeer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeer.Click

        ' Buttons
        '  speziell Upd muss disabled werden

        btnUpd.Enabled = False
        btnDel.Enabled = False
        btnLeer.Enabled = False

        ' Text
        Ortsname.Text = ""
        ' If the name held text, clearing it raises Ortsname_TextChanged, which refills the list
        ' with an empty filter.
        Ortsname.Focus()

    End Sub


    Private Sub btnSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSel.Click

        ' With a single match, _OrtId already holds its id from fillOrte, so the details are
        ' loaded here; otherwise they were loaded by the grid selection.
        If _AnzOrte = 1 Then
            _fillSelect = True
            fillOrtDetail()
        End If

        ' _OrtSelected keeps the TextChanged caused by the next line from refiltering the list
        ' down to this name.
        _OrtSelected = True
        Ortsname.Text = _OrtName    'Vorschlag der zuletzt selekt. aufgreifen
        _OrtSelected = False        'Start fillOrtDetail (eigentliche Auswahlaktion)

        _fillSelect = False         'Steuerung in Detail - normal ausführen

        ' A place used in a stage section cannot be deleted, and checkEtAbOrt also locks its
        ' coordinate and height fields.
        If checkEtAbOrt() Then      'Prüfung ob Ort in Etappe Abschnitt verwendet
            btnDel.Enabled = False  'Löschen verhindern
        Else
            btnDel.Enabled = True   'Löschen ermöglichen
        End If

        Ausdehn.SelectionLength = 0
        OrtBeschr.SelectionLength = 0

        If LgGradW.Text = "" Then
            LgGradO.Focus()     'versetzen in Grad Ost
        Else
            LgGradW.Focus()     'versetzen in Grad West
        End If

        ' From here the dialog is in edit mode: Update and Clear are on, Select and New are off.
        btnLeer.Enabled = True
        btnSel.Enabled = False
        btnNew.Enabled = False
        btnUpd.Enabled = True

    End Sub


    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click

        'OK - Meldung wieder klatschen / Rückmeldung
        If checkDetail() Then
            ' checkDetail returns True on a missing value and has already shown its message.
            Exit Sub
        End If

        FillDbOrt()
        ' fuOrt derives distance values from the entered coordinates; they are stored with the
        ' record and kept for the map button.
        fuOrt.AbstandBerechnen(dbOrt.KoorLg_Grad, dbOrt.KoorLg_Min, dbOrt.KoorLg_Sek, dbOrt.KoorBr_Grad, dbOrt.KoorBr_Min, dbOrt.KoorBr_Sek)
        _AbstLg0 = fuOrt.PosLg
        _AbstBr50 = fuOrt.PosBr
        dbOrt.AbstandLgGr0 = _AbstLg0
        dbOrt.AbstandBrGr50 = _AbstBr50

        ' 3. SQL-Operation
        trans = conn.BeginTransaction()
        ' insAll reports success as a Boolean. Only then is the transaction committed; otherwise
        ' it is rolled back with a message.
        dbOK = dbOrt.insAll(conn, trans)

        ' 6. Transaction abschließen
        If dbOK Then
            trans.Commit()
        Else
            trans.Rollback()
            MsgBox("Neuaufnahme nicht ausgeführt")
        End If

        ' 8.
        fillOrte()
        ' The name stays selected so the next filter text can be typed over it.
        Ortsname.SelectAll()
        Ortsname.Focus()

    End Sub

    Private Sub btnUpd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpd.Click

        ' Same guard as for a new record: nothing is written while coordinates, height or extent
        ' are incomplete.
        If checkDetail() Then
            Exit Sub
        End If

        ' 1. Record-Indikator füllen
        dbOrt.OrtId = _OrtId


        ' 4. Abstand in Ort-Param berechnen
        FillDbOrt()
        fuOrt.AbstandBerechnen(dbOrt.KoorLg_Grad, dbOrt.KoorLg_Min, dbOrt.KoorLg_Sek, dbOrt.KoorBr_Grad, dbOrt.KoorBr_Min, dbOrt.KoorBr_Sek)
        _AbstLg0 = fuOrt.PosLg
        _AbstBr50 = fuOrt.PosBr
        dbOrt.AbstandLgGr0 = _AbstLg0
        dbOrt.AbstandBrGr50 = _AbstBr50

        ' 5. Änderung ausführen
        trans = conn.BeginTransaction()
        ' Same commit or rollback pattern as the insert, with the record identified by _OrtId set
        ' above.
        dbOK = dbOrt.updFhrAll(conn, trans)

        ' 6. abschließen
        If dbOK Then
            trans.Commit()
        Else
            trans.Rollback()
            MsgBox("Änderung nicht ausgeführt")
        End If

        'Buttons deaktivieren
        btnUpd.Enabled = False
        ' Delete and Update stay off until a place is selected again through btnSel.
        btnDel.Enabled = False

        ' 8. Prüfung Buttons
        fillOrte()
        Ortsname.SelectAll()
        Ortsname.Focus()

    End Sub

    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click

        ' Löschung ausführen
        dbOrt.OrtId = _OrtId

        ' No usage check is needed here, because Delete is enabled only by btnSel after
        ' checkEtAbOrt found no stage section using the place.
        trans = conn.BeginTransaction()
        dbOK = dbOrt.delByOrtId(conn, trans)

        ' abschließen
        If dbOK Then
            trans.Commit()
        Else
            trans.Rollback()
            MsgBox("Löschen nicht ausgeführt")
        End If

        ' Textboxen etc
        ' und Markierung aufheben
        _OrtNameAnf = ""
        ' _OrtNameAnf was reset first, so the explicit fillOrte below lists with an empty filter
        ' even when the name was already empty and no TextChanged fires.
        Ortsname.Text = ""
        fillOrte()
        Ortsname.Focus()

    End Sub


    Private Sub btnKarte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKarte.Click

        Dim kkarte As New Karte("O")

        Ortsname.Focus()

        ' Passes the distance values of the place last loaded or saved, together with the current
        ' transaction object.
        kkarte.SetKarte(trans, _AbstLg0, _AbstBr50, 50000, 0, 0, 0, False)

        kkarte.ShowDialog(Me)
        kkarte.Dispose()

        HöheNN.SelectionStart = 0   'Werte konnten zufällig ausgesucht werden - scrollen stoppen
        HöheNN.SelectionLength = 0

        Ortsname.SelectAll()
        Ortsname.Focus()

    End Sub


    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        smHilfe.DisplayHelp("Orte verwalten")

    End Sub


    '*************************************************************************************
    '* dataset procedures
    '*************************************************************************************

    Private Sub createOrtTable()

        '   Bezeichnung Table
        _dsTableOrt = New DataTable("Orte")
        _dsTableOrt.BeginInit()

        '   Beschreibung Columns
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.Int32")
        _dsColumn.ColumnName = "OrtId"
        _dsTableOrt.Columns.Add(_dsColumn)

        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "Name"
        _dsTableOrt.Columns.Add(_dsColumn)

        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "Beschr"
        _dsTableOrt.Columns.Add(_dsColumn)

        _dsTableOrt.EndInit()

        '   Data
        _dsTableOrt.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        ' Bound once here; fillOrte detaches and rebinds this same table on every refill.
        Orte.DataSource = _dsTableOrt

    End Sub

    Private Sub formOrtTable()

        ' Create a new DataGridTableStyle and set the 
        ' MappingName property to the source table. 
        ' The MappingName property associates the grid
        ' with a data table or a data array to display. 
        Dim _dsColumnOrtId As New DataGridTextBoxColumn()
        Dim _dsColumnName As New DataGridTextBoxColumn()
        Dim _dsColumnBeschr As New DataGridTextBoxColumn()

        ' The style applies only because its MappingName equals the table name given in
        ' createOrtTable.
        _dsTableOrtStyle.MappingName = "Orte"

        _dsColumnOrtId.MappingName = "OrtId"
        _dsColumnOrtId.HeaderText = "OrtId"
        ' Width 0 hides the id column, yet it remains column 0, which the grid handlers read
        ' through Orte.Item(row, 0).
        _dsColumnOrtId.Width = 0
        _dsTableOrtStyle.GridColumnStyles.Add(_dsColumnOrtId)

        _dsColumnName.MappingName = "Name"
        _dsColumnName.HeaderText = "Ortsname"
        _dsColumnName.Width = 184
        _dsTableOrtStyle.GridColumnStyles.Add(_dsColumnName)

        _dsColumnBeschr.MappingName = "Beschr"
        _dsColumnBeschr.HeaderText = "Beschreibung"
        _dsColumnBeschr.Width = 136
        _dsTableOrtStyle.GridColumnStyles.Add(_dsColumnBeschr)

        _dsTableOrtStyle.RowHeadersVisible = False
        _dsTableOrtStyle.BackColor = Color.LightYellow
        _dsTableOrtStyle.AlternatingBackColor = Color.LightYellow

        ' Add a DataGridTableStyle to the GridTableStylesCollection. 
        Orte.TableStyles.Add(_dsTableOrtStyle)

    End Sub


    ''' <summary>
    ''' Rebuilds the grid from the places matching _OrtNameAnf and derives the button states from
    ''' the count.
    ''' </summary>
    Private Sub fillOrte()

        'Ortsliste verlassen - bei Feb 06 betrifft das nur Löschen mit Ortsauswahl im Detail
        If _OrtSelected Then Exit Sub

        ' 1. Table löschen
        _dsTableOrt.Clear()

        ' 2. SQL Operation
        dbOrt.SelNeBeByNameSortName(conn, _OrtNameAnf)

        ' 3. Ausgabe Zeilen ab _orte
        _dsTableOrt.Rows.Clear()
        ' The grid is detached while rows are added and rebound after the loop.
        Orte.DataSource = Nothing
        _AnzOrte = 0

        Do While dbOrt.readNextNaBe
            _dsRow = _dsTableOrt.NewRow()             'Zeile vorbereiten
            ' _OrtId is overwritten for every row, leaving the id of the last row; btnSel relies
            ' on this when only one place matches.
            _OrtId = dbOrt.OrtId
            _dsRow("OrtId") = _OrtId
            _dsRow("Name") = dbOrt.Name
            _dsRow("Beschr") = dbOrt.Beschreibung
            _dsTableOrt.Rows.Add(_dsRow)
            _AnzOrte += 1
        Loop

        'Ladeende signalisieren
        Orte.DataSource = _dsTableOrt
        ' Called only after the loop, since readNextNaBe reads from the query opened above.
        dbOrt.Abschließen(False)

        If _AnzOrte = 0 Then
            _fillSelect = False
        End If

        btnDel.Enabled = False
        btnNew.Enabled = False
        btnSel.Enabled = False
        btnKarte.Enabled = False

        ' With no match a new place may be created and _OrtId is cleared. Exactly one match
        ' enables Select and Map at once. With several, the user must pick a row, and
        ' gridOrt_Select enables those buttons.
        If _AnzOrte = 0 Then
            _OrtId = 0
            btnNew.Enabled = True
        ElseIf _AnzOrte = 1 Then
            btnSel.Enabled = True
            btnKarte.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Blanks every detail field except the name.
    ''' </summary>
    Private Sub clearAll()

        LgGradW.Text = ""
        LgMinW.Text = ""
        LgSekW.Text = ""
        LgGradO.Text = ""
        LgMinO.Text = ""
        LgSekO.Text = ""
        BrGrad.Text = ""
        BrMin.Text = ""
        BrSek.Text = ""
        HöheNN.Text = ""
        Ausdehn.Text = ""
        OrtBeschr.Text = ""

    End Sub

    Private Sub fillOrtDetail()

        ' 1. SQL Operation
        dbOrt.SelAllById(conn, trans, _OrtId)
        ' Kept so btnSel can write the full name of this place back into Ortsname.
        _OrtName = dbOrt.Name

        ' 2. Ausgabe Detail in Maske
        '   Koord
        If dbOrt.KoorLg_Grad < 0 Or dbOrt.KoorLg_Min < 0 Or dbOrt.KoorLg_Sek < 0 Then     'West
            ' West longitude is stored negative in degrees, minutes and seconds. Any negative part
            ' selects the West fields, and the signs are flipped for display.
            LgGradW.Text = -dbOrt.KoorLg_Grad
            ' Focus calls here fire Leave on the previous field, which is why callers raise
            ' _fillSelect around this method.
            LgGradW.Focus()
            LgMinW.Text = -dbOrt.KoorLg_Min
            LgSekW.Text = -dbOrt.KoorLg_Sek
            ' The fraction is rebuilt from the stored parts, e.g. -15 and -27 give (15/60 +
            ' 27/3600) × 10000 = 2575.
            LgMinWdez.Text = smFunk.FührNull(4, ((-dbOrt.KoorLg_Min / 60) - dbOrt.KoorLg_Sek / 3600) * 10000)
            LgGradO.Text = ""
            LgMinOdez.Text = ""
            LgMinO.Text = ""
            LgSekO.Text = ""
        Else                                                                            'Ost
            LgGradW.Text = ""
            LgMinWdez.Text = ""
            LgMinW.Text = ""
            LgSekW.Text = ""
            LgGradO.Text = dbOrt.KoorLg_Grad
            LgGradO.Focus()
            LgMinO.Text = dbOrt.KoorLg_Min
            LgSekO.Text = dbOrt.KoorLg_Sek
            LgMinOdez.Text = smFunk.FührNull(4, ((dbOrt.KoorLg_Min / 60) + dbOrt.KoorLg_Sek / 3600) * 10000)
        End If

        BrGrad.Text = dbOrt.KoorBr_Grad
        BrMin.Text = dbOrt.KoorBr_Min
        BrSek.Text = dbOrt.KoorBr_Sek

        ' The latitude fraction is built the same way, e.g. 30 minutes 0 seconds give 5000.
        BrMinDez.Text = smFunk.FührNull(4, ((dbOrt.KoorBr_Min / 60) + dbOrt.KoorBr_Sek / 3600) * 10000)

        '   Abstand
        _AbstLg0 = dbOrt.AbstandLgGr0
        _AbstBr50 = dbOrt.AbstandBrGr50

        '   Höhe
        HöheNN.Text = dbOrt.Höhe

        '   Ausdehnung
        _Meter = dbOrt.Ausdehnung
        ' Metres are shown as kilometres, e.g. 2500 is displayed as 2.5 in the current culture's
        ' format.
        Ausdehn.Text = _Meter / 1000

        '   Beschreibung
        OrtBeschr.Text = dbOrt.Beschreibung

        ' 3. abschließen und commit/ rollback
        dbOrt.Abschließen(False)

    End Sub

    Private Sub eraseOst()

        ' Blanking fires each field's TextChanged with length 0, which moves no focus.
        LgGradO.Text = ""
        LgMinO.Text = ""
        LgSekO.Text = ""
        LgMinOdez.Text = ""

    End Sub

    Private Sub eraseWest()

        LgGradW.Text = ""
        LgMinW.Text = ""
        LgSekW.Text = ""
        LgMinWdez.Text = ""

    End Sub

    Private Sub FillDbOrt()

        dbOrt.Name = Ortsname.Text
        dbOrt.Beschreibung = OrtBeschr.Text

        If LgGradW.TextLength > 0 Then      'West
            ' West values are negated part by part, so W 5° 15' 27" is stored as -5, -15, -27,
            ' matching the sign test in fillOrtDetail.
            dbOrt.KoorLg_Grad = -LgGradW.Text
            dbOrt.KoorLg_Min = -LgMinW.Text
            dbOrt.KoorLg_Sek = -LgSekW.Text
        Else                                'Ost
            dbOrt.KoorLg_Grad = LgGradO.Text
            dbOrt.KoorLg_Min = LgMinO.Text
            dbOrt.KoorLg_Sek = LgSekO.Text
        End If

        dbOrt.KoorBr_Grad = BrGrad.Text
        dbOrt.KoorBr_Min = BrMin.Text
        dbOrt.KoorBr_Sek = BrSek.Text
        dbOrt.Höhe = HöheNN.Text

        ' Uses the parsed extent rather than the text, so an extent rejected in Ausdehn_Leaved is
        ' stored as 0.
        dbOrt.Ausdehnung = _Meter

    End Sub


    ''' <summary>
    ''' Returns True when data is missing, after one message for the first failing group. Otherwise
    ''' the function variable keeps its default False.
    ''' </summary>
    Private Function checkDetail() As Boolean

        ' false = kein Fehler
        ' true = Fehler vorhanden

        'Plausibilität Koordinatendaten
        If LgGradW.Text > "" Then
            ' Any non-empty West degree compares greater than the empty string, so a West
            ' longitude needs only minutes and seconds here. East needs all three fields, since
            ' its degree has not been tested.
            If LgMinW.Text = "" Or LgSekW.Text = "" Then
                checkDetail = True
            End If
        Else
            If LgGradO.Text = "" Or LgMinO.Text = "" Or LgSekO.Text = "" Then
                checkDetail = True
            End If
        End If

        If BrGrad.Text = "" Or BrMin.Text = "" Or BrSek.Text = "" Then
            checkDetail = True
        End If

        If checkDetail Then
            MessageBox.Show("Koordinaten unvollständig", "Prüfung Ortsdaten", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If

        'Plausibilität Höhe
        If HöheNN.Text = "" Then
            MessageBox.Show("Höhenangabe erforderlich", "Prüfung Ortsdaten", MessageBoxButtons.OK, MessageBoxIcon.Information)
            checkDetail = True
            Exit Function
        End If

        'Plausibilität Ausdehnung
        If Ausdehn.Text = "" Then
            MessageBox.Show("Ausdehnung Ort erforderlich", "Prüfung Ortsdaten", MessageBoxButtons.OK, MessageBoxIcon.Information)
            checkDetail = True
            Exit Function
        End If

    End Function


    Private Function checkEtAbOrt() As Boolean

        '       Wenn Ort in Etappe sind Koord gesperrt (Integritätsbedingung)
        '       Besonderheit - Etappennummer mitgeben

        Dim _Text As String

        ' Looks up a stage section that uses _OrtId. The stage and section ids are read before the
        ' query is closed.
        dbFound = dbEtAb.SelEtpIdByOrt(conn, _OrtId)

        _EtpId = dbEtAb.EtappeId
        _EAId = dbEtAb.EtAbId
        dbEtAb.Abschließen(True)

        If dbFound Then

            ' The stage is loaded only to show its description in the message.
            dbEtp.SelAllEtpById(conn, trans, _EtpId)
            _Text = "Koordinaten und Höhe zu Ort können nicht mehr verändert werden" & vbNewLine & _
                    "Ort bereits in " & vbNewLine & dbEtp.Beschreibung & " (EA: " & _EAId.ToString & ")" & vbNewLine & _
                    "eingebunden"
            MessageBox.Show(_Text, "Prüfung Ortsdaten", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Coordinates and height stay locked until enableKoord runs, which happens on the next
            ' name change or on selecting a place that is not in use.
            LgGradW.Enabled = False
            LgMinWdez.Enabled = False
            LgMinW.Enabled = False
            LgSekW.Enabled = False
            LgGradO.Enabled = False
            LgMinO.Enabled = False
            LgMinOdez.Enabled = False
            LgSekO.Enabled = False
            BrGrad.Enabled = False
            BrMin.Enabled = False
            BrMinDez.Enabled = False
            BrSek.Enabled = False
            HöheNN.Enabled = False
            dbEtp.Abschließen(True)
        Else
            enableKoord()
        End If

        ' True means the place is in use; btnSel then keeps Delete disabled.
        checkEtAbOrt = dbFound

    End Function


    '**************************************************************
    ' Steuerung

    Private Sub enableKoord()

        'Eingabefelder enablen
        LgGradW.Enabled = True
        ' Reverses the lock set by checkEtAbOrt, and is called on every change of the name.
        LgMinW.Enabled = True
        LgMinWdez.Enabled = True
        LgSekW.Enabled = True
        LgGradO.Enabled = True
        LgMinO.Enabled = True
        LgMinOdez.Enabled = True
        LgSekO.Enabled = True
        BrGrad.Enabled = True
        BrMin.Enabled = True
        BrMinDez.Enabled = True
        BrSek.Enabled = True
        HöheNN.Enabled = True

        ' SelectionLength auf 0
        LgGradW.SelectionLength = 0
        ' Selections are cleared so no unlocked field shows highlighted text.
        LgMinW.SelectionLength = 0
        LgMinWdez.SelectionLength = 0
        LgSekW.SelectionLength = 0
        LgGradO.SelectionLength = 0
        LgMinO.SelectionLength = 0
        LgMinOdez.SelectionLength = 0
        LgSekO.SelectionLength = 0
        BrGrad.SelectionLength = 0
        BrMin.SelectionLength = 0
        BrMinDez.SelectionLength = 0
        BrSek.SelectionLength = 0
        HöheNN.SelectionLength = 0

    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
