''' <summary>
''' Holds one display entry for a checkpoint list: a start number and name, shortened with
''' VornameKürzen when longer than maxLenDisplay, and the recorded TimeSpan in GefZeit, which
''' callers use as both shown time and gap reference.
''' </summary>
Public Class SimZwischenZeit

  Private smFunk As New SmFunktionen

  Private _stNrNa As String
  Public ReadOnly Property StartNrName() As String
    Get
      Return _stNrNa
    End Get
  End Property
  Private _zwZeit As New TimeSpan(0)
  Public Property GefZeit() As TimeSpan
    Get
      Return _zwZeit
    End Get
    Set(ByVal Value As TimeSpan)
      _zwZeit = Value
    End Set
  End Property

  Public Sub New(ByVal maxLenDisplay As Integer, ByVal stNrNa As String, ByVal zz As TimeSpan)
    ' VornameKürzen may stop early, so the stored name can still exceed maxLenDisplay.
    If stNrNa.Length > maxLenDisplay Then
      _stNrNa = smFunk.VornameKürzen(stNrNa, maxLenDisplay)
    Else
      _stNrNa = stNrNa
    End If
    _zwZeit = zz
  End Sub

  Public Sub Abschließen()
    Me.Finalize()
  End Sub
End Class
