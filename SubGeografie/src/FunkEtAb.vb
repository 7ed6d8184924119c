' Keeps a stage's sections in the EtpAbschnitt store. A section with sequence number n is split at
' a new place into children 2n and 2n+1 and marked "ers". Deleting one child removes it together
' with its pair sibling and sets the parent back to "neu". synchroPlanLg gives a section a new
' planned length and moves the difference onto its pair sibling, then checks each written section
' with checkMinPlanLg. checkVorEtAb_Mod and copyEtAb_Mod prepare a section for modelling from its
' predecessor or from a reference section, and leave their results in fields that the read-only
' properties expose, so those properties are read after the call. The data-access objects held as
' fields are reused by several methods, with selects paired with Abschließen calls.
Imports OleDb
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.Simulator

Public Class FunkEtAb

    Dim dbEtAb As EtpAbschnitt
    ''' <summary>
    ''' Shared reader for two jobs: EtAb2Löschen uses it to reset references and checkVorEtAb_Mod
    ''' uses it to look up the preceding section, and both close it before returning.
    ''' </summary>
    Dim dbEtAbRef As New EtpAbschnitt
    Dim dbStrAb As New StrAbschnitt
    ''' <summary>
    ''' One place reader shared by getMaxHöheOrt, checkMinPlanLg, KalkLänge and EtAb2Einfügen; every
    ''' use selects, reads and closes it before the next select.
    ''' </summary>
    Dim dbOrt As New Ort
    Dim fuStrAb As New FunkStrAb
    Dim smFunk As New SmFunktionen
    Dim conn As OleDb.OleDbConnection
    Dim trans As OleDb.OleDbTransaction
    ''' <summary>
    ''' Shared by synchroPlanLg, checkMinPlanLg, checkVorEtAb_Mod and copyEtAb_Mod; checkMinPlanLg
    ''' overwrites it, so when synchroPlanLg calls it the check's result becomes synchroPlanLg's
    ''' running value.
    ''' </summary>
    Dim _DBOK As Boolean
    ''' <summary>
    ''' _firstEtAb and _vorEAmSprW are only ever set to True in this class, so later calls on the
    ''' same instance keep reporting True.
    ''' </summary>
    Dim _firstEtAb As Boolean
    ''' <summary>
    ''' These fields cache the section and places last loaded by EtAb2Einfügen, checkMinPlanLg,
    ''' KalkLänge, checkVorEtAb_Mod or copyEtAb_Mod; each call overwrites the ones it loads.
    ''' </summary>
    Dim _EtpId As Long
    Dim _FoNr, _SOId, _ZOId As Long
    ''' <summary>
    ''' KalkLänge overwrites _SOLg, _SOBr, _ZOLg and _ZOBr with its own two places, so any use of
    ''' them must come before a KalkLänge call.
    ''' </summary>
    Dim _SOLg, _SOBr, _ZOLg, _ZOBr As Integer
    Dim _MOLg, _MOBr As Integer
    Dim _SOHöhe, _ZOHöhe, _MOHöhe As Integer
    Dim _PlanLg, _KalkLg, _IstLg, _NeutrLg, _FahrZt, _HDiff As Integer
    Dim _Status As String
    Dim _PlKurv, _PlHöhW, _PlBreit, _PlBelag As Integer
    Dim _PlUmg As String
    ''' <summary>
    ''' End km mark read through KmStand. EtAb2Einfügen stores the split section's mark.
    ''' checkVorEtAb_Mod stores the preceding modelled section's mark, otherwise the section's own
    ''' mark. copyEtAb_Mod stores the new end after copying.
    ''' </summary>
    Dim _kmSt As Integer
    Dim _Richtung As Integer
    Dim _vorEAmSprW As Boolean
    Dim _UpdEA1, _UpdEA2 As Boolean     'plHöhW oder Lg der Leer-EtAb geändert
    ''' <summary>
    ''' True when the pair sibling, or a first-child descendant reached by doubling its sequence
    ''' number, has status "mod"; synchroPlanLg then shifts the edited section's km mark.
    ''' </summary>
    Dim _StatModEA2 As Boolean
    Dim _DiffLng As Integer    'Differenz zwischen ursprünglicher und geänderter Längenangabe

    Public ReadOnly Property KmStand() As Long
        Get
            Return _kmSt
        End Get
    End Property

    Public ReadOnly Property IstLg() As Long
        Get
            Return _IstLg
        End Get
    End Property

    Public ReadOnly Property Richtung() As Integer
        Get
            Return _Richtung
        End Get
    End Property

    Public ReadOnly Property UpdateEA1() As Boolean
        Get
            ' Same condition under which synchroPlanLg shifted the edited section's km mark by
            ' DiffLng, provided the planned length actually changed.
            Return _UpdEA1 Or _StatModEA2
        End Get
    End Property

    Public ReadOnly Property vorEAmSprW() As Boolean
        Get
            Return _vorEAmSprW
        End Get
    End Property

    Public ReadOnly Property firstEtAb() As Boolean
        Get
            Return _firstEtAb
        End Get
    End Property

    Public ReadOnly Property DiffLng() As Long
        Get
            Return _DiffLng
        End Get
    End Property

    ''' <summary>
    ''' Returns the highest Höhe among the start places of the stage's sections and the finish place
    ''' of the last section read; höhe starts at 0. An exception, such as a duplicate km key in
    ''' listOrte, shows a message and returns the maximum found so far.
    ''' </summary>
    Public Function getMaxHöheOrt(ByVal conn As OleDb.OleDbConnection, _
            ByVal trans As OleDb.OleDbTransaction, _
            ByVal dbEtAb As EtpAbschnitt, ByVal etpId As Long) As Integer
        Dim ort As Integer
        Dim höhe As Integer
        Dim listOrte As New SortedList
        Dim leserZu As Boolean
        Dim zielOrtId As Long

        Try
            dbEtAb.SelAllByEtpIdModSortKm(conn, trans, etpId)
            Do While dbEtAb.ReadNextAll()
                listOrte.Add(dbEtAb.KmStand, dbEtAb.StartOrtId)
                zielOrtId = dbEtAb.ZielOrtId
            Loop
            ' After the last row the reader has reset KmStand and ZielOrtId to 0, so the last
            ' section's finish is kept from the loop; the key 0 is free.
            listOrte.Add(dbEtAb.KmStand, zielOrtId)
            dbEtAb.Abschließen(True)
            ' Lets the Catch block know the section reader is already closed, so it is not closed
            ' a second time.
            leserZu = True
            For ort = 0 To listOrte.Count - 1
                dbOrt.SelAllById(conn, trans, listOrte.GetByIndex(ort))
                höhe = smFunk.MaxWert(dbOrt.Höhe, höhe)
                dbOrt.Abschließen(False)
            Next

        Catch ex As System.Exception
            If Not leserZu Then dbEtAb.Abschließen(True)
            MsgBox(ex.ToString)
        End Try
        Return höhe
    End Function

    ''' <summary>
    ''' Sets a section's planned length to lngNeu and passes the difference to its pair sibling:
    ''' gueg is eaFoNr+1 for even numbers and for 1, and eaFoNr-1 for odd ones, e.g. 4 and 5. A
    ''' modelled edited section loses its road sections and returns to "neu", and both written
    ''' sections must pass checkMinPlanLg. The result is False once any checked step fails.
    ''' </summary>
    Public Function synchroPlanLg(ByVal conn As OleDb.OleDbConnection, _
      ByVal trans As OleDb.OleDbTransaction, _
      ByVal etabId As Long, ByVal lngNeu As Long) As Boolean

        Dim dbEtAb As New EtpAbschnitt
        Dim dbEtAbGG As New EtpAbschnitt
        Dim etpId, foNr, eaFoNr As Long
        Dim eaId As Long
        Dim lngAlt As Single
        Dim kmSt, kmStAlt As Single
        Dim gueg As Long
        Dim EA1GeladenI As Boolean
        Dim SNEA1 As Long

        _UpdEA2 = False
        _StatModEA2 = False
        _DBOK = dbEtAb.SelAllByEtAbId(conn, trans, etabId)
        If _DBOK Then
            etpId = dbEtAb.EtappeId
            eaFoNr = dbEtAb.EtAbFolgeNr
            kmSt = dbEtAb.KmStand
            kmStAlt = kmSt
            If dbEtAb.IstLg > 0 Then
                lngAlt = dbEtAb.IstLg
            Else
                lngAlt = dbEtAb.PlanLg
            End If
            ' Example: IstLg 0, PlanLg 3000 and lngNeu 3500 give _DiffLng 500.
            _DiffLng = lngNeu - lngAlt
            '******** Start Beschreibung Variablen: *******
            'eaFoNr:  Folgenummer in Etappe dieses EA, es soll sein Gegen-EA gefunden werden
            'SNEA1: Laufindex im Soll/Ist-Vergleich, startet mit eaFoNr
            'EA1GeladenI: Schalter ob EA in welcher Verzweigung auch immer geladen wird
            'gueg: Folgenummer in Etappe des Gegen-EA
            '***** Ende Beschreibung Variablen: ***********
            If eaFoNr Mod 2 = 0 Or eaFoNr = 1 Then ' Länge des Vor-EA soll geändert werden
                ' Section 1 has no sibling but counts as forward, so its own km mark still moves
                ' with the change.
                gueg = eaFoNr + 1
                _UpdEA1 = True
            Else                                ' Länge des Rück-EA soll geändert werden
                gueg = eaFoNr - 1
                _UpdEA1 = False
            End If
        End If
        dbEtAb.Abschließen(False)
        If _DBOK Then       'Suchen länger geplanter Gegen-EA?
            If eaFoNr > 1 Then
                _DBOK = dbEtAbGG.SelAllByEtpIDFoNr(conn, trans, etpId, gueg)
                If _DBOK Then
                    If dbEtAbGG.Status = "mod" Then
                        _StatModEA2 = True
                    ElseIf dbEtAbGG.Status = "ers" Then
                        SNEA1 = gueg
                        ' Follows the first-child chain of a split sibling, e.g. 5, 10, 20, until
                        ' a section is "mod" or a status other than "ers" is met.
                        Do While dbEtAbGG.Status = "ers"
                            SNEA1 = SNEA1 * 2
                            dbEtAbGG.Abschließen(False)
                            If dbEtAbGG.SelAllByEtpIDFoNr(conn, trans, etpId, SNEA1) Then
                                If dbEtAbGG.Status = "mod" Then
                                    _StatModEA2 = True
                                    Exit Do
                                End If
                            End If
                        Loop
                    End If
                End If
                dbEtAbGG.Abschließen(False)
            End If
            ' Reads the edited section's values kept in dbEtAb from the earlier select.
            If dbEtAb.Status = "mod" Then
                If _UpdEA1 Then
                    ' Set only for a forward section, so the sibling below is reset or loses its
                    ' children only in that case.
                    EA1GeladenI = True
                End If
                'nachfolgende EA und strAb's löschen
                _DBOK = dbStrAb.ctrlDelByEAId(conn, trans, etabId)
                If _DBOK Then
                    _DBOK = dbEtAb.UpdStatus(conn, trans, etabId, "neu")
                End If
            End If
        End If
        If _DBOK Then
            If dbEtAb.PlanLg <> lngNeu Then
                dbEtAb.PlanLg = lngNeu
                If _UpdEA1 Or _StatModEA2 Then
                    ' Example: a forward section ending at km 10000 that grows by 500 now ends at
                    ' 10500.
                    dbEtAb.KmStand = kmSt + _DiffLng
                End If
                _DBOK = dbEtAb.UpdEASync(conn, trans, etabId)
                If _DBOK Then
                    ' checkMinPlanLg reloads the row into dbEtAb, so later reads of dbEtAb.KmStand
                    ' see the stored value.
                    _DBOK = checkMinPlanLg(conn, trans, dbEtAb, etabId, _UpdEA1)
                End If
            End If
        End If
        If eaFoNr > 1 Then
            If _DBOK Then
                _DBOK = dbEtAbGG.SelAllByEtpIDFoNr(conn, trans, etpId, gueg)
                eaId = dbEtAbGG.EtAbId
                kmSt = dbEtAbGG.KmStand
                If dbEtAbGG.IstLg > 0 Then
                    lngAlt = dbEtAbGG.IstLg
                Else
                    lngAlt = dbEtAbGG.PlanLg
                End If
                dbEtAbGG.Abschließen(False)
                If EA1GeladenI Then         ' neuer EA aufgeteilt ==> entspr. Gegen-EA aufteilen
                    If dbEtAbGG.Status = "ers" Then
                        ' Deleting the first child also deletes its pair sibling.
                        EtAb2Löschen(conn, trans, dbEtAbGG, EtAbIdByFoNr(conn, trans, etpId, gueg * 2))
                    ElseIf dbEtAbGG.Status = "mod" Then
                        _DBOK = dbStrAb.ctrlDelByEAId(conn, trans, eaId)
                        If _DBOK Then
                            _DBOK = dbEtAbGG.UpdStatus(conn, trans, eaId, "neu")
                        End If
                    End If
                End If
                If _DBOK Then
                    If _UpdEA1 Then                 ' Länge des Vor-EA soll geändert werden
                        ' The sibling shrinks by what the edited section grew and keeps its end
                        ' mark, so the pair still ends at the same km; e.g. 2000 becomes 1500 for
                        ' a difference of 500.
                        dbEtAbGG.PlanLg = lngAlt - _DiffLng
                        dbEtAbGG.KmStand = kmSt
                        _UpdEA2 = True
                    Else    ' in diesem Arm ist der EA1 die Länge ändern
                        If Not _StatModEA2 Then
                            If Not EA1GeladenI Then ' Rück-EA ist laengerer EA
                                ' The edited odd section comes second, so the sibling in front
                                ' shrinks and its end moves back by the same amount, e.g. km 9000
                                ' becomes 8500, while the edited section's end stays fixed.
                                dbEtAbGG.PlanLg = lngAlt - _DiffLng
                                dbEtAbGG.KmStand = kmSt - _DiffLng
                                _UpdEA2 = True
                            Else
                                dbEtAbGG.PlanLg = lngAlt
                                dbEtAbGG.KmStand = kmSt
                                _UpdEA2 = True
                            End If
                        Else
                            ' A modelled sibling stays as it is; instead, the sections after the
                            ' edited section's old end kmStAlt are renumbered from its new end.
                            If _DiffLng <> 0 Then
                                'in nachfolgenden EA, ohne neuEtAb den KmSt ändern
                                setKmStNextEA(conn, trans, dbEtAb, etpId, etabId, dbEtAb.KmStand, kmStAlt)
                            End If
                        End If
                    End If
                    If _UpdEA2 Then
                        _DBOK = dbEtAbGG.UpdEASync(conn, trans, eaId)
                        If _DBOK Then
                            ' The sibling is checked with the same EA1 flag as the edited section,
                            ' and that flag only selects the message shown.
                            _DBOK = checkMinPlanLg(conn, trans, dbEtAbGG, eaId, _UpdEA1)
                        End If
                    End If
                End If
            End If
        End If
        Return _DBOK
    End Function

    ''' <summary>
    ''' Returns the id of the section with sequence number foNr in stage etpId, or 0 when none is
    ''' found.
    ''' </summary>
    Private Function EtAbIdByFoNr(ByVal conn As OleDb.OleDbConnection, _
      ByVal trans As OleDb.OleDbTransaction, _
      ByVal etpId As Long, ByVal foNr As Long) As Long
        Dim dbSel As New EtpAbschnitt
        Dim id As Long
        If dbSel.SelAllByEtpIDFoNr(conn, trans, etpId, foNr) Then
            id = dbSel.EtAbId
        End If
        dbSel.Abschließen(False)
        Return id
    End Function

    ''' <summary>
    ''' Rewrites the end km marks of the sections after kmStAlt, the old end of eaId, skipping eaId,
    ''' as a running sum of planned lengths in km order from kmSt. Example: kmSt 4500 with following
    ''' lengths 2000 and 3000 gives 6500 and 9500. The function never assigns a result, so it always
    ''' returns False.
    ''' </summary>
    Public Function setKmStNextEA(ByVal conn As OleDb.OleDbConnection, _
         ByVal trans As OleDb.OleDbTransaction, _
         ByVal dbEtAb As EtpAbschnitt, _
         ByVal etpId As Long, ByVal eaId As Long, ByVal kmSt As Long, ByVal kmStAlt As Long) As Boolean

        Dim listEtAb As New SortedList
        Dim listPlanLg As New SortedList
        Dim snEtAb As Integer

        dbEtAb.SelAllByEtpIdKmNoErsSortKm(conn, trans, etpId, kmStAlt)
        Do While dbEtAb.ReadNextAll()
            ' eaId is skipped because the caller has already written its new mark.
            If dbEtAb.EtAbId <> eaId Then
                ' Keyed by km so the loop below runs in km order; two sections with the same km
                ' make Add throw, and nothing here catches it.
                listEtAb.Add(dbEtAb.KmStand, dbEtAb.EtAbId)
                listPlanLg.Add(dbEtAb.KmStand, dbEtAb.PlanLg)
            End If
        Loop
        dbEtAb.Abschließen(False)
        For snEtAb = 0 To listEtAb.Count - 1
            kmSt += listPlanLg.GetByIndex(snEtAb)
            dbEtAb.UpdkmSt(conn, trans, listEtAb.GetByIndex(snEtAb), kmSt)
        Next

    End Function

    ''' <summary>
    ''' Loads the section again into dbEtAb and rejects it with a message when 110 % of PlanLg falls
    ''' short of KalkLg minus NeutrLg minus the Ausdehnung of its start and finish places.
    ''' Overwrites the cached _SOId, _ZOId, _PlanLg, _KalkLg and _NeutrLg.
    ''' </summary>
    Public Function checkMinPlanLg(ByVal conn As OleDb.OleDbConnection, _
       ByVal trans As OleDb.OleDbTransaction, _
       ByVal dbEtAb As EtpAbschnitt, ByVal etabId As Long, ByVal EA1 As Boolean) As Boolean

        Dim strLg As Long

        _DBOK = dbEtAb.SelAllByEtAbId(conn, trans, etabId)
        If _DBOK Then
            _SOId = dbEtAb.StartOrtId
            _ZOId = dbEtAb.ZielOrtId
            _PlanLg = dbEtAb.PlanLg
            _KalkLg = dbEtAb.KalkLg
            _NeutrLg = dbEtAb.NeutrLg
        End If
        dbEtAb.Abschließen(False)
        If _DBOK Then
            _DBOK = dbOrt.SelAllById(conn, trans, _SOId)
            strLg = dbOrt.Ausdehnung
            dbOrt.Abschließen(False)
        End If
        If _DBOK Then
            _DBOK = dbOrt.SelAllById(conn, trans, _ZOId)
            strLg += dbOrt.Ausdehnung
            dbOrt.Abschließen(False)
        End If
        ' Example: KalkLg 5000, NeutrLg 300 and Ausdehnung 200 and 300 require 4200; PlanLg 3800
        ' gives 4180 and fails, while 3900 gives 4290 and passes.
        If _PlanLg * 1.1 < (_KalkLg - _NeutrLg - strLg) Then
            If EA1 Then
                MsgBox("geplante Länge zu klein gegenüber kalkulierter Länge")
            Else
                MsgBox("Rest-Länge Gegenabschnitt kleiner als notwendige Länge")
            End If

            _DBOK = False
        End If
        Return _DBOK
    End Function

    ''' <summary>
    ''' Kalkulierung Grobabstand für beliebige 2 Orte.
    ''' Berechnung Länge und Höhendifferenz über Pythagoras
    ''' für alle Orte wird ein Umweg (Kurve) pauschal 4%
    ''' setzesabhängig kalkuliert, für alle Orte und Relationen 
    ''' überall gleich
    ''' Für 2 geg.Orte wird Länge als Luftlinie ermittelt,
    ''' ein prozentual angenommener zusätzlicher Umweg 
    ''' mit berücksichtigt und letztlich die Wegstrecke durch eventuell
    ''' vorhandene Hindernisse (Berge) ermittelt 
    ''' </summary>
    Public Function KalkLänge(ByVal conn As OleDb.OleDbConnection, _
          ByVal trans As OleDb.OleDbTransaction, _
          ByVal SOid As Long, ByVal ZOid As Long, ByVal kurven As Integer _
          ) As Single

        Dim lgKal, HöhenDiff As Single
        Dim SOHöhe, ZOHöhe As Integer

        dbOrt.SelAllById(conn, trans, SOid)
        _SOLg = dbOrt.AbstandLgGr0
        _SOBr = dbOrt.AbstandBrGr50
        SOHöhe = dbOrt.Höhe
        dbOrt.Abschließen(False)
        dbOrt.SelAllById(conn, trans, ZOid)
        _ZOLg = dbOrt.AbstandLgGr0
        _ZOBr = dbOrt.AbstandBrGr50
        ZOHöhe = dbOrt.Höhe
        dbOrt.Abschließen(False)
        lgKal = smFunk.PythAbstand(_SOLg, _ZOLg, _SOBr, _ZOBr)
        'höhendifferenz, Faktor Steigung als Kurve
        HöhenDiff = Math.Abs(SOHöhe - ZOHöhe) * 0.04

        ' Each unit of kurven adds 2 % of the straight distance, and 4 % of the height difference
        ' is added on top. Example: distance 10000, kurven 3 and heights 800 and 300 give 10000 +
        ' 600 + 20 = 10620.
        lgKal = lgKal + (lgKal / 100) * kurven * 2 + HöhenDiff
        Return lgKal

    End Function

    ''' <summary>
    ''' Einfügen neuer Werte abweichend von
    ''' Startwert: Teilen EtAb bezogen steuern
    ''' über Parameter
    ''' </summary>

    Public Function EtAb2Einfügen(ByVal conn As OleDb.OleDbConnection, _
         ByVal trans As OleDb.OleDbTransaction, _
         ByVal eaId As Long, ByVal neuOrtId As Long) As Boolean

        Dim dbEtAb As New EtpAbschnitt
        Dim dbStrAb As New StrAbschnitt
        Dim snDatenSatz, EAkmStHilf, strRestLg As Integer
        Dim LgOrtMod, LgModOrt As Single
        Dim HdOrtMod, HdModOrt As Integer
        Dim weiter As Boolean = True

        ' Splits the section. It must have status "neu" or "mod", and a "mod" section loses its
        ' road sections first. It is then marked "ers", and two children are inserted: 2*FoNr from
        ' the start place to neuOrtId, and 2*FoNr+1 from neuOrtId to the finish place. They share
        ' the planned length in proportion to the straight distances.
        If dbEtAb.SelAllByEtAbId(conn, trans, eaId) Then
            _EtpId = dbEtAb.EtappeId
            _FoNr = dbEtAb.EtAbFolgeNr
            _SOId = dbEtAb.StartOrtId
            _ZOId = dbEtAb.ZielOrtId
            _PlanLg = dbEtAb.PlanLg
            _KalkLg = dbEtAb.KalkLg
            _NeutrLg = dbEtAb.NeutrLg
            _kmSt = dbEtAb.KmStand
            _HDiff = dbEtAb.HoehenDiff
            _Status = dbEtAb.Status
            _PlKurv = dbEtAb.PlanKurven
            _PlHöhW = dbEtAb.PlanHoehenW
            _PlBreit = dbEtAb.PlanBreite
            _PlBelag = dbEtAb.PlanBelag
            _PlUmg = dbEtAb.PlanUmgebung
            dbEtAb.Abschließen(False)
            dbOrt.SelAllById(conn, trans, _SOId)
            _SOHöhe = dbOrt.Höhe
            _SOLg = dbOrt.AbstandLgGr0
            _SOBr = dbOrt.AbstandBrGr50
            dbOrt.Abschließen(False)
            dbOrt.SelAllById(conn, trans, _ZOId)
            _ZOHöhe = dbOrt.Höhe
            _ZOLg = dbOrt.AbstandLgGr0
            _ZOBr = dbOrt.AbstandBrGr50
            dbOrt.Abschließen(False)
            dbOrt.SelAllById(conn, trans, neuOrtId)
            _MOHöhe = dbOrt.Höhe
            _MOLg = dbOrt.AbstandLgGr0
            _MOBr = dbOrt.AbstandBrGr50
            dbOrt.Abschließen(False)

            ' These two distances are taken before any KalkLänge call and set the split ratio used
            ' in pass 1.
            LgOrtMod = smFunk.PythAbstand(_SOLg, _MOLg, _SOBr, _MOBr)
            LgModOrt = smFunk.PythAbstand(_MOLg, _ZOLg, _MOBr, _ZOBr)
            If _Status = "neu" Or _Status = "mod" Then
                If _Status = "mod" Then
                    weiter = dbStrAb.ctrlDelByEAId(conn, trans, eaId)
                    'FÜR zweiten DATENSATZ 
                    'NICHT EA.stat AUF "ers" SETZEN
                    If Not weiter Then
                        ' Jumping to ProzEnde skips the result assignment, so the function returns
                        ' False; a failed insert below does the same.
                        GoTo ProzEnde
                    End If
                End If
                'nur im ersten DATENSATZ STATUS = "ers"
                weiter = dbEtAb.UpdStatus(conn, trans, eaId, "ers")
            Else
                MessageBox.Show("EtappenAbschnitt wird aktuell genutzt," & vbCrLf & _
                      "kann nicht verändert werden", "Etappenabschnitt teilen", _
                       MessageBoxButtons.OK, MessageBoxIcon.Information)
                weiter = False
            End If

            If weiter Then
                ' Two passes use the same dbEtAb object; pass 2 reads the first child's PlanLg
                ' still held from pass 1, so the two lengths add up to the parent's.
                snDatenSatz = 1
                Do
                    dbEtAb.EtappeId = _EtpId
                    dbEtAb.PlanKurven = _PlKurv
                    dbEtAb.PlanHoehenW = _PlHöhW
                    dbEtAb.PlanBreite = _PlBreit
                    dbEtAb.PlanBelag = _PlBelag
                    dbEtAb.PlanUmgebung = _PlUmg
                    Select Case snDatenSatz
                        Case 1
                            'attribute von Datensatz Nr.1 (Vorfahrt) einsetzen
                            dbEtAb.EtAbFolgeNr = CLng(_FoNr * 2)
                            dbEtAb.StartOrtId = _SOId
                            dbEtAb.ZielOrtId = neuOrtId
                            ' Example: PlanLg 1000 with distances 30 and 70 gives 300 and 700. A
                            ' first distance of 0 gives the first half 100 and the second the other
                            ' 900.
                            If LgOrtMod = 0 Then
                                dbEtAb.PlanLg = 100
                            Else
                                dbEtAb.PlanLg = CInt(_PlanLg * LgOrtMod / (LgOrtMod + LgModOrt))
                            End If
                            ' NeutrLg goes to the first child up to its PlanLg and the excess to
                            ' the second, e.g. 500 over a first length of 300 gives 300 and 200;
                            ' otherwise the second child gets 0.
                            If _NeutrLg > dbEtAb.PlanLg Then
                                dbEtAb.NeutrLg = dbEtAb.PlanLg
                                strRestLg = _NeutrLg - dbEtAb.PlanLg
                            Else
                                dbEtAb.NeutrLg = _NeutrLg
                            End If
                            ' The first child ends at the parent's start plus its own length: with
                            ' parent end 10000 and PlanLg 1000 split 300/700 it ends at 9300,
                            ' while the second child keeps 10000.
                            dbEtAb.KmStand = _kmSt - _PlanLg + dbEtAb.PlanLg
                            ' Height differences are signed, finish height minus start height.
                            dbEtAb.HoehenDiff = _MOHöhe - _SOHöhe
                            dbEtAb.KalkLg = CInt(KalkLänge(conn, trans, _SOId, neuOrtId, dbEtAb.PlanKurven))
                        Case 2 ' alles Rück-Grenz
                            dbEtAb.EtAbFolgeNr = CLng(_FoNr * 2 + 1)
                            dbEtAb.StartOrtId = neuOrtId
                            dbEtAb.ZielOrtId = _ZOId
                            dbEtAb.PlanLg = _PlanLg - dbEtAb.PlanLg
                            dbEtAb.NeutrLg = strRestLg
                            dbEtAb.KmStand = _kmSt
                            dbEtAb.HoehenDiff = _ZOHöhe - _MOHöhe
                            dbEtAb.KalkLg = CInt(KalkLänge(conn, trans, neuOrtId, _ZOId, dbEtAb.PlanKurven))
                    End Select
                    weiter = dbEtAb.InsEtAbDiv(conn, trans)
                    If Not weiter Then : GoTo ProzEnde : End If
                    snDatenSatz = snDatenSatz + 1
                Loop Until snDatenSatz > 2
            End If
        End If
        dbEtAb.Abschließen(True)
        EtAb2Einfügen = weiter
