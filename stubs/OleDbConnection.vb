' Stand-in for System.Data.OleDb.OleDbConnection: Mono has no OleDb and the Access engine can't be
' had here, so the "Data Source=" file is opened as an SQLite database through Mono.Data.Sqlite.
' Only the members that the program calls.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection

        Private _sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String

        Public ReadOnly Property DataSource As String
            Get
                Return Valor("data source")
            End Get
        End Property

        Public ReadOnly Property Database As String
            Get
                Dim catalogo As String = Valor("initial catalog")
                Return If(catalogo <> "", catalogo, Valor("database"))
            End Get
        End Property

        Public Sub Open()
            If _sqlite Is Nothing Then
                _sqlite = New SqliteConnection("Data Source=" & DataSource.Replace("\", "/"))
            End If
            If _sqlite.State <> ConnectionState.Open Then _sqlite.Open()
        End Sub

        Public Sub Close()
            If _sqlite IsNot Nothing Then _sqlite.Close()
        End Sub

        ''' <summary>
        ''' The open SQLite connection over the file, for the Utilidades stand-ins.
        ''' </summary>
        Friend Function Sqlite() As SqliteConnection
            Open()
            Return _sqlite
        End Function

        Private Function Valor(ByVal clave As String) As String
            For Each parte As String In Split(ConnectionString, ";")
                Dim par() As String = Split(parte, "=", 2)
                If par.Length = 2 AndAlso LCase(Trim(par(0))) = clave Then Return Trim(par(1))
            Next
            Return ""
        End Function

    End Class

End Namespace
