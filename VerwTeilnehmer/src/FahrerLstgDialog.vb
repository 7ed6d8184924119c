' Lets the user pick a tour year in a grid and recompute a form value for every rider entered in
' that year, writing it back to the participant records. Loading the form opens the connection,
' builds the two-column table behind the TJahre grid and fills it with each year and its status
' description. The year and raw status code are kept in parallel arrays. Mouse and arrow-key
' selection set _TourJahr and enable the update button unless that year's status code is "ent".
' The update reads the year's riders and loads each rider's debut year inside one transaction.
' FunkTourTeilnehmer.calcJForm derives each new value, and the transaction commits only if every
' checked database step reported success.
Imports OleDb
Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server.DB_Daten

Public Class FahrerLstgDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaced by Allgemein.ConnectToAccess when the form loads, and the queries in this form use
    ''' that connection.
    ''' </summary>
    Private conn As OleDbConnection = New OleDbConnection()
    ''' <summary>
    ''' Begun in btnUpd_Click for one update run and also passed to the status lookups in fillJahre.
    ''' </summary>
    Private trans As OleDbTransaction
    'die Daten-Klassen
    Private dbAllgemein As Allgemein = New Allgemein()
    Private dbTour As Tour = New Tour()
    Private dbTT As TourTeilnehmer = New TourTeilnehmer()
    Private dbFhr As Fahrer = New Fahrer()
    Private dbHist As FahrerHist = New FahrerHist()
    Private dbTyp As Typ = New Typ()
    ''' <summary>
    ''' Success flag of the last checked database step in btnUpd_Click, which decides between commit
    ''' and rollback.
    ''' </summary>
    Private dbOK As Boolean
    'die Hilfe
    Private smHilfe As helpFenvaLin = New helpFenvaLin()
    ' Funktions-Klasse
    Private FunkTT As FunkTourTeilnehmer = New FunkTourTeilnehmer()
    Private _dsTable As DataTable
    Private _dsColumn As DataColumn
    Private _dsRow As DataRow
    Private _dsTableStyle As DataGridTableStyle = New DataGridTableStyle()
    ''' <summary>
    ''' Row last chosen by mouse or arrow key; gridTJ_Key measures the new current row against it.
    ''' </summary>
    Private GridRowSelected As Integer
    ''' <summary>
    ''' Selected tour year, where 0 means none, so btnUpd_Click skips all database work.
    ''' </summary>
    Private _TourJahr As Integer
    'save the TJahre and Status to array
    Private _arrTJahr As Array
    Private _arrStatus As Array

    Public Sub Abschließen()
        Finalize()
    End Sub


    Private Sub TourSelForm_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.Default
        ' Each tour year read in fillJahre takes one slot, so the arrays hold at most 256 years.
        ' Int64 matters for the lookup in gridTJ_Select.
        _arrTJahr = Array.CreateInstance(GetType(System.Int64), 256)
        _arrStatus = Array.CreateInstance(GetType(System.String), 256)
        conn = Allgemein.ConnectToAccess()
        ' The table must exist before formTable styles it and fillJahre adds rows.
        createTourTable()
        formTable()
        fillJahre()
    End Sub

    Private Sub gridTJ_Click(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TJahre.MouseDown
        'fetch the click-Position...
        Dim hti As DataGrid.HitTestInfo = Me.TJahre.HitTest(e.X, e.Y)
        '... extract the clicked row
        GridRowSelected = hti.Row
        ' Only a hit on a cell picks a year, and column 0 of that row holds it.
        If hti.Type = DataGrid.HitTestType.Cell Then
            _TourJahr = Me.TJahre.Item(hti.Row, 0)
            gridTJ_Select()
        Else
            ' Clicks on headers or empty grid area clear the year, so a following update does
            ' nothing.
            _TourJahr = 0
        End If

    End Sub

    Private Sub gridTJ_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles TJahre.CurrentCellChanged
        'nur auf Zeile oben/unten reagieren
        If (TJahre.CurrentRowIndex - GridRowSelected) = 1 Or (TJahre.CurrentRowIndex - GridRowSelected) = -1 Then
            _TourJahr = Me.TJahre.Item(TJahre.CurrentRowIndex, 0)
            GridRowSelected = TJahre.CurrentRowIndex
            gridTJ_Select()
        End If
    End Sub

    Private Sub gridTJ_Select()
        ' The status is looked up by the year of the chosen row, since the grid order may differ
        ' from the order of the arrays.
        If _arrStatus(Array.IndexOf(_arrTJahr, CLng(_TourJahr))) = "ent" Then
            btnUpd.Enabled = False
        Else
            btnUpd.Enabled = True
        End If
    End Sub

    Private Sub btnUpd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpd.Click
        Dim cnt As Integer
        Dim sList1 As SortedList = New SortedList()
        Dim sList2 As SortedList = New SortedList()
        If _TourJahr > 0 Then
            Cursor = Cursors.WaitCursor
            'get all Fahrer-Ids of the _TourJahr
            dbTT.SelAllByJahrSortStNr(conn, _TourJahr)
            While dbTT.readNextFhrIdLst
                sList1.Add(dbTT.FahrerId, dbTT.FormJahr)
            End While
            dbTT.Abschließen(False)
            ' The transaction begins only after the participant reader is closed and covers all
            ' reads, inserts and updates that follow.
            trans = conn.BeginTransaction()
            For cnt = 0 To sList1.Count - 1
                dbOK = dbFhr.SelAllById(conn, trans, sList1.GetKey(cnt))
                ' The first failed rider lookup stops the loop and leaves dbOK False, which leads
                ' to rollback.
                If dbOK = False Then Exit For
                ' A missing debut is taken as the selected year, so calcJForm always gets a debut
                ' above 0 from here.
                If dbFhr.Debut = 0 Then dbFhr.Debut = _TourJahr
                sList2.Add(dbFhr.FahrerId, dbFhr.Debut)
                dbFhr.Abschließen(False)
            Next
            'recalculate the Leistung
            If dbOK Then
                For cnt = 0 To sList2.Count - 1
                    ' Each value is overwritten in place, so the list turns from id→debut into
                    ' id→new form.
                    sList2.SetByIndex(cnt, FunkTT.calcJForm(conn, trans, sList2.GetKey(cnt), _TourJahr, sList2.GetByIndex(cnt)))
                Next
                'update the TourTeilnehmer...
                dbTT.TourJahr = _TourJahr
                For cnt = 0 To sList2.Count - 1
                    dbTT.FahrerId = sList2.GetKey(cnt)
                    dbTT.FormJahr = sList2.GetByIndex(cnt)
                    dbOK = dbTT.updLstgByFhrIdTj(conn, trans)
                    If dbOK = False Then Exit For
                Next
            End If
            If dbOK Then
                trans.Commit()
                MsgBox("Leistung neu bestimmt")
            Else
                ' Rollback is attempted only while the transaction is still tied to a connection.
                If trans IsNot Nothing AndAlso trans.Connection IsNot Nothing Then trans.Rollback()
                MsgBox("Aktualisierung nicht ausgeführt")
            End If
            Cursor = Cursors.Default
        End If
        ' Runs after every outcome, including when no year was selected.
        Allgemein.conn.Close()
    End Sub

    Private Sub btnESC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnESC.Click
        ' Clearing the year leaves nothing selected for a later update.
        _TourJahr = 0
        Allgemein.conn.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Call smHilfe.DisplayHelp("FahrerLeistung aktualisieren")
    End Sub

    Public Sub createTourTable()
        _dsTable = New DataTable("TJahre")
        _dsTable.BeginInit()
        _dsColumn = New DataColumn()
        ' Years fit Int16, while the arrays store them as Int64.
        _dsColumn.DataType = Type.GetType("System.Int16")
        _dsColumn.ColumnName = "TJahr"
        _dsTable.Columns.Add(_dsColumn)
        _dsColumn = New DataColumn()
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "Status"
        _dsTable.Columns.Add(_dsColumn)
        _dsTable.EndInit()
        _dsTable.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        TJahre.DataSource = _dsTable
    End Sub

    Private Sub formTable()
        ' Declare and name two DataGridTextBoxColumn objects
        ' in which column values are displayed and edited.
        Dim _dsTextColumn As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        Dim _dsChoiceColumn As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        ' The MappingName should be set to the column name, to which the
        ' grid will bind. 
        _dsTableStyle.MappingName = "TJahre"

        _dsTextColumn.MappingName = "TJahr"
        _dsTextColumn.HeaderText = "TourJahr"
        _dsTextColumn.Width = 52
        _dsTextColumn.Alignment = HorizontalAlignment.Center
        _dsTableStyle.GridColumnStyles.Add(_dsTextColumn)

        _dsChoiceColumn.MappingName = "Status"
        _dsChoiceColumn.HeaderText = "Status"
        _dsChoiceColumn.Width = 72
        _dsTableStyle.GridColumnStyles.Add(_dsChoiceColumn)

        _dsTableStyle.RowHeadersVisible = False
        ' Both colors are equal, so rows are not striped.
        _dsTableStyle.BackColor = Color.LightYellow
        _dsTableStyle.AlternatingBackColor = Color.LightYellow

        ' The style applies only because its MappingName equals the DataTable name from
        ' createTourTable, and each column's MappingName equals a column name there.
        TJahre.TableStyles.Add(_dsTableStyle)
    End Sub

    Private Sub fillJahre()
        Dim dsCnt As Integer
        Dim jaCnt As Integer = 0

        _dsTable.Clear()
        _dsTable.BeginLoadData()

        ' Status is read as a short code, while the grid later shows its description.
        dbTour.selJaDatStaByAll(conn)
        While dbTour.ReadNextJaDatSta
            _arrTJahr(jaCnt) = dbTour.TourJahr
            _arrStatus(jaCnt) = dbTour.Status
            jaCnt += 1
        End While
        dbTour.Abschließen(False)

        For dsCnt = 0 To jaCnt - 1
            _dsRow = _dsTable.NewRow()
            _dsRow("TJahr") = _arrTJahr(dsCnt)
            ' The description comes from the Typ entry keyed by "tur", "sta" and the code. The
            ' arrays keep the raw code that gridTJ_Select compares with "ent".
            dbTyp.selBWbyOKA(conn, trans, "tur", "sta", _arrStatus(dsCnt))
            _dsRow("Status") = dbTyp.Beschreibung
            dbTyp.Abschließen(False)
            _dsTable.Rows.Add(_dsRow)
        Next
        _dsTable.EndLoadData()
        _dsTable.AcceptChanges() ' Mono's DataGrid shows rows loaded this way only after AcceptChanges
        ' The button stays off until a row is chosen and its status is checked.
        btnUpd.Enabled = False
    End Sub

#Region " Vom Windows Form Designer generierter Code "

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

#End Region

End Class

''' <summary>
''' Computes a rider's new yearly form from a baseline of 80, earlier participant form, yearly
''' history placings and personal attributes.
''' </summary>
Public Class FunkTourTeilnehmer
    Private dbTT As TourTeilnehmer = New TourTeilnehmer()
    Private dbFhr As Fahrer = New Fahrer()
    Private dbHist As FahrerHist = New FahrerHist()
    Private dbAllgemein As Allgemein = New Allgemein()

    Private smFunk As SmFunktionen = New SmFunktionen()

    ''' <summary>
    ''' Running total built up step by step by calcJForm.
    ''' </summary>
    Private _FormNeu As Single

    Public Sub Abschließen(ByVal mitFinalize As Boolean)
        Finalize()
    End Sub

    Public Function calcJForm(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal fhrID As Long, ByVal tj As Integer, ByVal debut As Integer) As Single
        Dim cnt As Integer
        Dim orgJahr As Integer
        Dim FormOrg As Integer = 4 * 20

        _FormNeu = FormOrg
        'calculate the Leistung-history
        If debut > 0 Then
            ' Walks backward from tj and stops at the first year holding a participant record for
            ' this rider.
            For cnt = tj To debut Step -1
                ' is there a Fahrer-Team in this tj...
                If dbTT.SelTTIdFormByFhrIdJahr(conn, trans, fhrID, cnt) Then
                    'get the Form of this Fahrer-Team
                    _FormNeu = dbTT.FormJahr
                    Exit For
                Else
                    dbTT.Abschließen(False)
                End If
            Next
            'Anpassung an die Norm-Leistung
            _FormNeu = (_FormNeu + FormOrg * 3) / 4
            'accumulate Historie...
            For cnt = tj To debut Step -1
                If dbHist.SelAllByFaIdJahr(conn, trans, fhrID, cnt) Then
                    ' The current year gives orgJahr 1 and the previous year 2, so each placing
                    ' bonus below is divided by the year's age.
                    orgJahr = tj - cnt + 1
                    ' Each recorded year adds a bonus that shrinks with age: orgJahr 1 gives
                    ' Sqrt(24) / 5, about 0.98. From orgJahr 25 on, the bonus is zero.
                    _FormNeu += (Math.Sqrt(Math.Max(0, 25 - orgJahr))) / 5
                    If dbHist.PlatzGesamt > 0 Then
                        ' Example: PlatzGesamt 10 at orgJahr 1 adds Sqrt(190) / 3, about 4.6, and
                        ' half that one year later.
                        _FormNeu += (Math.Sqrt(dbHist.PlatzGesamt * -1 + 200)) / 3 / orgJahr
                    End If
                    If dbHist.PlatzBerg > 0 And dbHist.PlatzBerg < 40 Then
                        _FormNeu += (Math.Sqrt(dbHist.PlatzBerg * -1 + 200)) / 4 / orgJahr
                    End If
                    If dbHist.PlatzSprint > 0 And dbHist.PlatzSprint < 50 Then
                        _FormNeu += (Math.Sqrt(dbHist.PlatzSprint * -1 + 200)) / 5 / orgJahr
                    End If
                    If dbHist.PlatzAggr > 0 And dbHist.PlatzAggr < 40 Then
                        _FormNeu += (Math.Sqrt(dbHist.PlatzAggr * -1 + 200)) / 10 / orgJahr
                    End If
                    ' Each stage win is worth 2 in the current year and less for older years.
                    _FormNeu += dbHist.EtpSiege * 2 / orgJahr
                    If dbHist.BestPlatz > 0 And dbHist.BestPlatz < 100 Then
                        _FormNeu += (Math.Sqrt(dbHist.BestPlatz * -1 + 200)) / 7 / orgJahr
                    End If
                Else
                    ' No FahrerHist-Record ?? create a new one...
                    If cnt = tj Then
                        dbHist.FahrerId = fhrID
                        dbHist.TourJahr = tj
                        dbHist.insAll(conn, trans)
                    End If
                End If
                dbHist.Abschließen(False)
            Next
        End If
        If dbFhr.SelAllById(conn, trans, fhrID) Then
            'Beachtung Jahrgang relativ zu tj
            If dbFhr.GebDatumJJ > 0 Then _FormNeu += (5 - Math.Abs(tj - dbFhr.GebDatumJJ - 28)) / 5
            'Beachtung Gewicht/Groesse ~ elan pro WattPower
            If dbFhr.Gewicht > 0 And dbFhr.Groesse > 0 Then _FormNeu += dbFhr.Groesse / dbFhr.Gewicht - 2.5
            'Typ-mäßige Elans
            If dbFhr.Classement Then _FormNeu += 8
            If dbFhr.Kletterer Then _FormNeu += 6.5
            If dbFhr.Zeitfahrer Then _FormNeu += 6
            ' The Else belongs to the Sprinter test, so a sprinter gets 5.5 and only a
            ' non-sprinter can get the helper's 2.5. The next line works the same way.
            If dbFhr.Sprinter Then _FormNeu += 5.5 Else If dbFhr.SprHelfer Then _FormNeu += 2.5
            If dbFhr.Ausreisser Then _FormNeu += 2.5 Else If dbFhr.Verfolger Then _FormNeu += 1
            If dbFhr.Tempo Then _FormNeu += 1
        End If
        dbFhr.Abschließen(False)
        'halt auf dem Weg zu BasisLeistung
        _FormNeu = (_FormNeu + 100) / 2

        calcJForm = _FormNeu
    End Function

End Class
