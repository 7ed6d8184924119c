' Lets the user change the start time of one stage record and hands it back to the calling
' TourEtpFoDialog. On load it reads the stage by its id inside the caller's transaction, shows its
' description and type, and fills the hour and minute boxes from the caller's StartZeit. Each box
' is checked when it loses focus, and an accepted value is cached in _StartHH or _StartMM. OK
' builds a TimeSpan from those cached values and writes it to the caller.
Option Strict Off
Option Explicit On

Imports OleDb
Imports FenvaLin.Server
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.Simulator

Public Class TourEtpFoStZeit

  ''' <summary>
  ''' The transaction is kept so that the load queries run inside the caller's open transaction.
  ''' </summary>
  Public Sub New(ByVal etpId As Long, ByVal traDB As OleDbTransaction, _
                 ByVal callFrm As TourEtpFoDialog)
    MyBase.New()

    _etpId = etpId
    trans = traDB
    frmEtpFo = callFrm
    
    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

#Region " temporäre Variablen für Datenaufnahme "

  Private conn As New OleDbConnection
  Private trans As OleDbTransaction
  Private frmEtpFo As TourEtpFoDialog
  Private dbAllgemein As New Allgemein
  Private dbEtappe As New Etappe
  Private dbTyp As New Typ
  Private smFunk As New SmFunktionen

  Private smHilfe As New helpFenvaLin
  Private _etpId As Long
  Private _StartHH As Integer
  Private _StartMM As Integer

#End Region

  Private Sub TourEtpFoStZ_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    conn = Allgemein.ConnectToAccess
    Call dbEtappe.SelAllEtpById(conn, trans, _etpId)
    With dbEtappe
      EtpBeschr.Text = .Beschreibung
      Call .Abschließen(False)
    End With
    ' The caller's StartZeit supplies the starting values, so pressing OK without edits writes the
    ' same time back.
    _StartHH = frmEtpFo.StartZeit.Hours
    StZtHH.Text = CStr(_StartHH)
    _StartMM = frmEtpFo.StartZeit.Minutes
    StZtMM.Text = smFunk.FührNull(2, _StartMM)
    Call dbTyp.selBWbyOKA(conn, trans, "etp", "typ", dbEtappe.Typ)
    EtpTyp.Text = dbTyp.Beschreibung
    Call dbTyp.Abschließen(False)
  End Sub

  ''' <summary>
  ''' Once two characters are typed, focus moves to the minute box, so a two-digit hour needs no
  ''' Tab.
  ''' </summary>
  Private Sub StZtHH_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles StZtHH.TextChanged
    If StZtHH.TextLength > 1 Then
      StZtMM.Focus()
    End If
  End Sub

  Private Sub StZtHH_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StZtHH.Leave
    If StZtHH.Text.Length > 0 Then
      ' The hour is accepted only if CheckStr_NumLim passes with limits 9 and 16. Otherwise the
      ' text is selected and focus stays in the box so the entry can be retyped.
      If smFunk.CheckStr_NumLim(StZtHH.Text, 9, 16) = True Then
        _StartHH = CInt(StZtHH.Text)
        btnOK.Enabled = True
        StZtHH.SelectionLength = 0
        StZtMM.Focus()
      Else
        StZtHH.SelectAll()
        StZtHH.Focus()
      End If
    End If
  End Sub

  Private Sub StZtMM_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles StZtMM.TextChanged
    If StZtMM.TextLength > 1 Then
      btnOK.Focus()
    End If
  End Sub

  Private Sub StZtMM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StZtMM.Leave
    If StZtMM.Text.Length > 0 Then
      If smFunk.CheckStr_NumLim(StZtMM.Text, 0, 59) = True Then
        _StartMM = CInt(StZtMM.Text)
        btnOK.Enabled = True
        btnOK.Focus()
      Else
        StZtMM.SelectAll()
        StZtMM.Focus()
      End If
    End If
  End Sub

  Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' Seconds are always zero. For example, hour 10 and minute 5 give 10:05:00.
    frmEtpFo.StartZeit = New TimeSpan(_StartHH, _StartMM, 0)
  End Sub

  Private Sub btnESC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnESC.Click

  End Sub

  Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
    Call smHilfe.DisplayHelp("Etappe auswählen")
  End Sub

End Class
