Imports System.Configuration
Imports System.IO
''' <summary>
''' The one connection to the program's database, shared by every form and class. The database
''' file is named by the setting "Datenbank"; a file that does not exist yet is created from the
''' schema script FenvaLin.sql. A connection that a form closed is opened again here.
''' </summary>
Public Class Allgemein
    Public Shared conn As OleDb.OleDbConnection
    Public Shared Datenbank As String = ConfigurationManager.AppSettings("Datenbank")

    Public Sub New()
    End Sub

    Public Shared Function ConnectToAccess() As OleDb.OleDbConnection
        If conn Is Nothing Then
            Dim datei As String = Datenbank
            If String.IsNullOrEmpty(datei) Then datei = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FenvaLin.db")
            Dim neu As Boolean = Not File.Exists(datei)
            conn = New OleDb.OleDbConnection("Data Source=" & datei)
            conn.Open()
            If neu Then
                Using skript As New StreamReader(GetType(Allgemein).Assembly.GetManifestResourceStream("FenvaLin.sql"))
                    Dim cmd As New OleDb.OleDbCommand(skript.ReadToEnd(), conn)
                    cmd.ExecuteNonQuery()
                End Using
            End If
        End If
        conn.Open()
        Return conn
    End Function
End Class