ProzEnde:
    End Function

    ''' <summary>
    ''' löscht recursiv von oben nach unten in Verzeigungen einen
    ''' oder mehrere EtpAbschnitte wieder. 
    ''' Sofern ein Aktions-Modus aktiv ist, werden dann die StrAb's
    ''' ebenfalls gelöscht.
    ''' Löschen ist von der Wirkung her nahezu identisch mit EAUebernahmen
    ''' </summary>
    Public Function EtAb2Löschen(ByVal conn As OleDb.OleDbConnection, _
            ByVal trans As OleDb.OleDbTransaction, _
            ByVal dbEtAb As EtpAbschnitt, ByVal eaId As Long) As Boolean
        Dim etpId, foNr, foNrG, foNrSel As Long
        Dim ein2aus As Integer
        Dim foNrTmp As Long
        Dim listEtAbGrenz As New SortedList
        Dim weiter As Boolean = True

        ' Handles child 2*FoNr first by recursion, then deletes the section and its pair sibling
        ' with their road sections, and finally sets the parent FoNr/2 back to "neu". Example:
        ' FoNr 10 handles 20 first, then deletes 11 and 10 and resets 5.
        If dbEtAb.SelAllByEtAbId(conn, trans, eaId) Then
            dbEtAb.Abschließen(False)
            etpId = dbEtAb.EtappeId
            foNr = dbEtAb.EtAbFolgeNr
            If dbEtAb.SelAllByEtpIDFoNr(conn, trans, etpId, foNr * 2) Then
                dbEtAb.Abschließen(False)
                weiter = EtAb2Löschen(conn, trans, dbEtAb, dbEtAb.EtAbId)
            Else
                dbEtAb.Abschließen(False)
            End If
            If foNr Mod 2 = 0 Then
                foNrG = CLng(foNr / 2)
                foNrTmp = foNr
                foNr = foNr + 1
            Else
                foNrTmp = foNr
                foNr = foNr - 1
                foNrG = CLng(foNr / 2)
            End If
        Else
            dbEtAb.Abschließen(False)
        End If
        If weiter Then
            'ALTE ZUR LÖSCHUNG VORGEMERKTE GRENEN ZURÜCKSETZEN
            dbEtAbRef.SelAllByRefId(conn, trans, eaId)
            Do While dbEtAbRef.ReadNextAll
                listEtAbGrenz.Add(dbEtAbRef.EtAbId, dbEtAbRef.EtAbId)
            Loop
            dbEtAbRef.Abschließen(False)
            For ein2aus = 0 To listEtAbGrenz.Count - 1
                weiter = dbEtAbRef.UpdRefId(conn, trans, listEtAbGrenz.GetByIndex(ein2aus), 0)
                If Not weiter Then
                    Exit For
                End If
            Next
        End If
        If weiter Then
            For ein2aus = 1 To 2
                Select Case ein2aus
                    ' Pass 1 deletes the sibling, pass 2 the section itself.
                    Case 1 : foNrSel = foNr
                    Case 2 : foNrSel = foNrTmp
                End Select
                ' foNr and foNrTmp stay 0 when the first select failed, so nothing is deleted
                ' then; for FoNr 1 only the sibling number is 0.
                If foNrSel > 0 Then
                    If dbEtAb.SelAllByEtpIDFoNr(conn, trans, etpId, foNrSel) Then
                        eaId = dbEtAb.EtAbId
                        dbEtAb.Abschließen(False)
                        weiter = dbStrAb.ctrlDelByEAId(conn, trans, eaId)
                        dbStrAb.Abschließen(False)
                        If Not weiter Then
                            dbEtAb.Abschließen(False)
                            Exit For
                        End If
                    End If
                    dbEtAb.Abschließen(False)
                    weiter = dbEtAb.DelByEtAbId(conn, trans, eaId)
                    dbEtAb.Abschließen(False)
                    If Not weiter Then : Exit For : End If
                End If
            Next
        End If
        If weiter Then
            If dbEtAb.SelAllByEtpIDFoNr(conn, trans, etpId, foNrG) Then
                eaId = dbEtAb.EtAbId
                dbEtAb.Abschließen(False)
                weiter = dbEtAb.UpdStatus(conn, trans, eaId, "neu")
            End If
            dbEtAb.Abschließen(False)
        End If
        Return weiter
    End Function

    'wird Zur ERZEUGUNG/=ÄNDERUNG EA aufgerufen
    'ermittelt zweierlei:
    '   - Abstand für nachfolgenden Abschnitt vorgeben (Zielort)
    '   - ob Abstand zwischen letzter Einfahrt und Zielort akzeptabel
    Public Function checkVorEtAb_Mod(ByVal conn As OleDb.OleDbConnection, _
       ByVal trans As OleDb.OleDbTransaction, _
       ByVal dbEtAb As EtpAbschnitt, ByVal etAbId As Long) As Boolean

        Dim vorFound As Boolean

        _DBOK = dbEtAb.SelAllByEtAbId(conn, trans, etAbId)
        If _DBOK Then
            _EtpId = dbEtAb.EtappeId
            _kmSt = dbEtAb.KmStand
            _NeutrLg = dbEtAb.NeutrLg
            dbEtAb.Abschließen(False)
            vorFound = dbEtAbRef.SelAll_LastEtAB(conn, trans, _EtpId, _kmSt)
            If dbEtAbRef.PSKategorie > " " Then
                _vorEAmSprW = True
            End If
        End If
        ' A preceding section must already be "mod"; its end mark and direction then become
        ' KmStand and Richtung for modelling this section. When none is found, the section counts
        ' as the first one.
        If vorFound Then
            If dbEtAbRef.Status = "mod" Then
                _kmSt = dbEtAbRef.KmStand
                _Richtung = dbEtAbRef.Richtung
            Else
                MessageBox.Show("Vorheriger Abschnitt noch nicht modelliert!" & vbCrLf & _
                 "mit erstem noch nicht modellierten Abschnitt beginnen", "Etappenabschnitt modellieren", _
                  MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                _DBOK = False
            End If
        Else            ' erster Abschnitt im ersten Kilometer
            _firstEtAb = True
        End If
        dbEtAbRef.Abschließen(False)
        Return _DBOK
    End Function

    ''' <summary>
    ''' Kopieren: dbEtAbRef.IstLg, dbEtAbRef.PlanKurven, 
    ''' dbEtAbRef.PlanHoehenW, dbEtAbRef.PlanBreite,
    ''' dbEtAbRef.PlanBelag und dbEtAbRef.PlanUmgebung nach dbEtAb
    ''' </summary>
    Public Function copyEtAb_Mod(ByVal conn As OleDb.OleDbConnection, _
       ByVal trans As OleDb.OleDbTransaction, _
      ByVal dbEtAb As EtpAbschnitt, _
      ByVal eaId As Long, ByVal eaIdRef As Long, ByVal kmStandVor As Long, _
          ByVal reverse As Boolean) As Boolean

        _DBOK = dbEtAb.SelAllByEtAbId(conn, trans, eaIdRef)
        If _DBOK Then
            _IstLg = dbEtAb.IstLg
            ' A reference without an actual length is rejected, since the new end mark is
            ' kmStandVor plus that length.
            If _IstLg = 0 Then
                MsgBox("Fehler in referenziertem EtappenAbschnitt: " & eaIdRef)
                _DBOK = False
            End If
            _PlKurv = dbEtAb.PlanKurven
            _PlHöhW = dbEtAb.PlanHoehenW
            _PlBreit = dbEtAb.PlanBreite
            _PlBelag = dbEtAb.PlanBelag
            _PlUmg = dbEtAb.PlanUmgebung
            _Richtung = dbEtAb.Richtung
            _FahrZt = dbEtAb.Fahrzeit
        End If
        dbEtAb.Abschließen(False)

        If _DBOK Then
            dbEtAb.EtAbRefId = eaIdRef
            dbEtAb.IstLg = _IstLg
            dbEtAb.PlanKurven = _PlKurv
            dbEtAb.PlanHoehenW = _PlHöhW
            dbEtAb.PlanBreite = _PlBreit
            dbEtAb.PlanBelag = _PlBelag
            dbEtAb.PlanUmgebung = _PlUmg
            dbEtAb.Richtung = _Richtung
            dbEtAb.KmStand = kmStandVor + _IstLg
            ' A negative start mark puts part of the section before km 0, and that part, capped at
            ' the length, becomes NeutrLg. Example: start -300 and IstLg 1000 give end 700 and
            ' NeutrLg 300; start -1500 gives NeutrLg 1000.
            If kmStandVor < 0 Then
                dbEtAb.NeutrLg = smFunk.MinWert(_IstLg, -kmStandVor)
            End If
            dbEtAb.Fahrzeit = _FahrZt
            _DBOK = dbEtAb.UpdEARef(conn, trans, eaId)
        End If
        If _DBOK Then
            _kmSt = kmStandVor + _IstLg
            ' Existing road sections of eaId are removed before those of the reference are copied
            ' using kmStandVor and reverse.
            dbStrAb.ctrlDelByEAId(conn, trans, eaId)
            _DBOK = fuStrAb.copyAll_ByEtAbId(conn, trans, eaId, eaIdRef, kmStandVor, reverse)
        End If
        Return _DBOK
    End Function

End Class
