''' <summary>
''' Race events of one rider on the road: crash, puncture and dropping out. The chance of a crash
''' or a puncture per check is 1 : limSturz² or 1 : limPanne² of the simulation.
''' </summary>
Public Class SimEreignis
    Private smsim As SimSimulation
    Private smFunk As New SmFunktionen
    Private smTT As SimTT
    Private smSturz As SimSturz
    Private smPanne As SimPanne
    Private smVerl As SimVerletzung

    Public Sub New(ByVal simsim As SimSimulation)
        smsim = simsim
        smFunk = smsim.smFunk
    End Sub

    ''' <summary>
    ''' Takes the rider out of the race: "lim" for the time limit, else "dna". A rider who is out
    ''' already keeps his reason. The count of riders on the road drops only for riders who have not
    ''' reached the finish; riders at the finish were taken off it there.
    ''' </summary>
    Public Function Ausscheiden(ByVal smStand As SimStand, ByVal zeitlimit As Boolean) As Boolean
        smTT = CType(smsim.TTObjKeyStNr(smStand.StartNr), SimTT)
        If smTT.DnaDns > " " Then Return True
        If zeitlimit Then
            smTT.DnaDns = "lim"
        Else
            smTT.DnaDns = "dna"
        End If
        ' Zeit in Sekunden mit dem lfd. Tag als ganze Tage (Anzeige Tag und Uhrzeit)
        smsim.addDnaDns(smStand.StartNr, smFunk.ZeitRunden(New TimeSpan(smsim.SimEtpLfdTag, 0, 0, 0).Add(smsim.SimZeit), 1000).TotalSeconds)
        If Not smStand.ZielAnkunft Then smsim.subFhrUnterw()
        Return True
    End Function

    ''' <summary>
    ''' Rolls a crash, and without a crash a puncture. Either stops the rider for its time loss.
    ''' True only for a crash.
    ''' </summary>
    Public Function Sturz(ByVal smStand As SimStand, ByVal smEtp As SimEtappe, ByVal smEtAb As SimEtAb, ByVal smStrAb As SimStrAb) As Boolean
        Dim StNrName As String
        ' Schlüssel je Fahrer und Takt eindeutig: Startnummer in Ticks
        Dim zeit As TimeSpan = smsim.SimZeit.Add(New TimeSpan(smStand.StartNr))

        smTT = CType(smsim.TTObjKeyStNr(smStand.StartNr), SimTT)
        StNrName = smFunk.FührNull(3, smStand.StartNr) & " " & smTT.FhrName
        If smFunk.NormVerteil(0) < 100 / smsim.limSturz ^ 2 Then
            smSturz = New SimSturz(smsim, 25, smStand, StNrName, smsim.SimZeit, smStand.Position, smEtp.IstLg)
            smSturz.Gruppe = smStand.Gruppe
            smStand.smSturz = smSturz
            smsim.addSturz(zeit, smSturz)
            smStand.Stillstand = smSturz.Zeitverlust
            smStand.Geschwindigkeit = 0
            If smSturz.Verletzung > 0 Then
                smVerl = New SimVerletzung(25, smsim.SimZeit, StNrName, smSturz.Verletzung)
                smsim.addVerl(zeit, smVerl)
            End If
            Return True
        ElseIf smFunk.NormVerteil(0) < 100 / smsim.limPanne ^ 2 Then
            smPanne = New SimPanne(smsim, 25, smStand, StNrName, smsim.SimZeit, smStand.Position)
            smPanne.Gruppe = smStand.Gruppe
            smStand.smPanne = smPanne
            smsim.addPanne(zeit, smPanne)
            smStand.Stillstand = smPanne.Zeitverlust
            smStand.Geschwindigkeit = 0
        End If
        Return False
    End Function
End Class
