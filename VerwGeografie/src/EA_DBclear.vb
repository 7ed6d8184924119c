Imports FenvaLin
Imports OleDb

Public Class EA_DBclear
    Private dbEtAb As New Server.DB_Daten.EtpAbschnitt
    Private dbStrAb As New Server.DB_Daten.StrAbschnitt
    Private dbStrPu As New Server.DB_Daten.StrPunkt
    ''' <summary>
    ''' Opened on form load and shared by both button handlers, each of which runs all its reads and
    ''' deletes in one transaction held in trans.
    ''' </summary>
    Private conn As New OleDbConnection
    Private trans As OleDbTransaction
    Private dbOK As Boolean
    Private dbAllgemein As New Server.DB_Daten.Allgemein
    Private frmFortschritt As New Client.VerwCockpit.Zeitstrahl(4, 48)
    ''' <summary>
    ''' Keyed and valued by the same id, so each list holds the ids in sorted order; Add throws if
    ''' an id comes back twice.
    ''' </summary>
    Private slEAId, slSPId As New SortedList

#Region " Form-Management "
    Private Sub SelForm_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        conn = Server.DB_Daten.Allgemein.ConnectToAccess
    End Sub
#End Region

    Private Sub btnEAers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEAers.Click
        Dim x, cntSA, cntSP As Integer
        slEAId.Clear()
        trans = conn.BeginTransaction
        ' All ids are gathered into slEAId first, and only then does the loop below delete, one id
        ' at a time.
        dbEtAb.SelEtAbIdByStatErs(conn, trans)
        Do While dbEtAb.ReadNextEAid
            slEAId.Add(dbEtAb.EtAbId, dbEtAb.EtAbId)
        Loop
        dbEtAb.Abschließen(True)
        For x = 0 To slEAId.Count - 1
            If x = 0 Then frmFortschritt.Show() : frmFortschritt.setTitel("Löschen der Streckendaten zu geteilten Abschnitten") : frmFortschritt.Refresh()
            ' Bar runs from 1 upward: with 4 ids, x=0 gives 1 and x=3 gives CInt(0.75*99+1)=75.
            frmFortschritt.setBalken(CInt((CDbl(x) / CDbl(slEAId.Count)) * 99.0# + 1))
            dbOK = dbStrAb.ctrlDelByEAId(conn, trans, CLng(slEAId.GetKey(x)))
            ' The first failed delete stops the loop, and the rollback below then undoes every
            ' delete made before it.
            If Not dbOK Then Exit For
            cntSA += dbStrAb.cntSAdel : cntSP += dbStrAb.cntSPdel
        Next
        cntEAersSA.Text = CStr(cntSA) : cntEAersSP.Text = CStr(cntSP)
        frmFortschritt.Hide()
        ' With no ids the loop never sets dbOK, so its value from an earlier click (False at
        ' first) decides commit or rollback.
        If dbOK Then trans.Commit() Else trans.Rollback()
    End Sub
    Private Sub btnSPfrei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSPfrei.Click
        Dim x, cntSP As Integer
        slSPId.Clear()
        trans = conn.BeginTransaction
        dbStrPu.SelPUid(conn, trans)
        Do While dbStrPu.ReadNextSP
            slSPId.Add(dbStrPu.StrPunktId, dbStrPu.StrPunktId)
        Loop
        dbStrPu.Abschließen(True)
        For x = 0 To slSPId.Count - 1
            If x = 0 Then frmFortschritt.Show() : frmFortschritt.setTitel("Löschen der freien Streckenpunkte") : frmFortschritt.Refresh()
            frmFortschritt.setBalken(CInt((CDbl(x) / CDbl(slSPId.Count)) * 99.0# + 1))
            ' When the lookup returns True the point is skipped, so only points for which it
            ' returns False are deleted.
            If dbStrAb.SelBySPId_OR_ZPId(conn, trans, CLng(slSPId.GetKey(x))) Then dbStrAb.Abschließen(False) : Continue For
            dbStrAb.Abschließen(False)
            dbOK = dbStrPu.delByStrPuId(conn, trans, CLng(slSPId.GetKey(x)))
            If Not dbOK Then Exit For
            ' Counts only points actually deleted, not skipped ones.
            cntSP += 1
        Next
        cntSPfrei.Text = CStr(cntSP)
        frmFortschritt.Hide()
        If dbOK Then trans.Commit() Else trans.Rollback()
    End Sub

End Class
