' The till's part: opens the database file given on the command line as the till does, lets
' ComprobacionesCaja check its tables, and runs until the last window closes.
Imports System.Data.OleDb
Imports Utilidades

Module TillCall
    Sub Main(ByVal args() As String)
        Dim conn As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & args(0))
        conn.Open()
        Dim tamaño As New Redimensionar(conn, "", "")
        Dim comprobaciones As New ComprobacionesCaja.ComprobacionesCaja(conn, "", "", tamaño, "%E_N")
        comprobaciones.Comprobar()
        Do While Application.OpenForms.Count > 0
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub
End Module
