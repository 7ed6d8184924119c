' Moves stage rows of the Etappe table between an OLE DB database and the private fields of one
' object, which the properties expose. The select methods build a query and open a reader that is
' kept in the shared rst field. SelAllSimById and SelAllEtpById read the first row at once.
' SelAllSortNordSüd and SelIdBySOZO leave the reader before its first row, so that ReadNextEtpAll
' or ReadNextEtpSOZO can step through the rows and copy each one into the fields. InsEtappe writes
' the fields back as a new row, and the upd and del methods change rows by id. Errors show the
' exception text in a message box and make the method return False.
Option Strict Off
Option Explicit On 

Imports System.Data
Imports OleDb

Public Class Etappe

    Dim trans As OleDbTransaction
    ''' <summary>
    ''' sql, cmd and rst are shared by every method, and each new query overwrites them. Abschließen
    ''' is the only place that closes rst.
    ''' </summary>
    Dim sql As String
    Dim cmd As OleDbCommand
    Dim rst As OleDbDataReader
    ''' <summary>
    ''' Every method returns this flag. For reads it means a row was found; for writes it means the
    ''' command ran without an exception.
    ''' </summary>
    Dim rstFound As Boolean
    ''' <summary>
    ''' Only the read methods set this field, and the EtappeId property is read-only, so InsEtappe
    ''' never supplies an id.
    ''' </summary>
    Dim _EtpId As Long
    Dim _SOId As Long
    Dim _ZOId As Long
    Dim _Typ As String
    Dim _Coeff As String
    Dim _PlanLg As Integer
    Dim _IstLg As Integer
    Dim _KalkLg As Integer
    Dim _NeutrLg As Integer
    Dim _HDiff As Integer
    ''' <summary>
    ''' Set only by the reads and by updStatus. InsEtappe does not insert a status.
    ''' </summary>
    Dim _Status As String
    Dim _Beschr As String
    Dim _KarteLg0 As Long
    Dim _KarteBr50 As Long
    Dim _Abstand As Long
    ''' <summary>
    ''' Filled from the time-of-day part of a date/time column, so a loaded value is always below 24
    ''' hours.
    ''' </summary>
    Dim _Fahrzeit As TimeSpan = New TimeSpan
    Dim _Rundkurs As Boolean

    ReadOnly Property EtappeId() As Long
        Get
            EtappeId = _EtpId
        End Get
    End Property

    Property StartOrtId() As Long
        Get
            StartOrtId = _SOId
        End Get
        Set(value As Long)
            _SOId = value
        End Set
    End Property

    Property ZielOrtId() As Long
        Get
            ZielOrtId = _ZOId
        End Get
        Set(value As Long)
            _ZOId = value
        End Set
    End Property

    Property Typ() As String
        Get
            Typ = _Typ
        End Get
        Set(value As String)
            _Typ = value
        End Set
    End Property

    Property Coeff() As String
        Get
            Coeff = _Coeff
        End Get
        Set(value As String)
            _Coeff = value
        End Set
    End Property

    Property PlanLg() As Integer
        Get
            PlanLg = _PlanLg
        End Get
        Set(value As Integer)
            _PlanLg = value
        End Set
    End Property

    Property KalkLg() As Integer
        Get
            KalkLg = _KalkLg
        End Get
        Set(value As Integer)
            _KalkLg = value
        End Set
    End Property

    Property IstLg() As Integer
        Get
            IstLg = _IstLg
        End Get
        Set(value As Integer)
            _IstLg = value
        End Set
    End Property

    Property HoehenDiff() As Integer
        Get
            HoehenDiff = _HDiff
        End Get
        Set(value As Integer)
            _HDiff = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only; to change the stored status, use updStatus, which also updates this field.
    ''' </summary>
    ReadOnly Property Status() As String
        Get
            Status = _Status
        End Get
    End Property

    Property Beschreibung() As String
        Get
            Beschreibung = _Beschr
        End Get
        Set(value As String)
            _Beschr = value
        End Set
    End Property

    Property KarteAbstandLgGr0() As Long
        Get
            KarteAbstandLgGr0 = _KarteLg0
        End Get
        Set(value As Long)
            _KarteLg0 = value
        End Set
    End Property

    Property KarteAbstandBrGr50() As Long
        Get
            KarteAbstandBrGr50 = _KarteBr50
        End Get
        Set(value As Long)
            _KarteBr50 = value
        End Set
    End Property

    Property Abstand() As Long
        Get
            Abstand = _Abstand
        End Get
        Set(value As Long)
            _Abstand = value
        End Set
    End Property

    Property Fahrzeit() As TimeSpan
        Get
            Fahrzeit = _Fahrzeit
        End Get
        Set(value As TimeSpan)
            _Fahrzeit = value
        End Set
    End Property

    Property Rundkurs() As Boolean
        Get
            Rundkurs = _Rundkurs
        End Get
        Set(value As Boolean)
            _Rundkurs = value
        End Set
    End Property

    ''' <summary>
    ''' Closes the shared reader if one was ever opened. When mitFinalize is True, it also calls
    ''' Finalize on this instance, as updStatus does after reading the current status.
    ''' </summary>
    Public Sub Abschließen(Optional ByVal mitFinalize As Boolean = False)
        If Not rst Is Nothing Then
            rst.Close()
        End If
        If mitFinalize Then
            Finalize()
        End If
    End Sub

    ''' <summary>
    ''' Sets _EtpId before querying, so the id is kept even when no row matches. The reader stays
    ''' open after the first row until Abschließen is called.
    ''' </summary>
    Public Function SelAllSimById(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                                    ByVal etpId As Long) As Boolean
        _EtpId = etpId
        Try
            sql = "SELECT Typ, Coeff, Beschreibung, StartOrtId, ZielOrtId, HöheDiff, IstLg, Fahrzeit" _
                    & " FROM Etappe WHERE EtappeId = " & etpId
            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
            rstFound = rst.Read()
            If rstFound Then
                _Typ = rst.GetString(rst.GetOrdinal("Typ"))
                ' Stages of type "ruh" or "tra" load only Typ. Every other field keeps the value
                ' from whatever was loaded before into this object.
                If _Typ <> "ruh" And _Typ <> "tra" Then
                    Try
                        ' A failed read of Coeff, for example a null column that GetString cannot
                        ' convert, is ignored, and the previous Coeff stays.
                        _Coeff = rst.GetString(rst.GetOrdinal("Coeff"))
                    Catch ex As Exception
                        ' do nothing
                    End Try
                    _Beschr = rst.GetString(rst.GetOrdinal("Beschreibung"))
                    _SOId = rst.GetInt32(rst.GetOrdinal("StartOrtId"))
                    _ZOId = rst.GetInt32(rst.GetOrdinal("ZielOrtId"))
                    _HDiff = rst.GetInt16(rst.GetOrdinal("HöheDiff"))
                    _IstLg = rst.GetInt32(rst.GetOrdinal("IstLg"))
                    _Fahrzeit = rst.GetDateTime(rst.GetOrdinal("Fahrzeit")).TimeOfDay
                End If
            Else
                ' Assigning Nothing to value-type fields gives their defaults: ids, lengths and
                ' HDiff become 0, and Fahrzeit becomes TimeSpan.Zero.
                _Typ = Nothing
                _Coeff = Nothing
                _Beschr = Nothing
                _SOId = Nothing
                _ZOId = Nothing
                _IstLg = Nothing
                _Fahrzeit = Nothing
                _HDiff = Nothing
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        SelAllSimById = rstFound
    End Function

    ''' <summary>
    ''' Unlike SelAllSimById, this method sets _EtpId only when the row exists. It reads the map,
    ''' status, length and time columns for every type.
    ''' </summary>
    Public Function SelAllEtpById(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                                    ByVal etpId As Long) As Boolean
        Try
            sql = "SELECT * FROM Etappe WHERE EtappeId = " & etpId
            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
            rstFound = rst.Read()
            If rstFound Then
                _EtpId = etpId
                _Typ = rst.GetString(rst.GetOrdinal("Typ"))
                _Beschr = rst.GetString(rst.GetOrdinal("Beschreibung"))
                _SOId = rst.GetInt32(rst.GetOrdinal("StartOrtId"))
                _ZOId = rst.GetInt32(rst.GetOrdinal("ZielOrtId"))
                ' The map coordinates, the status, the length and the riding time are read for every
                ' type, but the remaining columns are read only for riding stages.
                _KarteLg0 = rst.GetInt32(rst.GetOrdinal("KarteLg0"))
                _KarteBr50 = rst.GetInt32(rst.GetOrdinal("KarteBr50"))
                _Status = rst.GetString(rst.GetOrdinal("Status"))
                _IstLg = rst.GetInt32(rst.GetOrdinal("IstLg"))
                _Fahrzeit = rst.GetDateTime(rst.GetOrdinal("Fahrzeit")).TimeOfDay
                ' For "ruh" and "tra" stages, Coeff, HDiff, PlanLg, KalkLg, Abstand and Rundkurs
                ' keep their earlier values.
                If _Typ <> "ruh" And _Typ <> "tra" Then
                    Try
                        _Coeff = rst.GetString(rst.GetOrdinal("Coeff"))
                    Catch ex As Exception
                        ' do nothing 
                    End Try
                    _HDiff = rst.GetInt16(rst.GetOrdinal("HöheDiff"))
                    _PlanLg = rst.GetInt32(rst.GetOrdinal("PlanLg"))
                    _KalkLg = rst.GetInt32(rst.GetOrdinal("KalkLg"))
                    _Abstand = rst.GetInt32(rst.GetOrdinal("Abstand"))
                    _Rundkurs = rst.GetBoolean(rst.GetOrdinal("Rundkurs"))
                End If
            Else
                ' The not-found branch leaves Typ, Beschreibung, both location ids and both map
                ' fields as they were.
                _Coeff = Nothing
                _IstLg = Nothing
                _Fahrzeit = Nothing
                _HDiff = Nothing
                _Status = Nothing
                _PlanLg = Nothing
                _KalkLg = Nothing
                _Abstand = Nothing
                _Rundkurs = Nothing
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        SelAllEtpById = rstFound
    End Function

    ''' <summary>
    ''' Runs without a transaction and returns True even for an empty table, because it reads no
    ''' row. The caller then loops over the rows with ReadNextEtpAll, highest KarteBr50 first.
    ''' </summary>
    Public Function SelAllSortNordSüd(ByVal conDB As OleDbConnection) As Boolean
        Try
            sql = "SELECT * FROM Etappe ORDER BY KarteBr50 DESC"
            cmd = New OleDbCommand(sql, conDB)
            rst = cmd.ExecuteReader()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        SelAllSortNordSüd = rstFound
    End Function

    ''' <summary>
    ''' Returns only four columns, so it pairs with ReadNextEtpSOZO. ReadNextEtpAll would fail when
    ''' GetOrdinal looks up a column this query does not select.
    ''' </summary>
    Public Function SelIdBySOZO(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                                    ByVal soId As Long, ByVal zoId As Long) As Boolean
        Try
            sql = "SELECT EtappeId, Beschreibung, IstLg, Status FROM Etappe WHERE StartOrtId = " _
                    & soId & " AND ZielOrtId = " & zoId
            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        SelIdBySOZO = rstFound
    End Function

    ''' <summary>
    ''' Advances the reader opened by a "SELECT *" query and fills every field whatever the stage
    ''' type is. When the rows run out, every field is reset, so the object is blank after a
    ''' finished loop. If a column other than Coeff fails, filling stops part way and the method
    ''' returns False. The same happens when no reader was opened.
    ''' </summary>
    Public Function ReadNextEtpAll() As Boolean
        Try
            rstFound = rst.Read()
            If rstFound Then
                _EtpId = rst.GetInt32(rst.GetOrdinal("EtappeId"))
                _Typ = rst.GetString(rst.GetOrdinal("Typ"))
                    Try
                        _Coeff = rst.GetString(rst.GetOrdinal("Coeff"))
                    Catch ex As Exception
                        ' do nothing 
                    End Try
                    _Beschr = rst.GetString(rst.GetOrdinal("Beschreibung"))
                    _SOId = rst.GetInt32(rst.GetOrdinal("StartOrtId"))
                    _ZOId = rst.GetInt32(rst.GetOrdinal("ZielOrtId"))
                    _HDiff = rst.GetInt16(rst.GetOrdinal("HöheDiff"))
                    _IstLg = rst.GetInt32(rst.GetOrdinal("IstLg"))
                    _Fahrzeit = rst.GetDateTime(rst.GetOrdinal("Fahrzeit")).TimeOfDay
                    _KarteLg0 = rst.GetInt32(rst.GetOrdinal("KarteLg0"))
                    _KarteBr50 = rst.GetInt32(rst.GetOrdinal("KarteBr50"))
                    _Status = rst.GetString(rst.GetOrdinal("Status"))
                    _PlanLg = rst.GetInt32(rst.GetOrdinal("PlanLg"))
                    _KalkLg = rst.GetInt32(rst.GetOrdinal("KalkLg"))
                    _Abstand = rst.GetInt32(rst.GetOrdinal("Abstand"))
                    _Rundkurs = rst.GetBoolean(rst.GetOrdinal("Rundkurs"))
            Else
                _EtpId = Nothing
                _Typ = Nothing
                _Coeff = Nothing
                _Beschr = Nothing
                _SOId = Nothing
                _ZOId = Nothing
                _IstLg = Nothing
                _Fahrzeit = Nothing
                _HDiff = Nothing
                _KarteLg0 = Nothing
                _KarteBr50 = Nothing
                _Status = Nothing
                _PlanLg = Nothing
                _KalkLg = Nothing
                _Abstand = Nothing
                _Rundkurs = Nothing
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        ReadNextEtpAll = rstFound
    End Function

    ''' <summary>
    ''' The loop step for SelIdBySOZO: it copies only the id, description, length and status of each
    ''' matching stage. On the end of the rows, it clears only those four fields.
    ''' </summary>
    Public Function ReadNextEtpSOZO() As Boolean
        Try
            rstFound = rst.Read()
            If rstFound Then
                _EtpId = rst.GetInt32(rst.GetOrdinal("EtappeId"))
                _Beschr = rst.GetString(rst.GetOrdinal("Beschreibung"))
                _IstLg = rst.GetInt32(rst.GetOrdinal("IstLg"))
                _Status = rst.GetString(rst.GetOrdinal("Status"))
            Else
                _EtpId = Nothing
                _Beschr = Nothing
                _IstLg = Nothing
                _Status = Nothing
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        ReadNextEtpSOZO = rstFound
    End Function

    ''' <summary>
    ''' OLE DB binds "?" placeholders by position and not by parameter name. The Add calls below
    ''' must therefore stay in the same order as the column list.
    ''' </summary>
    Public Function InsEtappe(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) _
                                As Boolean
        Try
            sql = "INSERT INTO Etappe" _
                    & " (StartOrtId, ZielOrtId, Typ, Coeff, PlanLg, KalkLg, IstLg, HöheDiff, Beschreibung" _
                                            & ", KarteLg0, KarteBr50, Abstand, Fahrzeit, Rundkurs)" _
                    & " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@SOId", OleDbType.Integer).Value = _SOId
            cmd.Parameters.Add("@ZOId", OleDbType.Integer).Value = _ZOId
            cmd.Parameters.Add("@Typ", OleDbType.Char).Value = _Typ
            cmd.Parameters.Add("@Coeff", OleDbType.Char).Value = _Coeff
            cmd.Parameters.Add("@PlanLg", OleDbType.Integer).Value = _PlanLg
            cmd.Parameters.Add("@KalkLg", OleDbType.Integer).Value = _KalkLg
            ' A new stage always starts with IstLg 0. The actual length and riding time come later
            ' through updIstLg.
            cmd.Parameters.Add("@IstLg", OleDbType.Integer).Value = 0
            cmd.Parameters.Add("@HDiff", OleDbType.Integer).Value = _HDiff
            ' A missing description is stored as an empty string. Coeff gets no such substitute.
            cmd.Parameters.Add("@Beschr", OleDbType.Char).Value = If(_Beschr, String.Empty)
            cmd.Parameters.Add("@KarteLg0", OleDbType.Integer).Value = _KarteLg0
            cmd.Parameters.Add("@KarteBr50", OleDbType.Integer).Value = _KarteBr50
            cmd.Parameters.Add("@Abstand", OleDbType.Integer).Value = _Abstand
            cmd.Parameters.Add("@Fahrzeit", OleDbType.DBTime).Value = _Fahrzeit
            cmd.Parameters.Add("@Rundkurs", OleDbType.Boolean).Value = _Rundkurs
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        InsEtappe = rstFound
    End Function

    Public Function updStatus(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, _
                                    ByVal etpId As Long, ByVal statKf As String) As Boolean
        ' This read is outside the Try, so an exception from it goes to the caller instead of
        ' showing a message box.
        sql = "SELECT Status FROM Etappe WHERE EtappeId = " & etpId
        cmd = New OleDbCommand(sql, conn, trans)
        rst = cmd.ExecuteReader()
        rstFound = rst.Read()
        If rstFound Then
            _Status = rst.GetString(rst.GetOrdinal("Status"))
        Else
            _Status = Nothing
        End If
        ' Closes the reader before the UPDATE runs on the same connection.
        Abschließen(True)
        ' VB compares a Nothing string as "". If the stored status is "vll" and statKf is "vll",
        ' no write happens and the method returns True from the read. If no row exists and statKf
        ' is not empty, the UPDATE runs, matches no row, and still returns True.
        If _Status <> statKf Then
            sql = "UPDATE Etappe SET Status = ? WHERE EtappeId = " & etpId
            Try
                cmd = New OleDbCommand(sql, conn, trans)
                cmd.Parameters.Add("@Status", OleDbType.Char).Value = If(statKf, String.Empty)
                cmd.ExecuteNonQuery()
                rstFound = True
                _Status = statKf
            Catch ex As Exception
                rstFound = False
                ' On failure, this rolls back the caller's whole transaction, including work done
                ' before this call, so the caller can no longer commit it.
                trans.Rollback()
                MsgBox(ex.ToString)
            End Try
        End If
        updStatus = rstFound
    End Function

    ''' <summary>
    ''' fahrZt is in minutes and is written as an "h:m" time string, together with Status 'vll' and
    ''' the new IstLg.
    ''' </summary>
    Public Function updIstLg(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, _
                                    ByVal etpId As Long, ByVal istLg As Integer, ByVal fahrZt As Integer) As Boolean
        Dim iH As Integer
        Dim iM As Integer
        ' "/" gives a Double and Int rounds it down. For fahrZt 135, iH = Int(2.25) = 2 and iM =
        ' 135 - 120 = 15, which writes '2:15'. For fahrZt 125, the minutes are not padded, which
        ' writes '2:5'.
        iH = Int(fahrZt / 60)
        iM = fahrZt - iH * 60
        sql = "UPDATE Etappe SET Status = 'vll', Fahrzeit = '" & iH & ":" & iM & "', IstLg = " & istLg _
                & " WHERE EtappeId = " & etpId
        Try
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            ' Like updStatus, this rolls back the caller's transaction on failure.
            trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        updIstLg = rstFound
    End Function

    Public Function delByEtpId(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                                    ByVal etpId As Long) As Boolean
        ' Ignores the number of affected rows, so deleting an id that does not exist still returns
        ' True. Unlike the upd methods, a failure here does not roll back the transaction.
        sql = "DELETE FROM Etappe WHERE EtappeId = " & etpId
        Try
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        delByEtpId = rstFound
    End Function

End Class
