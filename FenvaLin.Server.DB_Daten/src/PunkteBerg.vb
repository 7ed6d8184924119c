''' <summary>
''' Reads mountain points per placing for one version and category.
''' </summary>
Public Class PunkteBerg

    'Connection and Command
    Dim conn As OleDb.OleDbConnection
    Dim trans As OleDb.OleDbTransaction
    Dim sql As String
    Dim cmd As OleDb.OleDbCommand
    Public rst As OleDb.OleDbDataReader
    Dim rstFound As Boolean

    Private _Vers As Integer
    Private _Kat As String
    Private _Platz, _Pkte As Integer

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

    Public Property Platz() As Integer
        Get
            Return _Platz
        End Get
        Set(ByVal Value As Integer)
            _Platz = Value
        End Set
    End Property

    Public Property Punkte() As Integer
        Get
            Return _Pkte
        End Get
        Set(ByVal Value As Integer)
            _Pkte = Value
        End Set
    End Property
#End Region

#Region "Datenbankzugriffe"

    Sub Abschließen(ByVal mitFinalize As Boolean)
        '## Sub wird aufgerufen, wenn das Objekt nicht mehr benötigt wird
        '## bitte die offenen Objekte hier abschließen oder aufräumen
        If rst IsNot Nothing Then rst.Close()
        '## sub von der eigenen instanz unterscheiden!!!

        If mitFinalize Then Finalize()
    End Sub


    Sub SelPPByVNrKatSrtPkt(ByVal conDB As OleDb.OleDbConnection, _
                            ByVal vers As Integer, _
                            ByVal kat As String)
        _Vers = vers
        ' This runs outside the Try, so a short kat throws to the caller. A value whose second
        ' character is "l" needs at least three characters and is rewritten to "bk" plus its third
        ' character, e.g. "xl2" becomes "bk2".
        If kat.Substring(1, 1) = "l" Then
            kat = "bk" & kat.Substring(2, 1)
        End If
        ' Kategorie returns the rewritten value, not the argument.
        _Kat = kat
        conn = conDB
        Try
            sql = "SELECT Platz, Punkte FROM PunkteBerg WHERE Version = " & vers & " AND Kategorie = ? ORDER BY Platz"
            ' This command has no transaction, so on a connection with a pending transaction
            ' ExecuteReader throws and the error is only shown.
            cmd = New OleDb.OleDbCommand(sql, conn)
            cmd.Parameters.AddWithValue("@Kategorie", kat)
            rst = cmd.ExecuteReader()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    'Einlesen der nächsten Datensätze
    Function readNextPPZ() As Boolean
        '## ließt immer die nächsten Datensätze ein ##
        '## beim Einlesen die Zuweisungen zu den Eigenschaften erstellen ##
        Try
            rstFound = rst.Read()
            If rstFound Then
                ' Platz and Punkte must fit the 16-bit reads.
                _Platz = rst.GetInt16(rst.GetOrdinal("Platz"))
                _Pkte = rst.GetInt16(rst.GetOrdinal("Punkte"))
            Else
                ' wenns keine datensätze mehr gibt, muss das lesen der daten unterbunden werden
                _Platz = Nothing                ' eigenschaften rücksetzen
                _Pkte = Nothing
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function


#End Region


End Class
