' Working replacement for the suite's Utilidades library, written from its callers in this
' project: only the members that they call. The queries run on the SQLite file that the
' OleDbConnection stand-in opens.
Imports System.Configuration
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.Utilidades

    Public Module Variables
        ''' <summary>
        ''' Connection string of the company database, set by VariablesIniciales.
        ''' </summary>
        Public con As String
        Public Const BASE_PELUQUERIA As String = "TPVPELUQUERIA"
        Public Const BASE_PANADERIA As String = "TPVPANADERIA"
    End Module

    Public Class VariablesIniciales
        Public Sub New()
            con = ConfigurationManager.AppSettings("con")
        End Sub
    End Class

    Public Class ConexionBD
        Public _conexion As OleDbConnection

        Public Sub New(ByVal conexion As OleDbConnection)
            _conexion = conexion
        End Sub

        ''' <summary>
        ''' Runs the query and hands back its rows. The Access aggregate COUNTROWS(T WHERE cond)
        ''' becomes a COUNT subquery; a query on a table that isn't there gives no rows.
        ''' </summary>
        Public Function ConsultaBD_DataTableReader(ByVal consulta As String) As DataTableReader
            Dim sql As String = Regex.Replace(consulta, "COUNTROWS\((\w+) WHERE (.*)\)", "(SELECT COUNT(*) FROM $1 WHERE $2)")
            Dim tabla As New DataTable
            Try
                Using cmd As New SqliteCommand(sql, _conexion.Sqlite())
                    tabla.Load(cmd.ExecuteReader())
                End Using
            Catch ex As SqliteException When ex.Message.Contains("no such table")
            End Try
            Return tabla.CreateDataReader()
        End Function
    End Class

    Public Class Redimensionar
        Public Sub New(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String)
        End Sub

        ''' <summary>
        ''' The size to show forms at: this screen's working area.
        ''' </summary>
        Public Sub ObtenerDimensiones(ByRef ancho As Double, ByRef largo As Double)
            ancho = Screen.PrimaryScreen.WorkingArea.Width
            largo = Screen.PrimaryScreen.WorkingArea.Height
        End Sub

        ''' <summary>
        ''' Scales the form, and the position, size and (when fuente is True) font of every
        ''' control in it, by the ratio of the new size to the current one.
        ''' </summary>
        Public Sub CambiarTamaño(ByVal formulario As Form, ByVal anchoActual As Double, ByVal largoActual As Double, ByVal anchoNuevo As Double, ByVal largoNuevo As Double, ByVal fuente As Boolean)
            Dim rx As Double = anchoNuevo / anchoActual
            Dim ry As Double = largoNuevo / largoActual
            formulario.Size = New Size(CInt(anchoNuevo), CInt(largoNuevo))
            Escalar(formulario.Controls, rx, ry, fuente)
        End Sub

        Private Sub Escalar(ByVal controles As Control.ControlCollection, ByVal rx As Double, ByVal ry As Double, ByVal fuente As Boolean)
            For Each c As Control In controles
                c.SetBounds(CInt(c.Left * rx), CInt(c.Top * ry), CInt(c.Width * rx), CInt(c.Height * ry))
                If fuente Then c.Font = New Font(c.Font.FontFamily, CSng(c.Font.Size * Math.Min(rx, ry)), c.Font.Style)
                Escalar(c.Controls, rx, ry, fuente)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Plain stand-in for the suite's colour scheme: one fixed background and text colour.
    ''' </summary>
    Public Class Colorear
        Public Sub New(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal nombreFormulario As String)
        End Sub

        Public Sub ColorearFormulario(ByVal formulario As Form)
            formulario.BackColor = Color.FromArgb(41, 64, 80)
        End Sub

        Public Function Obtenercolorletra() As Color
            Return Color.WhiteSmoke
        End Function
    End Class

    Public Class Idiomas
        ''' <summary>
        ''' Reads the language from IDIOMAS and gives the form and each of its controls the text
        ''' that TRADUCCIONES holds for that language, form and control, where it holds one.
        ''' </summary>
        Public Sub TraducirFormulario(ByVal conexion As OleDbConnection, ByVal formulario As Form)
            Dim idioma As Object = New SqliteCommand("SELECT NOMBRE FROM IDIOMAS", conexion.Sqlite()).ExecuteScalar()
            Dim cmd As New SqliteCommand("SELECT TEXTO FROM TRADUCCIONES WHERE IDIOMA = @idioma AND FORMULARIO = @formulario AND CONTROL = @control", conexion.Sqlite())
            cmd.Parameters.AddWithValue("@idioma", idioma)
            cmd.Parameters.AddWithValue("@formulario", formulario.Name)
            cmd.Parameters.Add("@control", DbType.String)
            Traducir(cmd, formulario)
        End Sub

        Private Sub Traducir(ByVal cmd As SqliteCommand, ByVal control As Control)
            cmd.Parameters("@control").Value = control.Name
            Dim texto As Object = cmd.ExecuteScalar()
            If texto IsNot Nothing AndAlso Not IsDBNull(texto) Then control.Text = texto
            For Each hijo As Control In control.Controls
                Traducir(cmd, hijo)
            Next
        End Sub
    End Class

End Namespace
