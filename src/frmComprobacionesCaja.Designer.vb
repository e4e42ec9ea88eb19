<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmComprobacionesCaja
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComprobacionesCaja))
        Me.frHijo = New System.Windows.Forms.Panel()
        Me.lblProducto = New System.Windows.Forms.Label()
        Me.cmdProducto = New System.Windows.Forms.Button()
        Me.lblServicio = New System.Windows.Forms.Label()
        Me.cmdServicio = New System.Windows.Forms.Button()
        Me.lblProveedor = New System.Windows.Forms.Label()
        Me.cmdProveedor = New System.Windows.Forms.Button()
        Me.lblSeccion = New System.Windows.Forms.Label()
        Me.cmdSeccion = New System.Windows.Forms.Button()
        Me.lblEmpleado = New System.Windows.Forms.Label()
        Me.cmdEmpleado = New System.Windows.Forms.Button()
        Me.fr_SeparacionH1 = New System.Windows.Forms.Panel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.Bandera = New System.Windows.Forms.PictureBox()
        Me.fr_botones = New System.Windows.Forms.Panel()
        Me.cmd_Salir = New System.Windows.Forms.Button()
        Me.ImagenTitulo = New System.Windows.Forms.Button()
        Me.fr_cabecera = New System.Windows.Forms.Panel()
        Me.frHijo.SuspendLayout()
        CType(Me.Bandera, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fr_botones.SuspendLayout()
        Me.fr_cabecera.SuspendLayout()
        Me.SuspendLayout()
        '
        'frHijo
        '
        Me.frHijo.BackColor = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.frHijo.Controls.Add(Me.lblProducto)
        Me.frHijo.Controls.Add(Me.cmdProducto)
        Me.frHijo.Controls.Add(Me.lblServicio)
        Me.frHijo.Controls.Add(Me.cmdServicio)
        Me.frHijo.Controls.Add(Me.lblProveedor)
        Me.frHijo.Controls.Add(Me.cmdProveedor)
        Me.frHijo.Controls.Add(Me.lblSeccion)
        Me.frHijo.Controls.Add(Me.cmdSeccion)
        Me.frHijo.Controls.Add(Me.lblEmpleado)
        Me.frHijo.Controls.Add(Me.cmdEmpleado)
        Me.frHijo.Controls.Add(Me.fr_SeparacionH1)
        resources.ApplyResources(Me.frHijo, "frHijo")
        Me.frHijo.Name = "frHijo"
        '
        'lblProducto
        '
        resources.ApplyResources(Me.lblProducto, "lblProducto")
        Me.lblProducto.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblProducto.Name = "lblProducto"
        '
        'cmdProducto
        '
        Me.cmdProducto.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(137, Byte), Integer))
        resources.ApplyResources(Me.cmdProducto, "cmdProducto")
        Me.cmdProducto.Name = "cmdProducto"
        Me.cmdProducto.UseVisualStyleBackColor = False
        '
        'lblServicio
        '
        resources.ApplyResources(Me.lblServicio, "lblServicio")
        Me.lblServicio.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblServicio.Name = "lblServicio"
        '
        'cmdServicio
        '
        Me.cmdServicio.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(137, Byte), Integer))
        resources.ApplyResources(Me.cmdServicio, "cmdServicio")
        Me.cmdServicio.Name = "cmdServicio"
        Me.cmdServicio.UseVisualStyleBackColor = False
        '
        'lblProveedor
        '
        resources.ApplyResources(Me.lblProveedor, "lblProveedor")
        Me.lblProveedor.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblProveedor.Name = "lblProveedor"
        '
        'cmdProveedor
        '
        Me.cmdProveedor.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(137, Byte), Integer))
        resources.ApplyResources(Me.cmdProveedor, "cmdProveedor")
        Me.cmdProveedor.Name = "cmdProveedor"
        Me.cmdProveedor.UseVisualStyleBackColor = False
        '
        'lblSeccion
        '
        resources.ApplyResources(Me.lblSeccion, "lblSeccion")
        Me.lblSeccion.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSeccion.Name = "lblSeccion"
        '
        'cmdSeccion
        '
        Me.cmdSeccion.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(137, Byte), Integer))
        resources.ApplyResources(Me.cmdSeccion, "cmdSeccion")
        Me.cmdSeccion.Name = "cmdSeccion"
        Me.cmdSeccion.UseVisualStyleBackColor = False
        '
        'lblEmpleado
        '
        resources.ApplyResources(Me.lblEmpleado, "lblEmpleado")
        Me.lblEmpleado.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblEmpleado.Name = "lblEmpleado"
        '
        'cmdEmpleado
        '
        Me.cmdEmpleado.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(137, Byte), Integer))
        resources.ApplyResources(Me.cmdEmpleado, "cmdEmpleado")
        Me.cmdEmpleado.Name = "cmdEmpleado"
        Me.cmdEmpleado.UseVisualStyleBackColor = False
        '
        'fr_SeparacionH1
        '
        Me.fr_SeparacionH1.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.fr_SeparacionH1, "fr_SeparacionH1")
        Me.fr_SeparacionH1.Name = "fr_SeparacionH1"
        '
        'lblTitulo
        '
        resources.ApplyResources(Me.lblTitulo, "lblTitulo")
        Me.lblTitulo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitulo.Name = "lblTitulo"
        '
        'Bandera
        '
        resources.ApplyResources(Me.Bandera, "Bandera")
        Me.Bandera.Name = "Bandera"
        Me.Bandera.TabStop = False
        '
        'fr_botones
        '
        Me.fr_botones.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(137, Byte), Integer))
        Me.fr_botones.Controls.Add(Me.cmd_Salir)
        resources.ApplyResources(Me.fr_botones, "fr_botones")
        Me.fr_botones.Name = "fr_botones"
        '
        'cmd_Salir
        '
        Me.cmd_Salir.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(137, Byte), Integer))
        resources.ApplyResources(Me.cmd_Salir, "cmd_Salir")
        Me.cmd_Salir.Name = "cmd_Salir"
        Me.cmd_Salir.UseVisualStyleBackColor = False
        '
        'ImagenTitulo
        '
        Me.ImagenTitulo.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.ImagenTitulo, "ImagenTitulo")
        Me.ImagenTitulo.Name = "ImagenTitulo"
        Me.ImagenTitulo.UseVisualStyleBackColor = False
        '
        'fr_cabecera
        '
        Me.fr_cabecera.BackColor = System.Drawing.SystemColors.ControlText
        Me.fr_cabecera.Controls.Add(Me.ImagenTitulo)
        Me.fr_cabecera.Controls.Add(Me.fr_botones)
        Me.fr_cabecera.Controls.Add(Me.Bandera)
        Me.fr_cabecera.Controls.Add(Me.lblTitulo)
        Me.fr_cabecera.Controls.Add(Me.frHijo)
        resources.ApplyResources(Me.fr_cabecera, "fr_cabecera")
        Me.fr_cabecera.Name = "fr_cabecera"
        '
        'frmComprobacionesCaja
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.fr_cabecera)
        Me.Name = "frmComprobacionesCaja"
        Me.frHijo.ResumeLayout(False)
        Me.frHijo.PerformLayout()
        CType(Me.Bandera, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fr_botones.ResumeLayout(False)
        Me.fr_cabecera.ResumeLayout(False)
        Me.fr_cabecera.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents frHijo As System.Windows.Forms.Panel
    Friend WithEvents fr_SeparacionH1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents Bandera As System.Windows.Forms.PictureBox
    Friend WithEvents fr_botones As System.Windows.Forms.Panel
    Friend WithEvents cmd_Salir As System.Windows.Forms.Button
    Friend WithEvents ImagenTitulo As System.Windows.Forms.Button
    Friend WithEvents fr_cabecera As System.Windows.Forms.Panel
    Friend WithEvents lblProducto As System.Windows.Forms.Label
    Friend WithEvents cmdProducto As System.Windows.Forms.Button
    Friend WithEvents lblServicio As System.Windows.Forms.Label
    Friend WithEvents cmdServicio As System.Windows.Forms.Button
    Friend WithEvents lblProveedor As System.Windows.Forms.Label
    Friend WithEvents cmdProveedor As System.Windows.Forms.Button
    Friend WithEvents lblSeccion As System.Windows.Forms.Label
    Friend WithEvents cmdSeccion As System.Windows.Forms.Button
    Friend WithEvents lblEmpleado As System.Windows.Forms.Label
    Friend WithEvents cmdEmpleado As System.Windows.Forms.Button
End Class
