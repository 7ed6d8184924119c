' Holds one row of the StrPunkt table and reads, inserts and deletes such rows over a connection
' and transaction passed in by the caller. The select methods open a data reader kept in rst, and
' the ReadNext methods advance it and copy the current row into the private fields that back the
' properties. A select must therefore run before any ReadNext call, and the reader stays open
' until Abschließen closes it. Errors are shown in a message box and reported as a False return
' instead of being thrown.
Imports OleDb

Public Class StrPunkt

    Dim conn As OleDbConnection
    Dim trans As OleDbTransaction
    Dim sql As String
    Dim cmd As OleDbCommand
    ''' <summary>
    ''' Public and shared by every select and read method, so it always refers to the reader of the
    ''' most recent select.
    ''' </summary>
    Public rst As OleDbDataReader
    ''' <summary>
    ''' Result of the last operation; each method returns it.
    ''' </summary>
    Dim rstFound As Boolean

    Private _StrPunktId As Long

    Private _AbstandLgGr0 As Long
    Private _AbstandBrGr50 As Long
    Private _Höhe As Integer


    Public ReadOnly Property StrPunktId() As Long
        Get
            StrPunktId = _StrPunktId
        End Get
    End Property

    Public Property AbstandLgGr0() As Long
        Get
            AbstandLgGr0 = _AbstandLgGr0
        End Get
        Set(ByVal Value As Long)
            _AbstandLgGr0 = Value
        End Set
    End Property

    Public Property AbstandBrGr50() As Long
        Get
            AbstandBrGr50 = _AbstandBrGr50
        End Get
        Set(ByVal Value As Long)
            _AbstandBrGr50 = Value
        End Set
    End Property

    Public Property Höhe() As Integer
        Get
            Höhe = _Höhe
        End Get
        Set(ByVal Value As Integer)
            _Höhe = Value
        End Set
    End Property

    ''' <summary>
    ''' Closes the reader only if a select has created one; with mitFinalize True it also calls
    ''' Finalize on this object.
    ''' </summary>
    Public Sub Abschließen(ByVal mitFinalize As Boolean)

        If Not rst Is Nothing Then
            rst.Close()
        End If
        If mitFinalize Then
            Finalize()
        End If

    End Sub

    ''' <summary>
    ''' Reads only the first matching row. When no row matches, all fields are reset to 0, so
    ''' StrPunktId 0 means not found. The reader is left open for Abschließen.
    ''' </summary>
    Public Function SelAllById(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal strPuId As Long) As Boolean
        conn = conDB
        Try
            sql = "SELECT * FROM StrPunkt WHERE StrPunktId = ?"
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@StrPuId", OleDbType.Integer).Value = strPuId
            rst = cmd.ExecuteReader()
            rstFound = rst.Read
            If rstFound = True Then
                ' The id is taken from the argument, not from the row.
                _StrPunktId = strPuId
                ' The distances are read as Int32 and Höhe as Int16. A column of another type
                ' throws, and the Catch then returns False with some fields possibly already
                ' overwritten.
                _AbstandLgGr0 = rst.GetInt32(rst.GetOrdinal("AbstandLgGrad0"))
                _AbstandBrGr50 = rst.GetInt32(rst.GetOrdinal("AbstandBrGrad50"))
                _Höhe = rst.GetInt16(rst.GetOrdinal("Höhe"))
            Else
                _StrPunktId = 0
                _AbstandLgGr0 = 0
                _AbstandBrGr50 = 0
                _Höhe = 0
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Only checks whether rows exist and does not read one, so the caller must follow with
    ''' ReadNextAll. For example, länge 1200 and breite 300 match only rows whose two columns equal
    ''' exactly these values.
    ''' </summary>
    Public Function SelAllByKoord(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, _
                                ByVal länge As Long, ByVal breite As Long) As Boolean

        Try
            sql = "SELECT * FROM StrPunkt WHERE AbstandLgGrad0 = ? AND AbstandBrGrad50 = ?"
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@LgGr", OleDbType.Integer).Value = länge
            cmd.Parameters.Add("@BrGr", OleDbType.Integer).Value = breite
            rst = cmd.ExecuteReader
            rstFound = rst.HasRows
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' The result has only the StrPunktId column, so pair it with ReadNextSP; ReadNextAll would
    ''' fail looking up the missing distance columns.
    ''' </summary>
    Public Function SelPUid(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean

        Try
            sql = "SELECT StrPunktId FROM StrPunkt WHERE StrPunktId > 0"
            cmd = New OleDbCommand(sql, conn, trans)
            rst = cmd.ExecuteReader
            rstFound = rst.HasRows
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Expects all four columns in the current reader. At the end of the rows it zeroes every
    ''' field, so StrPunktId 0 also marks the end.
    ''' </summary>
    Public Function ReadNextAll() As Boolean

        Try
            rstFound = rst.Read
            If rstFound = True Then
                _StrPunktId = rst.GetInt32(rst.GetOrdinal("StrPunktId"))
                _AbstandLgGr0 = rst.GetInt32(rst.GetOrdinal("AbstandLgGrad0"))
                _AbstandBrGr50 = rst.GetInt32(rst.GetOrdinal("AbstandBrGrad50"))
                _Höhe = rst.GetInt16(rst.GetOrdinal("Höhe"))
            Else
                _StrPunktId = 0
                _AbstandLgGr0 = 0
                _AbstandBrGr50 = 0
                _Höhe = 0
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try

        Return rstFound
    End Function

    ''' <summary>
    ''' Updates only the id; the other fields keep whatever values they held before.
    ''' </summary>
    Public Function ReadNextSP() As Boolean

        Try
            rstFound = rst.Read
            If rstFound = True Then
                _StrPunktId = rst.GetInt32(rst.GetOrdinal("StrPunktId"))
            Else
                _StrPunktId = 0
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try

        Return rstFound
    End Function

    ''' <summary>
    ''' Writes the current property values and lets the database assign the id. It then finds that
    ''' id by selecting on the same coordinates. If several rows share them, the first row returned
    ''' supplies the id. If the lookup throws, False is returned although the insert already ran.
    ''' </summary>
    Public Function insStrPu(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean

        Try
            sql = "INSERT INTO StrPunkt (AbstandLgGrad0, AbstandBrGrad50, Höhe) VALUES (?, ?, ?)"
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@LgGr", OleDbType.Integer).Value = _AbstandLgGr0
            cmd.Parameters.Add("@BrGr", OleDbType.Integer).Value = _AbstandBrGr50
            cmd.Parameters.Add("@Höhe", OleDbType.SmallInt).Value = _Höhe

            cmd.ExecuteNonQuery()
            rstFound = True
            ' Die Stützpunkt-Nummer der Datenbank ermitteln lassen und 
            '   in dem bereits erzeugten Stützpunkt-Objekt hinzufügen
            SelAllByKoord(conDB, trans, _AbstandLgGr0, _AbstandBrGr50)
            ReadNextAll()
            _StrPunktId = rst.GetInt32(rst.GetOrdinal("StrPunktId"))
            ' Closes the lookup reader but keeps the object.
            Abschließen(False)
        Catch ex As Exception
            MsgBox(ex.ToString)
            rstFound = False
        End Try

        Return rstFound
    End Function

    ''' <summary>
    ''' Returns True whenever the statement runs, even if no row had that id, because the
    ''' affected-row count is not checked.
    ''' </summary>
    Public Function delByStrPuId(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal spId As Long) As Boolean

        sql = "DELETE FROM StrPunkt WHERE StrPunktId = ?"
        Try
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@SpId", OleDbType.Integer).Value = spId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound

    End Function

End Class
