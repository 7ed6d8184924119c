' Dialog that lists the stages of a simulation's tour year up to the last saved day, lets the user
' pick one, and opens the standings for it. The constructor takes the database connection and the
' simulation, which the load handler and the OK button both rely on. On load the handler reads the
' simulation's last saved running day and tour year, then walks the stage sequence in running-day
' order and adds one label per entry. The chosen list index is stored on selection and handed to
' StandingsForm together with the connection and the simulation.
Option Strict Off
Option Explicit On 
Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server.DB_Daten
Imports OleDb
Public Class SimSelEtpErgDlg
    Private conn As OleDbConnection
    Private trans As OleDbTransaction
    Private dbAllgemein As New FenvaLin.Server.DB_Daten.Allgemein
    Private dbSimulation As New FenvaLin.Server.DB_Daten.Simulation
    Private dbEtappe As New FenvaLin.Server.DB_Daten.Etappe
    Private dbEtpFo As New FenvaLin.Server.DB_Daten.EtpFolge
    Private smSim As FenvaLin.Server.Simulator.SimSimulation
    Private smHilfe As New helpFenvaLin
    Private _lastSave As Integer
    Private _selEtpFo As Integer
    Private _tourJahr As Integer
    Private _slEtpBeschr As New SortedList
#Region " Methoden Allgemein "
    Public Sub Abschließen()
        Finalize()
    End Sub
    Private Sub SimSelForm_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim conTmp As New OleDbConnection
        conTmp = FenvaLin.Server.DB_Daten.Allgemein.ConnectToAccess

        '------------------------------------------------------
        'Maxwert für Etappen ermitteln
        dbSimulation.SelAllById(conTmp, smSim.SimId)
        ' If no simulation row is found, the last saved day and the tour year stay 0.
        If dbSimulation.readNextAll Then
            _lastSave = dbSimulation.EFlfdTag
            _tourJahr = dbSimulation.TourJahr
        End If
        dbSimulation.Abschließen(False)

        '---------------------------------------------------------
        ' Etappen zur Auswahl auflisten 
        _slEtpBeschr.Clear()
        dbEtpFo.SelAllByJahrSortLfdTag(conTmp, trans, _tourJahr)
        ' The loop relies on the running-day sort and stops at the first entry past the last saved
        ' day, so with a last saved day of 5 only entries for days 1 to 5 are listed.
        While dbEtpFo.ReadNextAll And dbEtpFo.LfdTag <= _lastSave
            If dbEtpFo.EtappeNr = 0 Then
                Me.lstEtp.Items.Add("Prolog")
            ElseIf dbEtpFo.EtappeNr = -1 Then
                Me.lstEtp.Items.Add("Ruhetag/Transfer")
            Else
                Me.lstEtp.Items.Add(CStr(dbEtpFo.EtappeNr) & ". Etappe")
            End If
            'Beschreibung merken, falls keine im Sim gesetzt ist
            If dbEtpFo.EtappeNr >= 0 Then
                ' Rest days (-1) are skipped, and SortedList.Add throws if an EtappeId repeats.
                _slEtpBeschr.Add(dbEtpFo.EtappeId, "")
            End If
        End While
        dbEtpFo.Abschließen(True)
    End Sub


    Sub New(ByVal conDb As OleDbConnection, ByVal smsm As SimSimulation)
        Me.conn = conDb 'Datenbankverbindung
        Me.smSim = smsm 'Simulation

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub
#End Region


#Region " Methoden Grafikelemente "
    'Etappe wählen
    Private Sub EtpList_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEtp.SelectedValueChanged
        ' The list index is passed on, not a stage id; it matches the position in the sorted
        ' sequence because items were added in read order.
        Me._selEtpFo = Me.lstEtp.SelectedIndex
        ' OK stays usable only once an entry is selected.
        Me.btnOK.Enabled = True
        Me.btnOK.Focus()
    End Sub
    'Ergebnis der gewählten Etappe anzeigen
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim dlg As New StandingsForm(Me.conn, Me.smSim, Me._selEtpFo)
        Dim retVal As DialogResult
        retVal = dlg.ShowDialog(Me)
        ' ShowDialog does not dispose the modal form on close, so it is disposed here.
        dlg.Dispose()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        'Online Hilfe
        Me.smHilfe.DisplayHelp("Etappenergebnisse")
    End Sub
#End Region
End Class
