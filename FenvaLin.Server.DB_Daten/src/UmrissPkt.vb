' Reads and writes rows of the Karte table through OleDb and keeps one row's values in private
' fields that the properties expose. Each select method opens a reader that stays in the shared
' rst field. SelAllByKoordOrdNS only opens it, so readNextAll must be called once per row to load
' each one in turn. SelIdByKoord and SelAllByFolge load the first match themselves. insUmrPkte
' stores the current field values as a new row, and delPunktByFoNr removes rows by FolgeNr.
' Abschließen closes the reader left open by a select. Every method shows failures in a message
' box and reports them as False.
Imports OleDb

Public Class UmrissPkt

    Private trans As OleDbTransaction
    Private sql As String
    Private cmd As OleDbCommand
    Private rst As OleDbDataReader

    ''' <summary>
    ''' Shared result flag that every method sets before returning it, so it only reflects the most
    ''' recent call.
    ''' </summary>
    Private rstFound As Boolean

    'Datenbankfelder
    Private _KartePuId As Long
    ''' <summary>
    ''' FolgeNr is the key that SelAllByFolge and delPunktByFoNr match with equality, so the stored
    ''' Single must equal the passed value exactly.
    ''' </summary>
    Private _FolgeNr As Single
    ''' <summary>
    ''' Holds column AbstLgGrad0, which the coordinate queries filter on; _AbstBrGr50 holds
    ''' AbstBrGrad50, which they filter and sort on.
    ''' </summary>
    Private _AbstLgGr0 As Long
    Private _KoorLgGr As Integer
    Private _KoorLgMin As Integer
    Private _AbstBrGr50 As Long
    Private _KoorBrGr As Integer
    Private _KoorBrMin As Integer
    Private _Farbe As String


    'Properties zu Datenbankfeldern
    Public ReadOnly Property KartePuId() As Long
        Get
            ' Only the read methods set this value; insUmrPkte neither writes nor refreshes it, so
            ' after an insert it keeps whatever was loaded before.
            KartePuId = _KartePuId
        End Get
    End Property

    Public Property FolgeNr() As Single
        Get
            FolgeNr = _FolgeNr
        End Get
        Set(ByVal Nr As Single)
            _FolgeNr = Nr
        End Set
    End Property

    Public Property KoorLg_Grad() As Integer
        Get
            KoorLg_Grad = _KoorLgGr
        End Get

        Set(ByVal Grad As Integer)
            _KoorLgGr = Grad
        End Set
    End Property

    Public Property KoorLg_Min() As Integer
        Get
            KoorLg_Min = _KoorLgMin
        End Get

        Set(ByVal Minuten As Integer)
            _KoorLgMin = Minuten
        End Set
    End Property

    Public Property AbstandLgGr0() As Long
        Get
            AbstandLgGr0 = _AbstLgGr0
        End Get

        Set(ByVal Abstand As Long)
            _AbstLgGr0 = Abstand
        End Set
    End Property

    Public Property KoorBr_Grad() As Integer
        Get
            KoorBr_Grad = _KoorBrGr
        End Get

        Set(ByVal Grad As Integer)
            _KoorBrGr = Grad
        End Set
    End Property

    Public Property KoorBr_Min() As Integer
        Get
            KoorBr_Min = _KoorBrMin
        End Get

        Set(ByVal Minuten As Integer)
            _KoorBrMin = Minuten
        End Set
    End Property

    Public Property AbstandBrGr50() As Long
        Get
            AbstandBrGr50 = _AbstBrGr50
        End Get

        Set(ByVal Abstand As Long)
            _AbstBrGr50 = Abstand
        End Set
    End Property

    Public Property Farbe() As String
        Get
            Farbe = _Farbe
        End Get

        Set(ByVal FarbCode As String)
            _Farbe = FarbCode
        End Set
    End Property

    ''' <summary>
    ''' The inner steps run only when a select has assigned rst; Finalize is then called whenever
    ''' mitFinalize is True, even if the reader was already closed.
    ''' </summary>
    Public Sub Abschließen(ByVal mitFinalize As Boolean)
        If Not (rst Is Nothing) Then
            If rst.IsClosed = False Then rst.Close()
            If mitFinalize = True Then Finalize()
        End If
    End Sub

    ''' <summary>
    ''' Opens a reader over a rectangle around the middle position; BETWEEN is inclusive, so
    ''' MitPosLg 100 with AbstandLg 5 matches AbstLgGrad0 from 95 to 105. Rows come with the highest
    ''' AbstBrGrad50 first and are loaded only by later readNextAll calls.
    ''' </summary>
    Public Function SelAllByKoordOrdNS(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal MitPosLg As Integer, ByVal MitPosBr As Integer, ByVal AbstandLg As Integer, ByVal AbstandBr As Integer) As Boolean

        Try

            rstFound = False

            sql = "SELECT * FROM Karte WHERE (AbstLgGrad0 BETWEEN ? AND ? AND AbstBrGrad50 BETWEEN ? AND ?) ORDER BY AbstBrGrad50 DESC"

            ' OleDb binds ? placeholders by position and ignores the parameter names, so the four
            ' Adds must keep the order of the placeholders in the SQL.
            cmd = New OleDbCommand(sql, conDB, trans)
            ' Val turns the integer bound into a Double to match OleDbType.Double; an Integer
            ' overflow in the sum is caught below like any other error.
            cmd.Parameters.Add("@LgVon", OleDbType.Double).Value = Val(MitPosLg - AbstandLg)
            cmd.Parameters.Add("@LgBis", OleDbType.Double).Value = Val(MitPosLg + AbstandLg)
            cmd.Parameters.Add("@BrVon", OleDbType.Double).Value = Val(MitPosBr - AbstandBr)
            cmd.Parameters.Add("@BrBis", OleDbType.Double).Value = Val(MitPosBr + AbstandBr)

            rst = cmd.ExecuteReader

            ' True only means the query ran; a result with zero rows still returns True, and
            ' readNextAll then returns False on its first call.
            rstFound = True
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        SelAllByKoordOrdNS = rstFound

    End Function

    ''' <summary>
    ''' Requires a reader opened by a select; if rst is Nothing, the resulting exception is caught
    ''' and the call returns False.
    ''' </summary>
    Public Function readNextAll() As Boolean
        Try

            rstFound = rst.Read

            If rstFound = True Then

                ' Each getter must match the column type exactly (Int32, Single, Int16,
                ' String). A different type throws, the exception is shown in a message
                ' box and the call returns False.
                _KartePuId = rst.GetInt32(rst.GetOrdinal("KartePuId"))
                _FolgeNr = rst.GetFloat(rst.GetOrdinal("FolgeNr"))
                _KoorLgGr = rst.GetInt16(rst.GetOrdinal("KoorLgGr"))
                _KoorLgMin = rst.GetInt16(rst.GetOrdinal("KoorLgMin"))
                _AbstLgGr0 = rst.GetInt32(rst.GetOrdinal("AbstLgGrad0"))
                _KoorBrGr = rst.GetInt16(rst.GetOrdinal("KoorBrGr"))
                _KoorBrMin = rst.GetInt16(rst.GetOrdinal("KoorBrMin"))
                _AbstBrGr50 = rst.GetInt32(rst.GetOrdinal("AbstBrGrad50"))
                _Farbe = rst.GetString(rst.GetOrdinal("Farbe"))

            Else

                ' Assigning Nothing sets the numeric fields to 0 and _Farbe to Nothing, so after
                ' the last row the properties no longer show the previous row.
                _KartePuId = Nothing
                _FolgeNr = Nothing
                _KoorLgGr = Nothing
                _KoorLgMin = Nothing
                _AbstLgGr0 = Nothing
                _KoorBrGr = Nothing
                _KoorBrMin = Nothing
                _AbstBrGr50 = Nothing
                _Farbe = Nothing

            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        readNextAll = rstFound
    End Function

    ''' <summary>
    ''' Matches both positions exactly and runs outside any transaction. The reader stays open on
    ''' the first match, and only KartePuId is loaded.
    ''' </summary>
    Public Function SelIdByKoord(ByVal conDB As OleDbConnection, ByVal PosLg As Integer, ByVal PosBr As Integer) As Boolean

        Try
            rstFound = False

            sql = "SELECT KartePuId FROM Karte WHERE (AbstLgGrad0 = ? AND AbstBrGrad50 = ?)"

            cmd = New OleDbCommand(sql, conDB)
            cmd.Parameters.Add("@AbstLgGrad0", OleDbType.Integer).Value = PosLg
            cmd.Parameters.Add("@AbstBrGrad50", OleDbType.Integer).Value = PosBr

            rst = cmd.ExecuteReader

            ' Only the first matching row is read; further rows with the same coordinates are left
            ' in the open reader.
            rstFound = rst.Read

            If rstFound = True Then

                _KartePuId = rst.GetInt32(rst.GetOrdinal("KartePuId"))

            Else

                _KartePuId = Nothing

            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try

        SelIdByKoord = rstFound

    End Function

    ''' <summary>
    ''' Loads the first row whose FolgeNr equals Folge; a later readNextAll continues with the
    ''' second match from the same reader.
    ''' </summary>
    Public Function SelAllByFolge(ByVal conDB As OleDbConnection, ByVal Folge As Single) As Boolean

        Try
            rstFound = False

            sql = "SELECT * FROM Karte WHERE (FolgeNr = ?)"
            cmd = New OleDbCommand(sql, conDB)
            cmd.Parameters.Add("@FolgeNr", OleDbType.Single).Value = Folge

            rst = cmd.ExecuteReader

            rstFound = rst.Read

            If rstFound = True Then

                _KartePuId = rst.GetInt32(rst.GetOrdinal("KartePuId"))
                _FolgeNr = rst.GetFloat(rst.GetOrdinal("FolgeNr"))
                _KoorLgGr = rst.GetInt16(rst.GetOrdinal("KoorLgGr"))
                _KoorLgMin = rst.GetInt16(rst.GetOrdinal("KoorLgMin"))
                _AbstLgGr0 = rst.GetInt32(rst.GetOrdinal("AbstLgGrad0"))
                _KoorBrGr = rst.GetInt16(rst.GetOrdinal("KoorBrGr"))
                _KoorBrMin = rst.GetInt16(rst.GetOrdinal("KoorBrMin"))
                _AbstBrGr50 = rst.GetInt32(rst.GetOrdinal("AbstBrGrad50"))
                _Farbe = rst.GetString(rst.GetOrdinal("Farbe"))

            Else

                _KartePuId = Nothing
                _FolgeNr = Nothing
                _KoorLgGr = Nothing
                _KoorLgMin = Nothing
                _AbstLgGr0 = Nothing
                _KoorBrGr = Nothing
                _KoorBrMin = Nothing
                _AbstBrGr50 = Nothing
                _Farbe = Nothing

            End If

        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try

        SelAllByFolge = rstFound

    End Function

    ''' <summary>
    ''' Sends the current field values in the column order of the SQL; KartePuId is not part of the
    ''' insert. Committing is left to the caller's transaction.
    ''' </summary>
    Public Function insUmrPkte(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean

        Try

            sql = "INSERT INTO Karte (FolgeNr, AbstLgGrad0, KoorLgGr, KoorLgMin, AbstBrGrad50, KoorBrGr, KoorBrMin, Farbe) VALUES (?, ?, ?, ?, ?, ?, ?, ?)"

            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@FolgeNr", OleDbType.Single).Value = _FolgeNr
            cmd.Parameters.Add("@AbstLgGrad0", OleDbType.Integer).Value = _AbstLgGr0
            cmd.Parameters.Add("@KoorLgGr", OleDbType.Integer).Value = _KoorLgGr
            cmd.Parameters.Add("@KoorLgMin", OleDbType.Integer).Value = _KoorLgMin
            cmd.Parameters.Add("@AbstBrGrad50", OleDbType.Integer).Value = _AbstBrGr50
            cmd.Parameters.Add("@KoorBrGr", OleDbType.Integer).Value = _KoorBrGr
            cmd.Parameters.Add("@KoorBrMin", OleDbType.Integer).Value = _KoorBrMin
            ' _Farbe is bound as Char, the string type the read methods expect back through
            ' GetString.
            cmd.Parameters.Add("@Farbe", OleDbType.Char).Value = _Farbe
            cmd.ExecuteNonQuery()
            rstFound = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try

        insUmrPkte = rstFound

    End Function

    ''' <summary>
    ''' Deletes every row with this FolgeNr; a call that matches no row still returns True.
    ''' </summary>
    Public Function delPunktByFoNr(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal foNr As Single) As Boolean

        sql = "DELETE FROM Karte WHERE FolgeNr = ?"

        Try
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add("@FolgeNr", OleDbType.Single).Value = foNr
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            ' The rollback undoes all work done in the caller's transaction, including earlier
            ' inserts made with it, so after False the caller must not commit it.
            trans.Rollback()
            MsgBox(ex.ToString)
        End Try

        delPunktByFoNr = rstFound

    End Function
End Class
