''' <summary>
''' Moves a point, given as two Long coordinates, by a distance along a compass bearing. Call
''' calcStrPu first, then read the result from StrPuNeuLg and StrPuNeuBr.
''' </summary>
Public Class FunkStrPu
    Private _StrPuNeuLg, _StrPuNeuBr As Long

    Public Property StrPuNeuLg() As Long
        Get
            Return _StrPuNeuLg
        End Get
        Set(ByVal Value As Long)
            _StrPuNeuLg = Value
        End Set
    End Property

    Public Property StrPuNeuBr() As Long
        Get
            Return _StrPuNeuBr
        End Get
        Set(ByVal Value As Long)
            _StrPuNeuBr = Value
        End Set
    End Property

    Public Sub calcStrPu(ByVal strPuAltLg As Long, ByVal strPuAltBr As Long, _
            ByVal richtung As Integer, ByVal distanz As Single)

        Dim direction, directionRad As Single
        Dim dx, dy As Single

        direction = richtung
        ' Turns a clockwise bearing from north into a counterclockwise angle from east. For
        ' example, 30 becomes 60 and 180 becomes 270. Values outside 0 to 360 pass through
        ' unchanged.
        Select Case direction
            Case 0 To 90
                direction = 90 - direction
            Case 91 To 180
                direction = 450 - direction
            Case 181 To 270
                direction = 450 - direction
            Case 271 To 360
                direction = 450 - direction
        End Select
        directionRad = direction * Math.PI / 180
        dx = CSng(System.Math.Cos(directionRad))
        dy = CSng(System.Math.Sin(directionRad))

        ' The Single sum is rounded into Long. For example, starting at 100 with bearing 90 and
        ' distance 5 gives 105, and Br stays the same.
        _StrPuNeuLg = strPuAltLg + dx * distanz
        _StrPuNeuBr = strPuAltBr + dy * distanz

    End Sub

End Class
