' At till start-up, decides whether any master tables need review and, if so, opens the review
' window for them. The constructor works out the product line from the connection. Comprobar then
' runs comprobacionTablasBDTPV, which probes each candidate table through TableExists and fills
' listaTablas. That list is handed to frmComprobacionesCaja, so Comprobar must run after
' construction.
Imports System.IO
Imports System.Data.OleDb
Imports Utilidades

Public Class ComprobacionesCaja

    ''' <summary>
    ''' Upper-cased product line; comprobacionTablasBDTPV chooses its set of tables by matching this
    ''' exact text.
    ''' </summary>
    Public tipo_programa As String

    Dim _conexion As OleDbConnection
    Private listaTablas As List(Of String)

    Dim _disco As String
    Dim _proc As String
    Private _tamaño As Utilidades.Redimensionar
    Private _idiomaTrad As String

    Public Sub New(ByVal conexion As OleDbConnection, ByVal _disco As String, ByVal _proc As String, ByVal _tamaño As Utilidades.Redimensionar, ByVal _idiomaTrad As String)

        Me._disco = _disco
        Me._proc = _proc
        Me._tamaño = _tamaño
        Me._idiomaTrad = _idiomaTrad

        _conexion = conexion
        ' Runs last because obtenerNombreBD reads _conexion, which must already be assigned.
        tipo_programa = obtenerNombreBD()


    End Sub

    Public Function Comprobar() As Boolean
        ' Builds defined with CAJA_BAZAR skip both the table check and the window. True only
        ' when the window is shown.
        Dim err_ejecuta As Boolean = False
#If Not CAJA_BAZAR Then


        If (comprobacionTablasBDTPV() = True) Then

            Dim form As frmComprobacionesCaja = frmComprobacionesCaja.Instance(_conexion, _disco, _proc, _tamaño, _idiomaTrad, listaTablas)

            form.Show()
            err_ejecuta = True
        End If
#End If
        Return err_ejecuta

    End Function

    Friend Function TableExists(ByVal bd As ConexionBD, ByVal nombreTabla As String) As Boolean
        Dim existeTabla As Boolean = False


        ' Counts rows whose CODIGO is 0 and NOMBRE is 'NO EXISTE'. The table name is joined into
        ' the query text, so only fixed names are passed here.
        Dim consulta As String = "SELECT COUNTROWS(" & nombreTabla & " WHERE CODIGO=0 AND NOMBRE='NO EXISTE')"
        Dim dt As DataTableReader = bd.ConsultaBD_DataTableReader(consulta)

        If dt.Read Then

            Dim existeNumero As String = dt.Item(0)
            ' A table is reported only when at least one such row exists; an empty reader leaves
            ' the result False.
            If existeNumero > 0 Then
                existeTabla = True
            End If

        End If

        Return existeTabla
    End Function

    Public Function obtenerNombreBD() As String
        Dim nombreBD As String = ""
        ' Takes the second underscore-separated part of the data source's file name, so
        ' "A_TPVCLINICA_2" gives "TPVCLINICA". A name without an underscore makes index 1 throw.
        nombreBD = Split(System.IO.Path.GetFileName(_conexion.DataSource), "_")(1)
        ' When the connection string names a catalog or database, the Database property replaces
        ' the name taken from the file.
        If LCase(_conexion.ConnectionString).Contains("initial catalog") Or LCase(_conexion.ConnectionString).Contains("database") Then
            nombreBD = _conexion.Database
        End If
        Return UCase(nombreBD)

    End Function

    Private Function comprobacionTablasBDTPV() As Boolean
        Dim hayQueComprobar As Boolean = False

        Dim bd As New ConexionBD(_conexion)
        ' Recreated on each call, so the list holds only this run's matches, in the order checked.
        listaTablas = New List(Of String)
        If TableExists(bd, "DEPENDIENTES") = True Then
            hayQueComprobar = True
            listaTablas.Add("DEPENDIENTES")
        End If

        If TableExists(bd, "FORMAS_DE_PAGO") = True Then
            hayQueComprobar = True
            listaTablas.Add("FORMAS_DE_PAGO")
        End If

        ' Lines not named in any Case fall to Case Else, which checks the same tables as the
        ' hospitality line.
        Select Case tipo_programa
            Case "TPVHOSTELERIA"

                If (TableExists(bd, "SECCIONES")) = True Then
                    hayQueComprobar = True
                    listaTablas.Add("SECCIONES")
                End If

                If (TableExists(bd, "PRODUCTOS")) = True Then
                    hayQueComprobar = True
                    listaTablas.Add("PRODUCTOS")
                End If
            Case "TPVAVANZADO", "TPVESTANDAR"
                'tablas TPVAVANZADO

                If (TableExists(bd, "PRODUCTOS")) = True Then
                    hayQueComprobar = True
                    listaTablas.Add("PRODUCTOS")
                End If

                If (TableExists(bd, "SECCIONES")) = True Then
                    hayQueComprobar = True
                    listaTablas.Add("SECCIONES")
                End If

            Case "TPVPELUQUERIA", "TPVALQUILER", "TPVESTETICA", "TPVVETERINARIO", "TPVCLINICA", "TPVACADEMIA", "TPVPARKING", "TPVSPORTCLUB", "TPVPSICOLOGIA", "TPVAGENCIA"
                'TABLAS DE SERVICIOS
                If (TableExists(bd, "FAMILIAS")) = True Then
                    hayQueComprobar = True
                    listaTablas.Add("FAMILIAS")
                End If

                If (TableExists(bd, "SERVICIOS")) = True Then
                    hayQueComprobar = True
                    listaTablas.Add("SERVICIOS")
                End If

            Case Else

                If (TableExists(bd, "SECCIONES")) = True Then
                    hayQueComprobar = True
                    listaTablas.Add("SECCIONES")
                End If

                If (TableExists(bd, "PRODUCTOS")) = True Then
                    hayQueComprobar = True
                    listaTablas.Add("PRODUCTOS")
                End If

        End Select

        ' Checked for every line after the Select; the service lines above have already added it.
        If Not listaTablas.Contains("SERVICIOS") AndAlso (TableExists(bd, "SERVICIOS") = True) Then
            hayQueComprobar = True
            listaTablas.Add("SERVICIOS")
        End If

        Return hayQueComprobar

    End Function


End Class
