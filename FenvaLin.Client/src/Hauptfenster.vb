Imports System.Configuration
Imports FenvaLin.Server.DB_Daten

''' <summary>
''' The main window: its menu opens the dialog of each job.
''' </summary>
Public Class Hauptfenster
    Inherits Form

    Public ReadOnly Property BenutzerId As Long
        Get
            ' The setting is read again on every access, so each dialog built from the menu gets
            ' the value current at the time of the click.
            Return CLng(ConfigurationManager.AppSettings("BenutzerId"))
        End Get
    End Property

    Public Sub New()
        Text = "FenvaLin"
        Size = New Size(800, 500)
        Dim menu As New MenuStrip
        Dim geo As New ToolStripMenuItem("Geografie")
        ' Each click builds a fresh dialog, and Zeigen disposes of it once it closes.
        geo.DropDownItems.Add("Touren", Nothing, Sub() Zeigen(New VerwGeografie.TourSelDialog(BenutzerId)))
        geo.DropDownItems.Add("Etappen", Nothing, Sub() Zeigen(New VerwGeografie.EtpSelectDialog()))
        geo.DropDownItems.Add("Orte", Nothing, Sub() Zeigen(New VerwGeografie.OrtModDialog()))
        geo.DropDownItems.Add("Karte bearbeiten", Nothing, AddressOf KarteBearbeiten)
        geo.DropDownItems.Add("Datenbank bereinigen", Nothing, Sub() Zeigen(New VerwGeografie.EA_DBclear()))
        Dim tln As New ToolStripMenuItem("Teilnehmer")
        tln.DropDownItems.Add("Teams", Nothing, Sub() Zeigen(New VerwTeilnehmer.TeamDialog()))
        tln.DropDownItems.Add("Fahrer", Nothing, Sub() Zeigen(New VerwTeilnehmer.FahrerDialog()))
        tln.DropDownItems.Add("Team-Fahrer", Nothing, Sub() Zeigen(New VerwTeilnehmer.TeamFhrDialog()))
        tln.DropDownItems.Add("Fahrerleistung", Nothing, Sub() Zeigen(New VerwTeilnehmer.FahrerLstgDialog()))
        tln.DropDownItems.Add("Tour-Teams prüfen", Nothing, Sub() Zeigen(New VerwTeilnehmer.TourTeamCheck()))
        Dim sim As New ToolStripMenuItem("Simulation")
        sim.DropDownItems.Add("Simulation anlegen", Nothing, AddressOf SimulationAnlegen)
        sim.DropDownItems.Add("Simulation starten", Nothing, AddressOf SimulationStarten)
        menu.Items.Add(geo)
        menu.Items.Add(tln)
        menu.Items.Add(sim)
        MainMenuStrip = menu
        Controls.Add(menu)
    End Sub

    Private Sub Zeigen(dialog As Form)
        ' Dispose is called explicitly because a form shown with ShowDialog is only hidden when it
        ' closes, not disposed.
        dialog.ShowDialog(Me)
        dialog.Dispose()
    End Sub

    Private Sub SimulationAnlegen()
        Dim eingabe As New Eingabe("Simulation anlegen", {"Tourjahr", "Teamjahr", "Name"}, Nothing)
        ' The years are parsed as Short, so a value outside -32768 to 32767 fails TryParse and
        ' gets the message below.
        Dim tourJahr, teamJahr As Short
        If eingabe.ShowDialog(Me) = DialogResult.OK Then
            If Short.TryParse(eingabe.Felder(0).Text, tourJahr) AndAlso Short.TryParse(eingabe.Felder(1).Text, teamJahr) Then
                ' The returned SimId is not used here, because Anlegen reports its own failures by
                ' message box.
                SimStart.Anlegen(Allgemein.ConnectToAccess(), tourJahr, teamJahr, eingabe.Felder(2).Text, BenutzerId)
            Else
                MsgBox("Tourjahr und Teamjahr müssen Zahlen sein.")
            End If
        End If
        eingabe.Dispose()
    End Sub

    Private Sub SimulationStarten()
        Dim conn As OleDb.OleDbConnection = Allgemein.ConnectToAccess()
        Dim dbSim As New Simulation
        ' ids and namen are filled in step, so the index picked in the list is also the index of
        ' that simulation's id.
        Dim ids As New List(Of Long), namen As New List(Of String)
        dbSim.SelNameByName(conn, "")
        While dbSim.readNextName()
            ids.Add(dbSim.SimId)
            namen.Add(dbSim.Name)
        End While
        Dim eingabe As New Eingabe("Simulation starten", {}, namen)
        ' The SelectedIndex check covers the case where there are no simulations: the list is
        ' empty and nothing is selected.
        If eingabe.ShowDialog(Me) = DialogResult.OK AndAlso eingabe.Liste.SelectedIndex >= 0 Then
            SimStart.Starten(conn, ids(eingabe.Liste.SelectedIndex))
        End If
        eingabe.Dispose()
    End Sub

    Private Sub KarteBearbeiten()
        Dim karte As New SubGeografie.Karte("U")
        karte.SetKarte(Nothing, 0, 0, 0, 0, 0, 0, False)
        Zeigen(karte)
    End Sub
End Class
