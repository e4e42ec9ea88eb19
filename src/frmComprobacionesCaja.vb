' Builds the start screen that leads into the other modules. Both constructors gather the
' connection, the disk and processor values and the language, build the colouring and sizing
' helpers, read the database name, and end in lanzarPrincipal, which builds, colours, scales and
' translates the controls. The parameterless constructor instead asks the user for an .mdb file
' and reads the company and language rows itself. Load then reveals buttons from the permission
' list. Each module button opens that module's shared instance and closes this form through
' cmd_Salir_Click, which also clears the shared instance.
Imports System.Reflection
Imports Utilidades
Imports Utilidades.Idiomas
Imports System.Data.OleDb
Imports System.IO
Imports Utilidades.Redimensionar

Partial Public Class frmComprobacionesCaja

#Region "Variables"
    ''' <summary>
    ''' Query wrapper over conn; Load rebuilds it over the same connection.
    ''' </summary>
    Dim conexion As ConexionBD
    Private conn As OleDbConnection
    Private conexionInformes As OleDbConnection
    Private _tamaño As Redimensionar
    Dim _colorear As Colorear
    Dim VariablesIniciales As New VariablesIniciales
    Dim disco As String
    Dim procesador As String
    ''' <summary>
    ''' ancho and largo hold the last size the form was scaled to, and are the baseline for the
    ''' next rescale.
    ''' </summary>
    Private ancho As Double
    Private largo As Double
    Dim nombreBase As String
    Dim conBDInforme As String
    Dim idiomaTraduccion As String
    Dim oTraduccion As Idiomas
    Dim colorBoton As Color
    Dim colorLetra As Color
    ''' <summary>
    ''' Permission keys; PantallaInicial shows a button only when its key is in this list.
    ''' </summary>
    Dim lista As List(Of String)
#End Region

#Region "Pantalla principal"

    ''' <summary>
    ''' Kept until cmd_Salir_Click clears it or the form is disposed; Instance hands it back
    ''' while it is alive.
    ''' </summary>
    Private Shared _instance As frmComprobacionesCaja
#Disable Warning IDE1006 ' Estilos de nombres
    Public Shared ReadOnly Property Instance(ByVal conexion As OleDb.OleDbConnection,
                                             ByVal disco As String,
                                             ByVal proc As String,
                                             ByVal tamaño As Redimensionar,
                                             ByVal idiomaTrad As String,
                                             ByVal lista As List(Of String)) As frmComprobacionesCaja
