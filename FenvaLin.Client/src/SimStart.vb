Imports OleDb
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.SimSteuerung
Imports FenvaLin.Server.Simulator

''' <summary>
''' What the menu "Simulation" does: create a simulation, and prepare and run its next day.
''' </summary>
Public Module SimStart

    ''' <summary>
    ''' Creates the simulation with all teams of the team year. The user leads it and is its one
    ''' player, who leads the first team by short name. Returns the new SimId, 0 if it failed.
    ''' </summary>
    Public Function Anlegen(ByVal conn As OleDbConnection, ByVal tourJahr As Integer, ByVal teamJahr As Integer, ByVal name As String, ByVal benId As Long) As Long
        Dim dbTour As New Tour, dbSim As New Simulation, dbSimTeam As New SimTeam, dbSplr As New Spieler, dbTeam As New Team
        Dim trans As OleDbTransaction
        Dim nameVergeben As Boolean = False

        If name = "" Then
            MsgBox("Bitte einen Namen für die Simulation angeben.")
            Return 0
        End If
        dbSim.SelNameByName(conn, name)
        While dbSim.readNextName()
            If dbSim.Name = name Then nameVergeben = True
        End While
        If nameVergeben Then
            MsgBox("Der Name " & name & " ist schon vergeben.")
            Return 0
        End If
        dbTeam.SelAllByJahr(conn, Nothing, teamJahr)
        If Not dbTeam.ReadNextTmId() Then
            MsgBox("Das Teamjahr " & teamJahr & " hat keine Teams.")
            Return 0
        End If
        dbTeam.Abschließen()
        dbTour.selVersByJahr(conn, tourJahr)
        dbTour.Abschließen(False)
        dbSim.Name = name : dbSim.TourJahr = tourJahr : dbSim.TeamJahr = teamJahr : dbSim.LeiterId = benId
        dbSim.VersionSW = dbTour.VersionSW : dbSim.VersionBW = dbTour.VersionBW
        dbSim.VersionPrm = dbTour.VersionPräm : dbSim.VersionAnzFhr = dbTour.VersionAF
        trans = conn.BeginTransaction()
        If Not dbSim.insSim(conn, trans) Then Return 0
        If Not dbSimTeam.insSimNeu(conn, trans, teamJahr, name) Then Return 0
        If Not dbSplr.insSplr(conn, trans, dbSimTeam.SimId, benId) Then Return 0
        trans.Commit()

        dbSplr.SelSpIdByBenIdSimId(conn, dbSimTeam.SimId, benId)
        dbSplr.Abschließen()
        dbSimTeam.SelNamenBySimIdSortAbk(conn, dbSimTeam.SimId)
        dbSimTeam.readNextNamen()
        dbSimTeam.Abschließen(False)
        dbSplr.TeamId = dbSimTeam.TeamId
        dbSimTeam.SpielerId = dbSplr.SpielerId
        trans = conn.BeginTransaction()
        If Not dbSplr.updTeamId(conn, trans) Then Return 0
        If Not dbSimTeam.updSpielerId(conn, trans) Then Return 0
        trans.Commit()
        Return dbSimTeam.SimId
    End Function

    ''' <summary>
    ''' Prepares the day after the last saved one, as far as the stage's start needs it. A rest or
    ''' transfer day is passed over: it is saved with the standings as they were. Returns Nothing
    ''' when the tour has no further day.
    ''' </summary>
    Public Function TagVorbereiten(ByVal conn As OleDbConnection, ByVal simId As Long) As InitHandler
        Dim dbSim As New Simulation, dbEtpFo As New EtpFolge
        Dim ini As New InitHandler
        Dim lfdTag As Integer

        dbSim.SelAllById(conn, simId)
        dbSim.readNextAll()
        dbSim.Abschließen(False)
        lfdTag = dbSim.EFlfdTag + 1
        Do
            If Not dbEtpFo.SelEtpIdTagByJahrLTag(conn, dbSim.TourJahr, lfdTag) Then
                dbEtpFo.Abschließen(False)
                MsgBox("Die Tour " & dbSim.TourJahr & " hat nach Tag " & (lfdTag - 1) & " keinen Tag mehr.")
                Return Nothing
            End If
            dbEtpFo.Abschließen(False)
            If dbEtpFo.EtappeNr <> -1 Then Exit Do
            RuhetagSichern(conn, simId, lfdTag, dbEtpFo.EtappeId)
            lfdTag += 1
        Loop

        ini.Jahr = dbSim.TourJahr
        ini.SimId = simId
        ini.ctrlStartHdl = New StartHandler(ini, New ZielHandler, lfdTag)
        ini.smSim = New SimSimulation(ini, conn, simId, lfdTag)
        ini.SimFüllen(conn, lfdTag)
        Return ini
    End Function

    ''' <summary>
    ''' Runs the prepared day: the rider-form dialog per player, then the cockpit.
    ''' </summary>
    Public Sub Starten(ByVal conn As OleDbConnection, ByVal simId As Long)
        Dim ini As InitHandler = TagVorbereiten(conn, simId)
        If ini IsNot Nothing Then CType(ini.ctrlStartHdl, StartHandler).Init(ini.smSim.SimEtpId)
    End Sub

    Private Sub RuhetagSichern(ByVal conn As OleDbConnection, ByVal simId As Long, ByVal lfdTag As Integer, ByVal etpId As Long)
        Dim trans As OleDbTransaction = conn.BeginTransaction()
        Dim cmd As OleDbCommand
        For Each sql As String In {"INSERT INTO SimStand (SimId, TTId, EFlfdTag, EtappeId, StartNr, GesZeitSek, GesSprPkt, GesBrgPkt, GesPrämieTT, Gewicht, RoteStNr, VerlGrad, GesPktAggrFhr, DnaDns, AusZeit, VorrangStart, FormTag) " &
                                   "SELECT SimId, TTId, ?, ?, StartNr, GesZeitSek, GesSprPkt, GesBrgPkt, GesPrämieTT, Gewicht, RoteStNr, VerlGrad, GesPktAggrFhr, DnaDns, AusZeit, VorrangStart, FormTag FROM SimStand WHERE SimId = ? AND EFlfdTag = ?",
                                   "INSERT INTO SimStandTm (SimId, TeamId, EFlfdTag, EtappeId, GesZeitSek, GesPrämieTeam) " &
                                   "SELECT SimId, TeamId, ?, ?, GesZeitSek, GesPrämieTeam FROM SimStandTm WHERE SimId = ? AND EFlfdTag = ?"}
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@lfdTag", OleDbType.SmallInt).Value = lfdTag
            cmd.Parameters.Add("@etpId", OleDbType.Integer).Value = etpId
            cmd.Parameters.Add("@simId", OleDbType.Integer).Value = simId
            cmd.Parameters.Add("@vortag", OleDbType.SmallInt).Value = lfdTag - 1
            cmd.ExecuteNonQuery()
        Next
        cmd = New OleDbCommand("UPDATE Simulation SET EFoAktTag = ? WHERE SimId = ?", conn, trans)
        cmd.Parameters.Add("@lfdTag", OleDbType.SmallInt).Value = lfdTag
        cmd.Parameters.Add("@simId", OleDbType.Integer).Value = simId
        cmd.ExecuteNonQuery()
        trans.Commit()
    End Sub

End Module
