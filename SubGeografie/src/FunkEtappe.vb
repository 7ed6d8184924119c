Imports OleDb
Imports FenvaLin.Server.DB_Daten

Public Class FunkEtappe

    Dim rstFound As Boolean
    Dim dbEtpFo As New EtpFolge
    Dim dbEtappe As New Etappe
    Dim dbEtAb As New EtpAbschnitt
    Dim fuEtAb As New FunkEtAb
    Dim dbOK As Boolean

    ''' <summary>
    ''' Vor dem Löschen einer Etappe werden alle ihre
    ''' ETAB unverzweigt, von "höchster" Ebene (lowends) 
    ''' (höchste FoNr) beginnend gelöscht. Zuvor wird aber überprüft 
    ''' ob nicht schon ein Simulationslauf stattgfunden hat. Wenn  schon, 
    ''' dann kann die Etappe nicht mehr gelöscht werden
    ''' </summary>
    Public Function LöschEtp_EtAb(ByVal conn As OleDb.OleDbConnection, _
       ByVal trans As OleDb.OleDbTransaction, _
       ByVal etpId As Long) As Boolean

        Dim bereitLöschenEtAb As Boolean = True     'zum Start einer EtAbDel-Runde
        Dim etAbId, etpFoNr As Long                 'EtAbId: Identifikation zu löschender EtAb
        Dim jahr, tag As Integer

        dbOK = True
        Try
            'ERSTMAL PRÜFEN, OB EINE SCHON BENUTZTE ETAPPE:
            'benutzt = Eintrag in EtappenFolge vorhanden
            rstFound = dbEtpFo.SelTagJahrByEtpId(conn, trans, etpId)
            jahr = dbEtpFo.TourJahr : tag = dbEtpFo.LfdTag
            dbEtpFo.Abschließen(True)
            ' Any entry in the stage sequence blocks deletion; the message names the year and day
            ' found.
            If rstFound Then
                MessageBox.Show("Etappe ist in " & jahr & vbCrLf & _
                       " am " & tag & ". Tag enthalten", "Löschen Etappe", _
                       MessageBoxButtons.OK, MessageBoxIcon.Information)
                dbOK = False
            Else
                ' The highest number always goes next, so children are deleted before their
                ' parents. EtAb2Löschen removes the whole pair and resets the parent. The loop
                ' ends when no section is left or a delete fails.
                Do While bereitLöschenEtAb
                    'IMMER UNTERSTE EbeneEtAb löschen: unterste = etpFoNr= high
                    '                                            pro Etappe
                    bereitLöschenEtAb = dbEtAb.SelHighFoNrByEtpId(conn, trans, etpId)
                    etpFoNr = dbEtAb.EtAbFolgeNr
                    dbEtAb.Abschließen(False)
                    If bereitLöschenEtAb Then
                        'EtAb mit KopfDaten wieder auslesen um etAbId
                        bereitLöschenEtAb = dbEtAb.SelAllByEtpIDFoNr(conn, trans, etpId, etpFoNr)
                        etAbId = dbEtAb.EtAbId
                        dbEtAb.Abschließen(False)
                        If bereitLöschenEtAb Then
                            ' der Etappenabschnitt existiert. 
                            'Deshalb: lösche den Etappenabschnitt
                            dbOK = fuEtAb.EtAb2Löschen(conn, trans, dbEtAb, etAbId)
                            If Not dbOK Then
                                bereitLöschenEtAb = False
                            End If
                        End If
                    End If
                Loop
                If dbOK Then
                    ' The stage is deleted only after all its sections are gone.
                    dbOK = dbEtappe.delByEtpId(conn, trans, etpId)
                End If
            End If
        Catch ex As System.Exception
            ' Exceptions become False; undoing earlier deletes is left to whoever owns trans.
            dbOK = False
            MsgBox(ex.ToString)
        End Try
        Return dbOK
    End Function
End Class