#Enable Warning IDE1006 ' Estilos de nombres
        Get
            ' When a live form already exists, all arguments are ignored and the existing form
            ' is only brought to the front.
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                _instance = New frmComprobacionesCaja(conexion, disco, proc, tamaño, idiomaTrad, lista)
            Else
                _instance.Activate()
            End If
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Fields must be set before lanzarPrincipal, because it uses _colorear, _tamaño and
    ''' idiomaTraduccion while building the controls.
    ''' </summary>
    Public Sub New(ByVal conexion As OleDb.OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String, ByVal lista As List(Of String))
        conn = conexion
        Me.conexion = New ConexionBD(conn)
        Me.disco = disco
        Me.procesador = proc
        _colorear = New Colorear(conn, Me.disco, proc, Assembly.GetExecutingAssembly().GetName().Name + "." + Me.GetType().ToString)
        _tamaño = tamaño

        Me.idiomaTraduccion = idiomaTrad
        ' Plain concatenation of the two values, for example "D" and "X" gives "DX".
        Me.conBDInforme = Me.disco + Me.procesador
        AbroConexionInformes()
        nombreBase = obtenerNombreBD()
        Me.lista = lista
        lanzarPrincipal()
    End Sub

    ''' <summary>
    ''' Standalone entry: conn comes from the file dialog, and disco and procesador from the
    ''' EMPRESAS row with CODEMPRESA = 1.
    ''' </summary>
    Public Sub New()
        ObtenerDisco_Procesador(disco, procesador)
        ConexionAbierta()
        conexion = New ConexionBD(conn)
        _tamaño = New Redimensionar(conn, disco, procesador)
        _colorear = New Colorear(conn, disco, procesador, Assembly.GetExecutingAssembly().GetName().Name + "." + Me.GetType().ToString)
        conBDInforme = disco + procesador
        AbroConexionInformes()
        nombreBase = obtenerNombreBD()
        lista = New List(Of String)
        ' "%E_N" is the default language value; it is replaced only when IDIOMAS has a row
        ' whose NOMBRE is not null, and only the first row is read.
        idiomaTraduccion = "%E_N"
        Dim reg As DataTableReader = conexion.ConsultaBD_DataTableReader("SELECT NOMBRE FROM IDIOMAS")
        If (reg.Read) Then
            idiomaTraduccion = IIf(IsDBNull(reg("NOMBRE")), "%E_N", reg("NOMBRE"))
        End If
        lanzarPrincipal()
    End Sub

    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click
        ' Clearing the shared field makes the next Instance call build a fresh form.
        _instance = Nothing
        Me.Close()
    End Sub

    Private Sub FrmComprobacionesCaja_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' PantallaInicial runs here, after the controls exist, so it can change their
        ' visibility.
        conexion = New ConexionBD(conn)
        PantallaInicial()

    End Sub

    ''' <summary>
    ''' Only turns pairs visible and never hides any. The keys "cmdEmpresa" or DEPENDIENTES,
    ''' "cmdProveedores", "Secciones_" or SECCIONES, "cmdProductos" or PRODUCTOS and
    ''' "Servicios_Generales" or SERVICIOS map to the employee, supplier, section, product and
    ''' service pairs.
    ''' </summary>
    Sub PantallaInicial()
        If lista.Contains("cmdEmpresa") Or lista.Contains("DEPENDIENTES") Then
            Me.lblEmpleado.Visible = True
            Me.cmdEmpleado.Visible = True
        End If
        If lista.Contains("cmdProveedores") Then
            Me.lblProveedor.Visible = True
            Me.cmdProveedor.Visible = True
        End If
        If Me.lista.Contains("Secciones_") Or lista.Contains("SECCIONES") Then
            Me.lblSeccion.Visible = True
            Me.cmdSeccion.Visible = True
        End If
        If lista.Contains("cmdProductos") Or lista.Contains("PRODUCTOS") Then
            Me.lblProducto.Visible = True
            Me.cmdProducto.Visible = True
        End If
        If lista.Contains("Servicios_Generales") Or lista.Contains("SERVICIOS") Then
            Me.lblServicio.Visible = True
            Me.cmdServicio.Visible = True
        End If
    End Sub

    Private Sub ImagenTitulo_Click(sender As Object, e As EventArgs) Handles ImagenTitulo.Click
        ' The help file is looked up by the lower-cased title text, so a title of "Caja" opens
        ' ayuda\caja.chm under the startup folder, and only if that file exists.
        If File.Exists(Application.StartupPath & "\ayuda\" & LCase(Me.lblTitulo.Text) & ".chm") Then
            Process.Start(Application.StartupPath & "\ayuda\" & LCase(Me.lblTitulo.Text) & ".chm")
        End If
    End Sub

    Private Sub Bandera_Click(sender As Object, e As EventArgs) Handles Bandera.Click
        ' Unlike the module buttons, this leaves the start screen open.
        Dim f As ConfRegional.frm_Principal = ConfRegional.frm_Principal.Instance(conn, disco, procesador, _tamaño, idiomaTraduccion)
        f.Show()
    End Sub

    Private Sub cmdEmpleado_Click(sender As Object, e As EventArgs) Handles cmdEmpleado.Click
        Dim f As Empleados.frm_Principal = Empleados.frm_Principal.Instance(conn, disco, procesador, _tamaño, idiomaTraduccion)
        f.Show()
        ' Shows the module first, then closes this form and clears its shared instance.
        cmd_Salir_Click(cmd_Salir, e)
    End Sub

    Private Sub cmdSeccion_Click(sender As Object, e As EventArgs) Handles cmdSeccion.Click
        Dim f As Secciones.frm_Principal = Secciones.frm_Principal.Instance(conn, disco, procesador, _tamaño, idiomaTraduccion)
        f.Show()
        cmd_Salir_Click(cmd_Salir, e)
    End Sub

    Private Sub cmdProveedor_Click(sender As Object, e As EventArgs) Handles cmdProveedor.Click
        Dim f As Proveedores.frm_Principal = Proveedores.frm_Principal.Instance(conn, disco, procesador, _tamaño, idiomaTraduccion)
        f.Show()
        cmd_Salir_Click(cmd_Salir, e)
    End Sub

    Private Sub cmdServicio_Click(sender As Object, e As EventArgs) Handles cmdServicio.Click
        Dim f As Servicios.frm_Principal = Servicios.frm_Principal.Instance(conn, disco, procesador, _tamaño, idiomaTraduccion)
        f.Show()
        cmd_Salir_Click(cmd_Salir, e)
    End Sub

    Private Sub cmdProducto_Click(sender As Object, e As EventArgs) Handles cmdProducto.Click
        ' The order of checks matters: a name such as "BARCENTRO" contains "BAR" and gets the
        ' textile form before BASE_PANADERIA is compared. Names matching neither rule get the
        ' generic product form.
        If nombreBase.Contains("BAR") Or nombreBase = BASE_PELUQUERIA Then
            Dim r As Productos.frm_PrincipalTextil = Productos.frm_PrincipalTextil.Instance(conn, disco, procesador, _tamaño, idiomaTraduccion)
            r.Show()
        ElseIf nombreBase = BASE_PANADERIA Then
            Dim f As Productos.frm_PrincipalPanaderia = Productos.frm_PrincipalPanaderia.Instance(conn, disco, procesador, _tamaño, idiomaTraduccion)
            f.Show()
        Else
            Dim f As Productos.frm_Principal = Productos.frm_Principal.Instance(conn, disco, procesador, _tamaño, idiomaTraduccion)
            f.Show()
        End If
        cmd_Salir_Click(cmd_Salir, e)
    End Sub
#End Region

#Region "Redimensionar"

    ''' <summary>
    ''' Almacenamos el tamaño inicial con la apertura del formulario, por si cierra con el aspa, que funcione el evento
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmComprobacionesCaja_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        ' Saves the size before the user drags, so ResizeEnd can scale from it.
        ancho = Me.Width
        largo = Me.Height
    End Sub

    Private Sub frmComprobacionesCaja_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

        'guardo ancho y largo actual
        Dim tamaño_ActualAncho As Double = Me.Width
        Dim tamaño_ActualAlto As Double = Me.Height
        ' Redimensiono el formulario
        Me.Width = ancho
        Me.Height = largo
        _tamaño.CambiarTamaño(Me, ancho, largo, tamaño_ActualAncho, tamaño_ActualAlto, True)
        ancho = Me.Width
        largo = Me.Height

    End Sub

    Private Sub frmComprobacionesCaja_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Maximizing and restoring do not raise ResizeBegin or ResizeEnd, so the maximized state,
        ' and the normal state right after it, are rescaled here, from the last baseline.
        Static estadoAnterior As FormWindowState
        Dim restaurado As Boolean = estadoAnterior = FormWindowState.Maximized And Me.WindowState = FormWindowState.Normal
        estadoAnterior = Me.WindowState
        If Me.WindowState = FormWindowState.Maximized Or restaurado Then
            'guardo ancho y largo actual
            Dim tamaño_ActualAncho As Double = Me.Width
            Dim tamaño_ActualAlto As Double = Me.Height
            ' Redimensiono el formulario
            Me.Width = ancho
            Me.Height = largo
            _tamaño.CambiarTamaño(Me, ancho, largo, tamaño_ActualAncho, tamaño_ActualAlto, True)
            ancho = Me.Width
            largo = Me.Height
        End If

    End Sub
#End Region

#Region "Idioma"
    ''' <summary>
    ''' Called once from each constructor; InitializeComponent has to run first because
    ''' colouring, scaling and translation all work on the controls it creates.
    ''' </summary>
    Sub lanzarPrincipal()
        'Colores del formulario
        InitializeComponent()
        _colorear.ColorearFormulario(Me)

        'Redimensiono el formulario
        _tamaño.ObtenerDimensiones(ancho, largo)
        ' The form is scaled from its designer size to the dimensions obtained from _tamaño,
        ' and the outcome becomes the resize baseline.
        _tamaño.CambiarTamaño(Me, Me.Width, Me.Height, ancho, largo, True)
        ancho = Me.Width
        largo = Me.Height

        'Si idiomaTraduccion la pantalla se ha traducido ya y no tiene, entonces tiene que tener lo mismo, y no se lanza el formulario de traduccion
        TraducirFormulario()


        'barra de título del formulario
        colorLetra = _colorear.Obtenercolorletra
        'bordes del formulario
        colorBoton = Me.cmd_Salir.FlatAppearance.BorderColor

    End Sub

    Private Sub TraducirFormulario()
        ' Translation runs only when the language differs from the default "%E_N" value.
        If idiomaTraduccion <> "%E_N" Then
            oTraduccion = New Idiomas()
            oTraduccion.TraducirFormulario(conn, Me)
        End If

    End Sub

#End Region

#Region "Conexión"

    ''' <summary>
    ''' The report connection is only created here, not opened.
    ''' </summary>
    Sub AbroConexionInformes()
        'establezco la cadena de conexion
        Dim cadConexion As String = con
        'creo la conexion a la base
        conexionInformes = New OleDbConnection(cadConexion)

    End Sub

    ''' <summary>
    ''' If the dialog is cancelled, or the chosen file can't be opened, conn is set to the
    ''' configured database (con).
    ''' </summary>
    Private Sub ConexionAbierta()
        'declaro los componentes para abrir la base y el nombre de la base que quiero abrir
        Dim openFileDialog1 As New System.Windows.Forms.OpenFileDialog()

        'cargo propiedades del componente visual
        openFileDialog1.Title = "Seleccionar base de datos"
        openFileDialog1.InitialDirectory = "c:\pelrivan"
        ' Only .mdb files are listed, and they open through the ACE OLE DB 12.0 provider.
        openFileDialog1.Filter = "Archivos access (*.mdb)|*.mdb"
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True

        'si he selecionado archivo bbdd
        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                'cojo el nombre del archivo .mdb
                Dim IStrFichBBDD As String
                IStrFichBBDD = openFileDialog1.FileName
                ' compruebo los requisitos para abrir la base
                If (IStrFichBBDD.Length > 2) Then
                    'establezco la cadena de conexion
                    Dim strConexion As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & IStrFichBBDD
                    'creo la conexion a la base
                    conn = New OleDbConnection(strConexion)
                    'Open para abrir conexión
                    Try
                        conn.Open()
                    Catch ex As Exception
                        MessageBox.Show("Error al abrir la base de datos " & ex.Message)
                        conn = New OleDbConnection(con)
                        conn.Open()
                    End Try
                End If
            Catch Ex As Exception
                MessageBox.Show("Error al recoger el fichero seleccionado " & Ex.Message)
            End Try
            'si no has seleccionado archivo
        Else
            conn = New OleDbConnection(con)
            conn.Open()
        End If
    End Sub

    ''' <summary>
    ''' Takes the part of the data source file name before ".mdb" and returns it upper-cased, so
    ''' "C:\datos\tienda.mdb" gives "TIENDA".
    ''' </summary>
    Function obtenerNombreBD() As String
        Dim nombre As String = ""
        nombre = Split(Path.GetFileName(conn.DataSource), ".mdb")(0)
        ' When the connection string names a catalog or database, conn.Database is used in place
        ' of the file name.
        If LCase(conexion._conexion.ConnectionString).Contains("initial catalog") Or LCase(conexion._conexion.ConnectionString).Contains("database") Then
            nombre = conn.Database
        End If
        Return UCase(nombre)
    End Function


#End Region

    ''' <summary>
    ''' Both outputs are set to empty first, so they stay empty when no company row is found. A
    ''' separate connection is opened for this single query and closed afterwards.
    ''' </summary>
    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""
        Dim cadConexionPro As String = con
        Dim oConexionPro As New OleDbConnection(cadConexionPro)
        oConexionPro.Open()
        Try
            Dim cBD As New ConexionBD(oConexionPro)
            Dim reg As DataTableReader = cBD.ConsultaBD_DataTableReader("SELECT NOMBRE,PROCESADOR FROM EMPRESAS WHERE CODEMPRESA = 1")
            If reg.Read Then
                disco = reg("NOMBRE")
                procesador = reg("PROCESADOR")
            End If
        Finally
            oConexionPro.Close()
        End Try
    End Sub

End Class
