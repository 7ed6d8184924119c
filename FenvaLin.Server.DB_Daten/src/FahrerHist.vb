' Holds one row of the FahrerHistorie table, a rider's results for one Tourjahr, and moves it
' between fields and an OleDb database. The row key is the pair of rider ID and year.
' SelAllByFaIdJahr loads a row, insAll writes a new row from the fields, and updFhrAll and
' delFahrer act on whatever key the fields hold. SelJahrByFaId with readNextJahr steps through the
' years recorded for a rider, and SelDebutByFaId takes only the earliest. Errors are shown in a
' message box, and the Boolean methods return success through the shared rstFound flag.
Imports System.Data
Imports OleDb
Imports System.Windows.Forms

Public Class FahrerHist

    Dim conn As OleDbConnection
    Dim dbAllgemein As New Allgemein
    Dim sql As String
    Dim cmd As OleDbCommand
    Dim rst As OleDbDataReader
    Dim rstFound As Boolean

    Dim _FahrerId As Long
    ''' <summary>
    ''' Kept as Int16. The TourJahr property converts from Integer on set, so a value outside the
    ''' Int16 range throws an overflow exception.
    ''' </summary>
    Dim _Jahr As Int16
    Dim _PlGes, _PlSpr, _PlBerg, _PlAggr, _EtpSiege As Int16
    Dim _BestPlatz As Int16
    Dim _TgGelb, _TgGrün, _TgRot As Int16

    Property FahrerId() As Long
        Get
            Return _FahrerId
        End Get
        Set(ByVal Value As Long)
            _FahrerId = Value
        End Set
    End Property

    Property TourJahr() As Integer
        Get
            Return _Jahr
        End Get
        Set(ByVal Value As Integer)
            _Jahr = Value
        End Set
    End Property

    Property PlatzGesamt() As Int16
        Get
            Return _PlGes
        End Get
        Set(ByVal Value As Int16)
            _PlGes = Value
        End Set
    End Property

    Property PlatzSprint() As Int16
        Get
            Return _PlSpr
        End Get
        Set(ByVal Value As Int16)
            _PlSpr = Value
        End Set
    End Property

    Property PlatzBerg() As Int16
        Get
            Return _PlBerg
        End Get
        Set(ByVal Value As Int16)
            _PlBerg = Value
        End Set
    End Property

    Property PlatzAggr() As Int16
        Get
            Return _PlAggr
        End Get
        Set(ByVal Value As Int16)
            _PlAggr = Value
        End Set
    End Property

    Property EtpSiege() As Int16
        Get
            Return _EtpSiege
        End Get
        Set(ByVal Value As Int16)
            _EtpSiege = Value
        End Set
    End Property

    Property BestPlatz() As Int16
        Get
            Return _BestPlatz
        End Get
        Set(ByVal Value As Int16)
            _BestPlatz = Value
        End Set
    End Property

    Property TageGelb() As Int16
        Get
            Return _TgGelb
        End Get
        Set(ByVal Value As Int16)
            _TgGelb = Value
        End Set
    End Property

    Property TageGruen() As Int16
        Get
            Return _TgGrün
        End Get
        Set(ByVal Value As Int16)
            _TgGrün = Value
        End Set
    End Property

    Property TageRot() As Int16
        Get
            Return _TgRot
        End Get
        Set(ByVal Value As Int16)
            _TgRot = Value
        End Set
    End Property

    ''' <summary>
    ''' Closes the reader if one is open. This is needed after stepping through SelJahrByFaId, which
    ''' leaves its reader open.
    ''' </summary>
    Sub Abschließen(ByVal mitFinalize As Boolean)
        If Not rst Is Nothing Then rst.Close()
        If mitFinalize Then
            Me.Finalize()
        End If
    End Sub

    Sub clearAll()
        _FahrerId = 0
        _Jahr = 0
        _PlGes = 0
        _PlSpr = 0
        _PlBerg = 0
        _PlAggr = 0
        _EtpSiege = 0
        _BestPlatz = 0
        _TgGelb = 0
        _TgGrün = 0
        _TgRot = 0
    End Sub

    ''' <summary>
    ''' Opens a reader over the years recorded for one rider, in ascending order, without reading a
    ''' row. readNextJahr then moves through them one call at a time.
    ''' </summary>
    Sub SelJahrByFaId(ByVal conn As OleDbConnection, ByVal fahrerId As Long)

        Try
            sql = "SELECT Tourjahr FROM FahrerHistorie WHERE FahrerId = " & fahrerId & " ORDER BY Tourjahr"
            cmd = New OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Advances the year reader and puts the year into _Jahr, returning True while rows remain;
    ''' after the last year _Jahr is 0. It depends on SelJahrByFaId having opened the shared reader.
    ''' </summary>
    Function readNextJahr() As Boolean
        Try
            rstFound = rst.Read
            If rstFound Then
                _Jahr = rst.GetInt16(rst.GetOrdinal("Tourjahr"))
            Else
                _Jahr = 0
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Loads the single row for a rider and year. The key fields are set even when no row exists,
    ''' so after a miss the object holds that key with every result at 0, and insAll or updFhrAll
    ''' would write under that key. Byte columns are widened into the Int16 fields. PlatzAggr and
    ''' BestPlatz may be NULL and become 0; a NULL in any other column raises an exception, which
    ''' closes the reader and returns False.
    ''' </summary>
    Function SelAllByFaIdJahr(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal fahrerId As Long, ByVal jahr As Int16) As Boolean
        Try
            sql = "SELECT * FROM FahrerHistorie WHERE FahrerId = " & fahrerId & " AND Tourjahr = " & jahr
            cmd = New OleDbCommand(sql, conn, trans)
            rst = cmd.ExecuteReader()
            rstFound = rst.Read
            _FahrerId = fahrerId
            _Jahr = jahr
            If rstFound Then
                _PlGes = rst.GetByte(rst.GetOrdinal("PlatzGesamt"))
                _PlSpr = rst.GetByte(rst.GetOrdinal("PlatzSprint"))
                _PlBerg = rst.GetByte(rst.GetOrdinal("PlatzBerg"))
                If Not rst.IsDBNull(rst.GetOrdinal("PlatzAggr")) Then
                    _PlAggr = rst.GetByte(rst.GetOrdinal("PlatzAggr"))
                Else
                    _PlAggr = 0
                End If
                _EtpSiege = rst.GetByte(rst.GetOrdinal("EtpSiege"))
                If Not rst.IsDBNull(rst.GetOrdinal("BestPlatz")) Then
                    _BestPlatz = rst.GetByte(rst.GetOrdinal("BestPlatz"))
                Else
                    _BestPlatz = 0
                End If
                _TgGelb = rst.GetByte(rst.GetOrdinal("TageGelb"))
                _TgGrün = rst.GetByte(rst.GetOrdinal("TageGrün"))
                _TgRot = rst.GetByte(rst.GetOrdinal("TageRot"))
            Else
                _PlGes = 0
                _PlSpr = 0
                _PlBerg = 0
                _PlAggr = 0
                _EtpSiege = 0
                _BestPlatz = 0
                _TgGelb = 0
                _TgGrün = 0
                _TgRot = 0
            End If
            ' The reader is closed here, so a successful lookup needs no Abschließen call.
            rst.Close()
        Catch ex As Exception
            rstFound = False
            Abschließen(False)
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Only the first row of the ascending list is read, so _Jahr gets the smallest recorded year,
    ''' or 0 when the rider has none. Unlike SelJahrByFaId, this closes the reader before returning.
    ''' </summary>
    Sub SelDebutByFaId(ByVal conDB As OleDbConnection, ByVal fahrerId As Long)
        conn = conDB
        Try
            sql = "SELECT Tourjahr From FahrerHistorie WHERE FahrerId = " & fahrerId & " ORDER BY Tourjahr"
            cmd = New OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()
            rstFound = rst.Read
            If rstFound Then
                _Jahr = rst.GetInt16(rst.GetOrdinal("Tourjahr"))
            Else
                _Jahr = 0
            End If
            rst.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the fields as a new row within the caller's transaction. The ? markers are bound by
    ''' position, so the Add calls must stay in the order of the column list.
    ''' </summary>
    Function insAll(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean

        Try
            sql = "INSERT INTO FahrerHistorie (FahrerId, Tourjahr, PlatzGesamt, PlatzSprint, PlatzBerg, " & _
            "PlatzAggr, EtpSiege, BestPlatz, TageGelb, TageGrün, TageRot) VALUES " & _
            "(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
            cmd = New OleDbCommand(sql, conDB, trans)
            With cmd
                .Parameters.Clear()
                .Parameters.Add("@FhrId", OleDbType.Integer).Value = _FahrerId
                .Parameters.Add("@Jahr", OleDbType.Integer).Value = _Jahr
                .Parameters.Add("@PlGes", OleDbType.SmallInt).Value = _PlGes
                .Parameters.Add("@PlSpr", OleDbType.SmallInt).Value = _PlSpr
                .Parameters.Add("@PlBerg", OleDbType.SmallInt).Value = _PlBerg
                .Parameters.Add("@PlAggr", OleDbType.SmallInt).Value = _PlAggr
                .Parameters.Add("@EtpSiege", OleDbType.SmallInt).Value = _EtpSiege
                .Parameters.Add("@BestPl", OleDbType.SmallInt).Value = _BestPlatz
                .Parameters.Add("@TgGelb", OleDbType.SmallInt).Value = _TgGelb
                .Parameters.Add("@TgGrün", OleDbType.SmallInt).Value = _TgGrün
                .Parameters.Add("@TgRot", OleDbType.SmallInt).Value = _TgRot
                .ExecuteNonQuery()
                rstFound = True
            End With
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    Function updFhrAll(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        ' All values go into the SQL text, numbers in quotes, so a PlatzGesamt of 12 gives
        ' PlatzGesamt = '12'. Only the result columns change, and the row is picked by the
        ' _FahrerId and _Jahr the object holds.
        sql = "UPDATE FahrerHistorie SET PlatzGesamt = '" & _PlGes & _
        "', PlatzSprint = '" & _PlSpr & _
        "', PlatzBerg = '" & _PlBerg & _
        "', PlatzAggr = '" & _PlAggr & _
        "', EtpSiege = '" & _EtpSiege & _
        "', BestPlatz = '" & _BestPlatz & _
        "', TageGelb = '" & _TgGelb & _
        "', TageGrün = '" & _TgGrün & _
        "', TageRot = '" & _TgRot & _
        "' WHERE FahrerId = " & _FahrerId & " AND Tourjahr = " & _Jahr
        Try
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Removes only the row for the rider and year currently in the fields, not the rider's whole
    ''' history. On failure the caller's transaction is rolled back here before False is returned.
    ''' </summary>
    Function delFahrer(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        conn = conDB
        sql = "DELETE FROM FahrerHistorie WHERE FahrerID = " & _FahrerId & " AND Tourjahr = " & _Jahr
        Try
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

End Class
