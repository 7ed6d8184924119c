''' <summary>
''' Holds prize money rows (PlatzVon, PlatzBis, Betrag) for one version and category. The open
''' reader stays in rst until readNextPräm reaches the end or Abschließen closes it.
''' </summary>
Public Class Prämie

    'Connection and Command
    Dim conn As OleDb.OleDbConnection
    Dim trans As OleDb.OleDbTransaction
    Dim sql As String
    Dim cmd As OleDb.OleDbCommand
    Public rst As OleDb.OleDbDataReader
    Dim rstFound As Boolean

    Private _Vers As Integer
    Private _Kat As String
    Private _PlatzVon, _PlatzBis As Integer
    Private _Betrag As Integer

#Region "Eigenschaften"

    Public Property Version() As Integer
        Get
            Return _Vers
        End Get
        Set(ByVal Value As Integer)
            _Vers = Value
        End Set
    End Property

    Public Property Kategorie() As String
        Get
            Return _Kat
        End Get
        Set(ByVal Value As String)
            _Kat = Value
        End Set
    End Property

    Public Property PlatzVon() As Integer
        Get
            Return _PlatzVon
        End Get
        Set(ByVal Value As Integer)
            _PlatzVon = Value
        End Set
    End Property

    Public Property PlatzBis() As Integer
        Get
            Return _PlatzBis
        End Get
        Set(ByVal Value As Integer)
            _PlatzBis = Value
        End Set
    End Property

    Public Property Betrag() As Integer
        Get
            Return _Betrag
        End Get
        Set(ByVal Value As Integer)
            _Betrag = Value
        End Set
    End Property

#End Region

#Region "Datenbankzugriffe"

    ''' <summary>
    ''' Closes the open reader if there is one. With mitFinalize True it also calls Finalize on this
    ''' instance.
    ''' </summary>
    Sub Abschließen(ByVal mitFinalize As Boolean)
        '## Sub wird aufgerufen, wenn das Objekt nicht mehr benötigt wird
        '## bitte die offenen Objekte hier abschließen oder aufräumen
        If rst IsNot Nothing Then rst.Close()
        '## sub von der eigenen instanz unterscheiden!!!

        If mitFinalize Then Finalize()
    End Sub

    Function SelPräByVNrKatSrtPkt(ByVal conDB As OleDb.OleDbConnection, _
                             ByVal vers As Integer, _
                             ByVal kat As String) As Boolean
        ' Passes Nothing for the transaction, so this overload may only be used while the
        ' connection has no pending transaction. As in the main overload, True means the query
        ' failed.
        Return SelPräByVNrKatSrtPkt(conDB, Nothing, vers, kat)
    End Function


''' <summary>
''' Returns True only when building or running the query throws. On success it ends with the default
''' False.
''' </summary>
function SelPräByVNrKatSrtPkt(ByVal conDB As OleDb.OleDbConnection, _
                         ByVal trans As OleDb.OleDbTransaction, _
                         ByVal vers As Integer, _
                         ByVal kat As String) As boolean
        _Vers = vers
        _Kat = kat
        conn = conDB
        try
            ' The ? is bound by position, so the parameter name is ignored. Sorting by PlatzVon
            ' returns the ranking ranges in ascending order.
            sql = "SELECT PlatzVon, PlatzBis, Betrag FROM Prämien WHERE Version = " & vers & " AND Kategorie = ? ORDER BY PlatzVon"
            ' ADO.NET requires the command to carry the transaction whenever the connection has
            ' one pending. Otherwise ExecuteReader throws.
            if trans is nothing then
            cmd = New OleDb.OleDbCommand(sql, conn)
                else
                       cmd = New OleDb.OleDbCommand(sql, conn, trans)
            end if
            cmd.Parameters.AddWithValue("@Kategorie", kat)
            rst = cmd.ExecuteReader()
        Catch ex As Exception
            return true
        End Try
    End function


    Function readNextPräm() As Boolean
        '## ließt immer die nächsten Datensätze ein ##
        '## beim Einlesen die Zuweisungen zu den Eigenschaften erstellen ##
        Try
            rstFound = rst.Read()
            ' Past the last row all three values read 0, because Nothing assigned to an Integer is
            ' 0. The reader is not closed here.
            If rstFound Then
                ' Both range columns are read as 16-bit and Betrag as 32-bit. A type mismatch or a
                ' missing reader throws, and readNextPräm returns False.
                _PlatzVon = rst.GetInt16(rst.GetOrdinal("PlatzVon"))
                _PlatzBis = rst.GetInt16(rst.GetOrdinal("PlatzBis"))
                _Betrag = rst.GetInt32(rst.GetOrdinal("Betrag"))
            Else
                ' wenns keine datensätze mehr gibt, muss das lesen der daten unterbunden werden
                _PlatzVon = Nothing                 ' eigenschaften rücksetzen
                _PlatzBis = Nothing                 ' eigenschaften rücksetzen
                _Betrag = Nothing                   ' eigenschaften rücksetzen
            End If
        Catch ex As Exception
            rstFound = False
        End Try
        Return rstFound
    End Function


#End Region


End Class
