''' <summary>
''' Holds one injury event for display, with every value fixed at construction. It keeps the rider
''' label, shortened to fit maxLenDisplay, and a start number taken from that label. It also keeps
''' the time of the event and the injury grade.
''' </summary>
Public Class SimVerletzung
    Private smFunk As New SmFunktionen

    Private _StNrName As String
    ReadOnly Property StNrName() As String
        Get
            Return _StNrName
        End Get
    End Property

    Private _StNr As Int32
    ReadOnly Property StNr() As Int32
        Get
            Return _StNr
        End Get
    End Property

    Private _Zeitpunkt As New TimeSpan
    ReadOnly Property Zeitpunkt() As TimeSpan
        Get
            Return _Zeitpunkt
        End Get
    End Property

    Private _VerlGrad As Int32
    ReadOnly Property VerlGrad() As Int32
        Get
            Return _VerlGrad
        End Get
    End Property

    Sub New(ByVal maxLenDisplay As Int32, ByVal zeitpunkt As TimeSpan, ByVal stNrName As String, ByVal verlGrad As Int32)
        MyBase.New()
        If stNrName.Length > maxLenDisplay Then
            _StNrName = smFunk.VornameKürzen(stNrName, maxLenDisplay)
        Else
            _StNrName = stNrName
        End If
        ' Implicit conversion turns the label's first three characters into Int32. The label,
        ' after any shortening, must therefore begin with three numeric characters, or the
        ' conversion throws.
        _StNr = _StNrName.Substring(0, 3)
        _Zeitpunkt = zeitpunkt
        _VerlGrad = verlGrad
        Return

    End Sub
End Class
