Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server.DB_Daten
Imports OleDb

''' <summary>
''' Carries the tour year and the simulation to the start of a stage and fills the stage's
''' SimSimulation with versions, players and riders, and after the first day with the standings
''' saved for the day before.
''' </summary>
Public Class InitHandler
    Public Jahr As Integer
    Public SimId As Long
    Public smSim As SimSimulation
    Public ctrlStartHdl As Object
    Public ctrlRuTgHdl As Object

    ''' <summary>
    ''' Fills smSim, which must be set beforehand, in a fixed order: version settings, players, the
    ''' riders of every team in the simulation and, from day two on, the previous day's standings,
    ''' which find their riders by start number among those already loaded. etpLfdTag counts days
    ''' from 1, so on day 1 no standings are read.
    ''' </summary>
    Public Sub SimFüllen(ByVal conn As OleDbConnection, ByVal etpLfdTag As Integer)
        Dim dbSim As New Simulation
        Dim dbSplr As New Spieler, dbSplrTm As New Spieler
        Dim dbSimTeam As New SimTeam
        Dim dbTT As New TourTeilnehmer
        Dim dbFhr As New Fahrer
        Dim dbStand As New EtpStand
        Dim smSpieler As SimSpieler
        Dim smTT As SimTT
        Dim teamIds As New ArrayList
        Dim platz As Integer, führZeit As Double

        dbSim.SelVersionById(conn, SimId)
        smSim.SimName = dbSim.Name
        smSim.VersionSP = dbSim.VersionSW
        smSim.VersionBP = dbSim.VersionBW
        smSim.VersionPrm = dbSim.VersionPrm
        smSim.VersionAnzFhr = dbSim.VersionAnzFhr
        dbSim.Abschließen(False)

        dbSplr.SelSplrBySimId(conn, Nothing, SimId)
        While dbSplr.readNextSpl
            smSpieler = New SimSpieler
            smSpieler.SpielerId = dbSplr.SpielerId
            smSpieler.SpName = dbSplr.SpName
            ' Each player's team needs two lookups: one by player id for the team id, one by
            ' player and simulation for the full and short team names.
            dbSplrTm.SelTeamIdBySpId(conn, dbSplr.SpielerId)
            smSpieler.TeamId = dbSplrTm.TeamId
            dbSplrTm.SelTeamNamenBySpIdSimId(conn, dbSplr.SpielerId, SimId)
            smSpieler.TeamName = dbSplrTm.TeamName
            smSpieler.TeamAbk = dbSplrTm.Kurzform
            ' Players are keyed by team abbreviation.
            smSim.addSimSplr(smSpieler.TeamAbk, smSpieler)
        End While
        dbSplr.Abschließen()

        'Fahrer der Teams in der Simulation
        dbSimTeam.SelNamenBySimIdSortAbk(conn, SimId)
        While dbSimTeam.readNextNamen
            ' All team ids are gathered first, and only then are each team's riders read in
            ' start-number order.
            teamIds.Add(dbSimTeam.TeamId)
        End While
        For Each teamId As Long In teamIds
            dbTT.SelAllByTmIdSortStNr(conn, Nothing, teamId)
            While dbTT.readNextAll
                smTT = New SimTT(conn, smSim, dbTT)
                dbFhr.SelAllById(conn, Nothing, dbTT.FahrerId)
                smTT.FhrName = dbFhr.Vorname & " " & dbFhr.FhrName
                smTT.Nat = dbFhr.Nation
                smTT.Jahrgang = dbFhr.GebDatumJJ
                smTT.GebMonat = dbFhr.GebDatumMM
                smTT.DebutJahr = dbFhr.Debut
                smTT.Größe = dbFhr.Groesse
                ' Nachwuchs: das Debüt ist diese Tour
                smTT.Naw = dbFhr.Debut = 0 Or dbFhr.Debut = Jahr
                dbFhr.Abschließen()
                smSim.addTTObj(smTT.StartNr, smTT)
            End While
            dbTT.Abschließen()
        Next

        'Stände des Vortags
        If etpLfdTag > 1 Then
            ' Standings come sorted by total time, so platz counts active riders in time order and
            ' the first one sets the leader's time. Example: leader 36000 s, next rider 36042 s
            ' gives RückVTgSek 42 and PositionVortag 2.
            dbStand.SelAllBySimEtFoSortByZeit(conn, Nothing, SimId, etpLfdTag - 1)
            While dbStand.readNextAll
                ' Every saved start number must belong to a rider loaded above, or smTT is Nothing
                ' here.
                smTT = smSim.TTObjKeyStNr(dbStand.StartNr)
                ' Fahrer im Rennen sind mit " " gesichert; die Berechnung lässt nur "" fahren
                smTT.DnaDns = dbStand.DnaDns.Trim
                smTT.Verletzung = dbStand.Verletzung
                smTT.VorrangStart = dbStand.VorrStart
                If smTT.DnaDns = "" Then
                    platz += 1
                    If platz = 1 Then führZeit = dbStand.GesZeitSek
                    smTT.GesZeitVTgSek = dbStand.GesZeitSek
                    smTT.PositionVortag = platz
                    smTT.RückVTgSek = dbStand.GesZeitSek - führZeit
                    smTT.PunkteSprintVortag = dbStand.GesSprPkt
                    smTT.PunkteBergVortag = dbStand.GesBrgPkt
                    smTT.FormTag = dbStand.FormTag
                    smTT.Gewicht = dbStand.Gewicht
                    smTT.RoteStNr = dbStand.RoteStNr
                    smTT.SummePraemie = dbStand.GesPrämie
                    smTT.PunkteAggrSum = dbStand.GesPktAggrFhr
                    smSim.AddGesStTT(dbStand.GesZeitSek, smTT)
                    ' Only riders with sprint points are put into the sprint lists.
                    If dbStand.GesSprPkt <> 0 Then
                        smSim.addGesStSprPkt(smTT.TTId, dbStand.GesSprPkt)
                        smSim.addGesStSpr(dbStand.GesSprPkt, smTT)
                    End If
                    ' Mountain totals are stored negated, and only totals below -1 carry points,
                    ' the same filter Fortschreiben uses before adding riders to the mountain
                    ' lists.
                    If dbStand.GesBrgPkt < -1 Then
                        smSim.addGesStBrgPkt(smTT.TTId, dbStand.GesBrgPkt)
                        smSim.addGesStBrgTT(dbStand.GesBrgPkt, smTT)
                    End If
                Else
                    ' Riders who are out get no place or gap and are listed only with their exit
                    ' time.
                    smSim.addDnaDns(smTT.StartNr, dbStand.AusZeit)
                End If
            End While
            dbStand.Abschließen()
        End If
    End Sub

End Class
