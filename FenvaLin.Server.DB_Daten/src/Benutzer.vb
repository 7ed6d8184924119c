Imports OleDb
''' <summary>
''' Data access for one row of the Benutzer table (the program's users).
''' </summary>
Public Class Benutzer
    Private sql As String
    Private cmd As OleDbCommand
    Public rst As OleDbDataReader
    Private _Name As String

    Public Sub New()
    End Sub

    Public Sub Abschließen(ByVal mitFinalize As Boolean)
        If Not rst Is Nothing Then rst.Close()
        If mitFinalize Then Finalize()
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    ''' <summary>
    ''' Returns True when the user exists, and loads its name and role.
    ''' </summary>
    Public Function SelNamRolById(ByVal conn As OleDbConnection, ByVal benId As Long) As Boolean
        sql = "SELECT Name, Rolle FROM Benutzer WHERE BenutzerId = ?"
        cmd = New OleDbCommand(sql, conn)
        cmd.Parameters.Add("@benId", OleDbType.Integer).Value = benId
        rst = cmd.ExecuteReader()
        SelNamRolById = rst.Read()
        If SelNamRolById Then
            _Name = rst.GetString(rst.GetOrdinal("Name"))
        End If
        rst.Close()
    End Function
End Class
