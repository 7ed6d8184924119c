' Holds one rider row of the Fahrer table in private fields and moves it between those fields and
' an OleDb database. Reads go through one shared data reader: SelAllById or SelAllByNameSortName
' opens it, readNextAll copies the current row into the fields and advances, and Abschließen
' closes it. insAll and updFhrAll write the fields back, and delFahrer removes a row by key. These
' methods show any exception in a message box and report success through the shared rstFound flag.
' The caller supplies the connection and, where one is asked for, the transaction.
Imports System.Data
Imports OleDb
Imports System.Windows.Forms

Public Class Fahrer

    
    Dim conn As OleDbConnection
    Dim dbAllgemein As New Allgemein
    Dim sql As String
    Dim cmd As OleDbCommand
    ''' <summary>
    ''' Reader shared by the select methods and readNextAll. Each select overwrites it, so only the
    ''' most recent query can be stepped through.
    ''' </summary>
    Dim rst As OleDbDataReader
    ''' <summary>
    ''' Result of the last database call, returned by the query and write functions. It is False
    ''' after a caught exception.
    ''' </summary>
    Dim rstFound As Boolean

    Dim _FhrId As Long
    Dim _Name, _VName, _Nat As String
    ''' <summary>
    ''' Birth date kept as separate day, month and year numbers, matching three columns. clearAll
    ''' and a read with no row put 0 in each.
    ''' </summary>
    Dim _GebDatTT, _GebDatMM, _GebDatJJ As Integer
    Dim _Debut, _Groesse, _Gewicht As Integer
    Dim _Clas, _Klet, _Spr, _SprH As Boolean
    Dim _Ausr, _Verf, _Tmp As Boolean
    Dim _ZFa, _Sperre As Boolean

    Property FahrerId() As Long
        Get
            Return _FhrId
        End Get
        Set(ByVal Value As Long)
            _FhrId = Value
        End Set
    End Property
    Property FhrName() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Property Vorname() As String
        Get
            Return _VName
        End Get
        Set(ByVal Value As String)
            _VName = Value
        End Set
    End Property
    Property Nation() As String
        Get
            Return _Nat
        End Get
        Set(ByVal Value As String)
            _Nat = Value
        End Set
    End Property
    Property GebDatumTT() As Integer
        Get
            Return _GebDatTT
        End Get
        Set(ByVal Value As Integer)
            _GebDatTT = Value
        End Set
    End Property
    Property GebDatumMM() As Integer
        Get
            Return _GebDatMM
        End Get
        Set(ByVal Value As Integer)
            _GebDatMM = Value
        End Set
    End Property
    Property GebDatumJJ() As Integer
        Get
            Return _GebDatJJ
        End Get
        Set(ByVal Value As Integer)
            _GebDatJJ = Value
        End Set
    End Property
    Property Debut() As Integer
        Get
            Return _Debut
        End Get
        Set(ByVal Value As Integer)
            _Debut = Value
        End Set
    End Property
    Property Groesse() As Integer
        Get
            Return _Groesse
        End Get
        Set(ByVal Value As Integer)
            _Groesse = Value
        End Set
    End Property
    Property Gewicht() As Integer
        Get
            Return _Gewicht
        End Get
        Set(ByVal Value As Integer)
            _Gewicht = Value
        End Set
    End Property
    Property Classement() As Boolean
        Get
            Return _Clas
        End Get
        Set(ByVal Value As Boolean)
            _Clas = Value
        End Set
    End Property
    Property Kletterer() As Boolean
        Get
            Return _Klet
        End Get
        Set(ByVal Value As Boolean)
            _Klet = Value
        End Set
    End Property
    Property Sprinter() As Boolean
        Get
            Return _Spr
        End Get
        Set(ByVal Value As Boolean)
            _Spr = Value
        End Set
    End Property
    Property SprHelfer() As Boolean
        Get
            Return _SprH
        End Get
        Set(ByVal Value As Boolean)
            _SprH = Value
        End Set
    End Property
    Property Ausreisser() As Boolean
        Get
            Return _Ausr
        End Get
        Set(ByVal Value As Boolean)
            _Ausr = Value
        End Set
    End Property
    Property Verfolger() As Boolean
        Get
            Return _Verf
        End Get
        Set(ByVal Value As Boolean)
            _Verf = Value
        End Set
    End Property
    Property Tempo() As Boolean
        Get
            Return _Tmp
        End Get
        Set(ByVal Value As Boolean)
            _Tmp = Value
        End Set
    End Property
    Property Zeitfahrer() As Boolean
        Get
            Return _ZFa
        End Get
        Set(ByVal Value As Boolean)
            _ZFa = Value
        End Set
    End Property
    Property Sperre() As Boolean
        Get
            Return _Sperre
        End Get
        Set(ByVal Value As Boolean)
            _Sperre = Value
        End Set
    End Property

    Property MaxLeistungFlach() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Property MaxLeistungBerg() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Property MaxLeistungSprint() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Property AvgLeistungFlach() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Property AvgLeistungBerg() As Long
        Get

        End Get
        Set(ByVal Value As Long)

        End Set
    End Property

    ''' <summary>
    ''' Closes the reader if one is open. Both select methods leave their reader open, so this ends
    ''' a lookup or a finished name search. The fields keep their values.
    ''' </summary>
    Sub Abschließen(Optional ByVal mitFinalize As Boolean = False)
        If Not rst Is Nothing Then rst.Close()
        If mitFinalize Then
            Me.Finalize()
        End If
    End Sub

  

    ''' <summary>
    ''' Resets every field to an empty record. Strings become empty strings here, while readNextAll
    ''' with no row sets them to Nothing.
    ''' </summary>
    Sub clearAll()
        _FhrId = 0
        _Name = ""
        _VName = ""
        _Nat = ""
        _GebDatTT = 0
        _GebDatMM = 0
        _GebDatJJ = 0
        _Debut = 0
        _Groesse = 0
        _Gewicht = 0
        _Clas = False
        _Klet = False
        _Spr = False
        _SprH = False
        _Ausr = False
        _Verf = False
        _Tmp = False
        _ZFa = False
        _Sperre = False
    End Sub

    ''' <summary>
    ''' Looks up one rider by key inside the caller's transaction and loads the first matching row
    ''' into the fields through readNextAll. Returns True only if a row was found; with no match the
    ''' fields end up blanked. The reader stays open until Abschließen.
    ''' </summary>
    Function SelAllById(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal fhrId As Integer) As Boolean
        Try
            sql = "SELECT * FROM Fahrer WHERE FahrerId = " & fhrId
            cmd = New OleDbCommand(sql, conn, trans)
            rst = cmd.ExecuteReader()
            rstFound = readNextAll()
        Catch ex As Exception
            ' After an error, the method returns False.
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Opens a reader over all riders whose name starts with the given text, sorted by name,
    ''' without loading any row. The caller then calls readNextAll once per row until it returns
    ''' False. For example "Ma" becomes the pattern "Ma%", and an empty string gives "%", which
    ''' matches every non-null name.
    ''' </summary>
    Sub SelAllByNameSortName(ByVal conn As OleDbConnection, ByVal fhrName As String)
        Try
            sql = "SELECT * FROM Fahrer WHERE Name LIKE ? ORDER BY Name"
            cmd = New OleDbCommand(sql, conn)
            cmd.Parameters.Add("@Name", OleDbType.VarWChar).Value = fhrName & "%"
            rst = cmd.ExecuteReader()
        Catch ex As Exception
            ' On failure the reader is closed and cleared. A following readNextAll then fails
            ' inside its own handler and returns False rather than reading an earlier result.
            Abschließen(False)
            rst = Nothing
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Advances the shared reader one row and copies each column into its field, returning True
    ''' while rows remain. Columns are read by name with fixed types: byte for day, month, height
    ''' and weight, and 16-bit for the years. A column of another type, or a NULL anywhere but
    ''' JJJJDebut, raises an exception, which is shown and makes the method return False.
    ''' </summary>
    Public Function readNextAll() As Boolean
        Try
            rstFound = rst.Read
            If rstFound Then
                _FhrId = rst.GetInt32(rst.GetOrdinal("FahrerId"))
                _Name = rst.GetString(rst.GetOrdinal("Name"))
                _VName = rst.GetString(rst.GetOrdinal("Vorname"))
                _Nat = rst.GetString(rst.GetOrdinal("Herkunft"))
                _GebDatTT = rst.GetByte(rst.GetOrdinal("GebDatTT"))
                _GebDatMM = rst.GetByte(rst.GetOrdinal("GebDatMM"))
                _GebDatJJ = rst.GetInt16(rst.GetOrdinal("GebDatJJJJ"))
                ' JJJJDebut may be NULL; it is then stored as 0.
                If Not rst.IsDBNull(rst.GetOrdinal("JJJJDebut")) Then
                    _Debut = rst.GetInt16(rst.GetOrdinal("JJJJDebut"))
                Else
                    _Debut = 0
                End If
                _Groesse = rst.GetByte(rst.GetOrdinal("Größe"))
                _Gewicht = rst.GetByte(rst.GetOrdinal("Gewicht"))
                _Klet = rst.GetBoolean(rst.GetOrdinal("Kletterer"))
                _Spr = rst.GetBoolean(rst.GetOrdinal("Sprinter"))
                _SprH = rst.GetBoolean(rst.GetOrdinal("SprHelfer"))
                _Ausr = rst.GetBoolean(rst.GetOrdinal("Ausreißer"))
                _Verf = rst.GetBoolean(rst.GetOrdinal("Verfolger"))
                _Tmp = rst.GetBoolean(rst.GetOrdinal("Tempo"))
                _ZFa = rst.GetBoolean(rst.GetOrdinal("Zeitfahrer"))
                _Sperre = rst.GetBoolean(rst.GetOrdinal("Sperre"))
                _Clas = rst.GetBoolean(rst.GetOrdinal("Classement"))
            Else
                ' No further row: the fields are blanked, so once a loop ends the object no longer
                ' holds the last rider. Strings become Nothing, which insAll and updFhrAll send as
                ' empty strings.
                _FhrId = 0
                _Name = Nothing
                _VName = Nothing
                _Nat = Nothing
                _GebDatTT = 0
                _GebDatMM = 0
                _GebDatJJ = 0
                _Debut = 0
                _Groesse = 0
                _Gewicht = 0
                _Klet = False
                _Spr = False
                _SprH = False
                _Ausr = False
                _Verf = False
                _Tmp = False
                _ZFa = False
                _Sperre = False
                _Clas = False
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Adds the fields as a new row within the caller's transaction. The column list leaves out
    ''' FahrerId and Sperre, so those two fields are not written.
    ''' </summary>
    Function insAll(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "INSERT INTO Fahrer (Name, Vorname, Herkunft, GebDatTT, " & _
            "GebDatMM, GebDatJJJJ, JJJJDebut, Größe, Gewicht, Kletterer, Zeitfahrer, " & _
            "Sprinter, SprHelfer, Ausreißer, Verfolger, Tempo, Classement) VALUES " & _
            "(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
            cmd = New OleDbCommand(sql, conDB, trans)
            With cmd
                ' OleDb binds ? markers by position, not by name. The Add calls must follow the
                ' column order of the INSERT text (Kletterer, then Zeitfahrer, then Sprinter), and
                ' the @ names are only labels.
                .Parameters.Clear()
                ' A Nothing string, as left by readNextAll after the last row, is sent as an empty
                ' string.
                .Parameters.Add("@Name", OleDbType.Char).Value = If(_Name, String.Empty)
                .Parameters.Add("@Vname", OleDbType.Char).Value = If(_VName, String.Empty)
                .Parameters.Add("@Nation", OleDbType.Char).Value = If(_Nat, String.Empty)
                .Parameters.Add("@GebDatTT", OleDbType.SmallInt).Value = _GebDatTT
                .Parameters.Add("@GebDatMM", OleDbType.SmallInt).Value = _GebDatMM
                .Parameters.Add("@GebDatJJ", OleDbType.Integer).Value = _GebDatJJ
                .Parameters.Add("@Debut", OleDbType.Integer).Value = _Debut
                .Parameters.Add("@Größe", OleDbType.SmallInt).Value = _Groesse
                .Parameters.Add("@Gewicht", OleDbType.SmallInt).Value = _Gewicht
                .Parameters.Add("@Berg", OleDbType.Boolean).Value = _Klet
                .Parameters.Add("@Zeitf", OleDbType.Boolean).Value = _ZFa
                .Parameters.Add("@Sprint", OleDbType.Boolean).Value = _Spr
                .Parameters.Add("@SprH", OleDbType.Boolean).Value = _SprH
                .Parameters.Add("@Ausr", OleDbType.Boolean).Value = _Ausr
                .Parameters.Add("@Verf", OleDbType.Boolean).Value = _Verf
                .Parameters.Add("@Tempo", OleDbType.Boolean).Value = _Tmp
                .Parameters.Add("@Classement", OleDbType.Boolean).Value = _Clas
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
        ' Only the three text columns are bound as parameters, in the order of the three ?
        ' markers; every other value is written into the SQL text. Numbers are put in quotes, so a
        ' day of 7 gives GebDatTT = '7', and Boolean fields become True or False through string
        ' concatenation. The row is chosen by _FhrId, which must hold the rider's key, as it does
        ' after SelAllById or readNextAll. Sperre is not in the SET list.
        sql = "UPDATE Fahrer SET Name = ?" & _
        ", Vorname = ?" & _
        ", Herkunft = ?" & _
        ", GebDatTT = '" & _GebDatTT & _
        "', GebDatMM = '" & _GebDatMM & _
        "', GebDatJJJJ = '" & _GebDatJJ & _
        "', JJJJDebut = '" & _Debut & _
        "', Größe = '" & _Groesse & _
        "', Gewicht = '" & _Gewicht & _
        "', Kletterer = " & _Klet & _
        ", Zeitfahrer = " & _ZFa & _
        ", Sprinter = " & _Spr & _
        ", SprHelfer = " & _SprH & _
        ", Ausreißer = " & _Ausr & _
        ", Verfolger = " & _Verf & _
        ", Tempo = " & _Tmp & _
        ", Classement = " & _Clas & _
        " WHERE FahrerId = " & _FhrId
        Try
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add("@Name", OleDbType.VarWChar).Value = If(_Name, "")
            cmd.Parameters.Add("@Vname", OleDbType.VarWChar).Value = If(_VName, "")
            cmd.Parameters.Add("@Nation", OleDbType.VarWChar).Value = If(_Nat, "")
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Deletes the rider with the given key, whatever the fields hold. If the command fails, the
    ''' caller's transaction is rolled back here before False is returned, so the caller gets back a
    ''' transaction that has already ended.
    ''' </summary>
    Function delFahrer(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal fhrId As Long) As Boolean
        sql = "DELETE FROM fahrer WHERE FahrerID = " & fhrId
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
