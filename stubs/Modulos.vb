' Plain stand-ins for the suite's other modules (regional settings, employees, sections,
' suppliers, services and the three product forms): each is a small window that shows which
' module it is, handed out through a shared Instance as the real modules are.
Imports System.Data.OleDb
Imports Utilidades

Namespace Global.Modulos
    Public Class Modulo(Of T As {Modulo(Of T), New})
        Inherits Form

        Private Shared _instance As T

        Public Shared Function Instance(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idioma As String) As T
            If _instance Is Nothing OrElse _instance.IsDisposed Then _instance = New T
            Return _instance
        End Function

        Public Sub New()
            Text = GetType(T).FullName
            Controls.Add(New Label With {.Text = Text, .AutoSize = True})
        End Sub
    End Class
End Namespace

Namespace Global.ConfRegional
    Public Class frm_Principal : Inherits Modulos.Modulo(Of frm_Principal) : End Class
End Namespace
Namespace Global.Empleados
    Public Class frm_Principal : Inherits Modulos.Modulo(Of frm_Principal) : End Class
End Namespace
Namespace Global.Secciones
    Public Class frm_Principal : Inherits Modulos.Modulo(Of frm_Principal) : End Class
End Namespace
Namespace Global.Proveedores
    Public Class frm_Principal : Inherits Modulos.Modulo(Of frm_Principal) : End Class
End Namespace
Namespace Global.Servicios
    Public Class frm_Principal : Inherits Modulos.Modulo(Of frm_Principal) : End Class
End Namespace
Namespace Global.Productos
    Public Class frm_Principal : Inherits Modulos.Modulo(Of frm_Principal) : End Class
    Public Class frm_PrincipalTextil : Inherits Modulos.Modulo(Of frm_PrincipalTextil) : End Class
    Public Class frm_PrincipalPanaderia : Inherits Modulos.Modulo(Of frm_PrincipalPanaderia) : End Class
End Namespace
