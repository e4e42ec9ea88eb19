' Tests of ComprobacionesCaja through its own classes, on small SQLite databases that they build
' with the sqlite3 command. Run under Mono with a display; ends with "N passed, N failed".
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Data.OleDb
Imports System.IO
Imports System.Reflection
Imports Utilidades

''' <summary>
''' Runs nine checks on ComprobacionesCaja and frmComprobacionesCaja, each against a database file
''' that Base rebuilds in a temp folder by piping SQL to the sqlite3 command and then opens the way
''' the till does. The helpers work the window as a user would: Ventana shows it through Instance,
''' Ctl finds controls by name, Salir clicks cmd_Salir, Invocar raises protected event methods by
''' reflection, and Abierta finds a visible open form by type name. Comprobar also reads the private
''' listaTablas field. Each test closes the windows it opens so that later calls to Abierta don't
''' find them, and Main prints one result per test and the totals.
''' </summary>
Module Pruebas
    ''' <summary>
    ''' Base deletes any file of the same name first, so tests that reuse "caja.mdb" each start from
    ''' a fresh file.
    ''' </summary>
    Private ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "cctest")
    Private ReadOnly Tamaño As New Redimensionar(Nothing, "", "")
    ''' <summary>
    ''' Suffixes for the lbl/cmd control pairs; their order here fixes the order of the visible
    ''' string, e.g. "Empleado Seccion Servicio ".
    ''' </summary>
    Private ReadOnly Pares() As String = {"Empleado", "Proveedor", "Seccion", "Producto", "Servicio"}

    ''' <summary>
    ''' A database file named nombre whose tables come from definiciones ("TABLA" or "TABLA+" for
    ''' one that holds the NO EXISTE row), opened as the till opens it.
    ''' </summary>
    Function Base(ByVal nombre As String, ByVal definiciones As String, Optional ByVal extra As String = "", Optional ByVal sql As String = "") As OleDbConnection
        Directory.CreateDirectory(Carpeta)
        Dim ruta As String = Path.Combine(Carpeta, nombre)
        File.Delete(ruta)
        ' Split with no separator splits on spaces: "SECCIONES+" gives a SECCIONES table with rows
        ' (1, 'A') and (0, 'NO EXISTE'), while "SECCIONES" gives only (1, 'A'). The definitions
        ' are appended after any sql the caller passed, so that runs first.
        For Each d As String In Split(definiciones)
            Dim tabla As String = d.TrimEnd("+"c)
            sql &= "CREATE TABLE " & tabla & " (CODIGO INTEGER, NOMBRE TEXT); INSERT INTO " & tabla & " VALUES (1, 'A')" & If(d.EndsWith("+"), ", (0, 'NO EXISTE');", ";")
        Next
        ' sqlite3 reads its statements from standard input; waiting for it to exit makes sure the
        ' file is written before it is opened.
        Dim p As Process = Process.Start(New ProcessStartInfo("sqlite3", ruta) With {.UseShellExecute = False, .RedirectStandardInput = True})
        p.StandardInput.Write(sql)
        p.StandardInput.Close()
        p.WaitForExit()
        ' extra lets a test add keys such as ";Initial Catalog=..." or ";Database=..." to the
        ' connection string.
        Dim conn As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ruta & extra)
        conn.Open()
        Return conn
    End Function

    Function Ctl(ByVal f As Form, ByVal nombre As String) As Control
        ' Searches nested controls too; with no match, indexing the empty result throws, which
        ' fails the test.
        Return f.Controls.Find(nombre, True)(0)
    End Function

    Function Abierta(ByVal nombreTipo As String) As Form
        For Each f As Form In Application.OpenForms
            If f.GetType().FullName = nombreTipo AndAlso f.Visible Then Return f
        Next
        Return Nothing
    End Function

    Function Ventana(ByVal conn As OleDbConnection, ByVal lista As String, Optional ByVal idioma As String = "%E_N") As Form
        ' lista is split on spaces into the list of table names that the window is given.
        Dim f As Form = ComprobacionesCaja.frmComprobacionesCaja.Instance(conn, "", "", Tamaño, idioma, New List(Of String)(Split(lista)))
        f.Show()
        ' Lets the window's pending events run before the test reads its controls.
        Application.DoEvents()
        Return f
    End Function

    Sub Salir(ByVal f As Form)
        CType(Ctl(f, "cmd_Salir"), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs Comprobar on the database and returns the tables it listed and the visible pairs
    ''' of the window it opened (Nothing when none opened), closing that window.
    ''' </summary>
    Function Comprobar(ByVal conn As OleDbConnection, ByRef visibles As String) As String
        Dim c As New ComprobacionesCaja.ComprobacionesCaja(conn, "", "", Tamaño, "%E_N")
        c.Comprobar()
        Application.DoEvents()
        ' Nothing here means Comprobar opened no window, and visibles then stays Nothing.
        Dim f As Form = Abierta("ComprobacionesCaja.frmComprobacionesCaja")
        visibles = Nothing
        If f IsNot Nothing Then
            visibles = ""
            For Each par As String In Pares
                ' A pair counts only when both its label and its button are visible; And evaluates
                ' both, so a missing control fails the test.
                If Ctl(f, "lbl" & par).Visible And Ctl(f, "cmd" & par).Visible Then visibles &= par & " "
            Next
            Salir(f)
        End If
        ' Join's default separator is a space, so the result looks like "DEPENDIENTES
        ' FORMAS_DE_PAGO".
        Return Join(CType(GetType(ComprobacionesCaja.ComprobacionesCaja).GetField("listaTablas", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c), List(Of String)).ToArray())
    End Function

    Sub Comprueba(ByVal esperado As Object, ByVal obtenido As Object)
        ' Equals accepts Nothing on either side, and & turns Nothing into an empty string in the
        ' message.
        If Not Equals(esperado, obtenido) Then Throw New Exception("expected [" & esperado & "], got [" & obtenido & "]")
    End Sub

    Sub Invocar(ByVal control As Control, ByVal metodo As String)
        ' The NonPublic lookup reaches protected methods such as OnClick and OnResizeEnd, which
        ' raise the matching events.
        control.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Sub LineaDeProducto()
        Comprueba("TPVCLINICA", New ComprobacionesCaja.ComprobacionesCaja(Base("a_tpvclinica_1.mdb", "DEPENDIENTES"), "", "", Tamaño, "%E_N").tipo_programa)
        ' The Initial Catalog key is expected to win over the file name, and its value to come
        ' back upper-cased.
        Comprueba("TPVESTANDAR", New ComprobacionesCaja.ComprobacionesCaja(Base("a_TPVCLINICA_1.mdb", "DEPENDIENTES", ";Initial Catalog=tpvEstandar"), "", "", Tamaño, "%E_N").tipo_programa)
    End Sub

    Sub ComprobarMuestraLosPares()
        Dim visibles As String = Nothing
        ' The tests expect the list to hold the line's tables that have the NO EXISTE row, with a
        ' pair shown for each listed table that has one: here DEPENDIENTES, SECCIONES and
        ' SERVICIOS.
        Comprobar(Base("c_TPVHOSTELERIA_1.mdb", "DEPENDIENTES+ FORMAS_DE_PAGO SECCIONES+ PRODUCTOS FAMILIAS SERVICIOS+"), visibles)
        Comprueba("Empleado Seccion Servicio ", visibles)
        ' FORMAS_DE_PAGO has no pair in Pares, so the window opens with nothing visible and
        ' visibles becomes "".
        Comprueba("FORMAS_DE_PAGO", Comprobar(Base("c_TPVHOSTELERIA_2.mdb", "DEPENDIENTES FORMAS_DE_PAGO+ SECCIONES PRODUCTOS FAMILIAS SERVICIOS"), visibles))
        Comprueba("", visibles)
    End Sub

    Sub BotonDeProductoAbreSuModulo()
        For Each caso() As String In {New String() {"BARRIO.mdb", "", "Productos.frm_PrincipalTextil"},
                                      New String() {"pan.mdb", ";Database=TPVPANADERIA", "Productos.frm_PrincipalPanaderia"},
                                      New String() {"caja.mdb", "", "Productos.frm_Principal"}}
            ' Each case gives a file name, a suffix for the connection string and the product form
            ' expected to open.
            Dim f As Form = Ventana(Base(caso(0), "PRODUCTOS+", caso(1)), "PRODUCTOS")
            CType(Ctl(f, "cmdProducto"), Button).PerformClick()
            Application.DoEvents()
            Comprueba(True, f.IsDisposed)
            Dim modulo As Form = Abierta(caso(2))
            ' A module's Text is its type's full name, so it identifies which form opened.
            Comprueba(caso(2), If(modulo Is Nothing, Nothing, modulo.Text))
            ' Closing disposes the module, so the next call to its Instance builds a new one.
            modulo.Close()
        Next
    End Sub

    Sub SalirYBandera()
        Dim conn As OleDbConnection = Base("caja.mdb", "DEPENDIENTES")
        Dim f As Form = Ventana(conn, "")
        Invocar(Ctl(f, "Bandera"), "OnClick")
        Comprueba(False, Abierta("ConfRegional.frm_Principal") Is Nothing)
        Comprueba(True, f.Visible)
        Salir(f)
        ' After Salir, Instance is expected to hand out a new window, not the closed one.
        Comprueba(False, Ventana(conn, "") Is f)
        Salir(Abierta("ComprobacionesCaja.frmComprobacionesCaja"))
        ' The regional module that Bandera opened is still open and is closed here.
        Abierta("ConfRegional.frm_Principal").Close()
    End Sub

    Sub RedimensionarEscala()
        Dim f As Form = Ventana(Base("caja.mdb", "DEPENDIENTES"), "")
        Dim boton As Control = Ctl(f, "cmd_Salir")
        Dim ancho As Integer = boton.Width
        ' The begin and end calls around the width change mimic a drag; the button's width should
        ' halve to within two pixels of rounding.
        Invocar(f, "OnResizeBegin")
        f.Width = f.Width \ 2
        Invocar(f, "OnResizeEnd")
        Salir(f)
        Comprueba(True, Math.Abs(boton.Width - ancho / 2) <= 2)
    End Sub

    Sub TraduceSalvoEspañol()
        ' Creates IDIOMAS with 'EN' and one translation of cmd_Salir, before Base adds
        ' DEPENDIENTES.
        Dim conn As OleDbConnection = Base("caja.mdb", "DEPENDIENTES", "", "CREATE TABLE IDIOMAS (NOMBRE TEXT); INSERT INTO IDIOMAS VALUES ('EN'); CREATE TABLE TRADUCCIONES (IDIOMA TEXT, FORMULARIO TEXT, CONTROL TEXT, TEXTO TEXT); INSERT INTO TRADUCCIONES VALUES ('EN', 'frmComprobacionesCaja', 'cmd_Salir', 'Exit');")
        ' With "%E_N" the text is expected to stay "Salir" even though IDIOMAS holds 'EN'.
        For Each caso() As String In {New String() {"EN", "Exit"}, New String() {"%E_N", "Salir"}}
            Dim f As Form = Ventana(conn, "", caso(0))
            Comprueba(caso(1), Ctl(f, "cmd_Salir").Text)
            Salir(f)
        Next
    End Sub

    Sub TablasSegunLineaDeProducto()
        Dim todas As String = "DEPENDIENTES+ FORMAS_DE_PAGO+ SECCIONES+ PRODUCTOS+ FAMILIAS+ SERVICIOS+"
        Comprueba("DEPENDIENTES FORMAS_DE_PAGO SECCIONES PRODUCTOS SERVICIOS", Comprobar(Base("l_TPVHOSTELERIA_1.mdb", todas), Nothing))
        Comprueba("DEPENDIENTES FORMAS_DE_PAGO SECCIONES PRODUCTOS SERVICIOS", Comprobar(Base("l_TPVOTRA_1.mdb", todas), Nothing))
        ' The standard line is expected to list PRODUCTOS before SECCIONES, and the clinic line to
        ' list FAMILIAS in place of both.
        Comprueba("DEPENDIENTES FORMAS_DE_PAGO PRODUCTOS SECCIONES SERVICIOS", Comprobar(Base("l_TPVESTANDAR_1.mdb", todas), Nothing))
        Comprueba("DEPENDIENTES FORMAS_DE_PAGO FAMILIAS SERVICIOS", Comprobar(Base("l_TPVCLINICA_1.mdb", todas), Nothing))
    End Sub

    Sub TablaAusenteNoCuenta()
        ' Only DEPENDIENTES exists; a query on a missing table gives no rows, so the other tables
        ' are not listed.
        Comprueba("DEPENDIENTES", Comprobar(Base("t_TPVHOSTELERIA_1.mdb", "DEPENDIENTES+"), Nothing))
    End Sub

    Sub InicioSinElegirBase()
        ' The standalone start with its file dialog cancelled opens on the configured database.
        Directory.CreateDirectory(Carpeta)
        ' Makes relative paths resolve inside the test folder.
        Directory.SetCurrentDirectory(Carpeta)
        ' A Windows Forms timer ticks on the UI thread even while a modal loop runs, so it can
        ' cancel the dialog that the constructor shows.
        Dim cancelar As New Timer With {.Interval = 100}
        AddHandler cancelar.Tick, Sub()
                                      ' Counts down so that a form leaving OpenForms doesn't shift
                                      ' the ones still to visit.
                                      For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                                          If Application.OpenForms(i).Modal Then Application.OpenForms(i).DialogResult = DialogResult.Cancel
                                      Next
                                  End Sub
        cancelar.Start()
        Dim inicio As New ComprobacionesCaja.frmComprobacionesCaja()
        cancelar.Stop()
        inicio.Show()
        Application.DoEvents()
        Salir(inicio)
    End Sub

    ''' <summary>
    ''' Windows Forms dialogs need a single-threaded apartment.
    ''' </summary>
    <STAThread>
    Function Main() As Integer
        Dim pruebas As New Dictionary(Of String, Action) From {
            {"LineaDeProducto", AddressOf LineaDeProducto},
            {"ComprobarMuestraLosPares", AddressOf ComprobarMuestraLosPares},
            {"BotonDeProductoAbreSuModulo", AddressOf BotonDeProductoAbreSuModulo},
            {"SalirYBandera", AddressOf SalirYBandera},
            {"RedimensionarEscala", AddressOf RedimensionarEscala},
            {"TraduceSalvoEspañol", AddressOf TraduceSalvoEspañol},
            {"TablasSegunLineaDeProducto", AddressOf TablasSegunLineaDeProducto},
            {"TablaAusenteNoCuenta", AddressOf TablaAusenteNoCuenta},
            {"InicioSinElegirBase", AddressOf InicioSinElegirBase}}
        Dim fallos As Integer = 0
        For Each prueba As KeyValuePair(Of String, Action) In pruebas
            ' A failure is caught and counted, so the remaining tests still run.
            Try
                prueba.Value.Invoke()
                Console.WriteLine("ok   " & prueba.Key)
            Catch ex As Exception
                fallos += 1
                Console.WriteLine("FAIL " & prueba.Key & ": " & ex.ToString())
            End Try
        Next
        Console.WriteLine((pruebas.Count - fallos) & " passed, " & fallos & " failed")
        ' The exit code is 1 when any test failed.
        Return If(fallos = 0, 0, 1)
    End Function
End Module
