Partial Class FormPropiedades
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents L_Nombre As System.Windows.Forms.Label
    Private WithEvents L_Direccion As System.Windows.Forms.Label
    Private WithEvents TB_Nombre As System.Windows.Forms.TextBox
    Private WithEvents P_Botones As System.Windows.Forms.Panel
    Private WithEvents B_Aceptar As System.Windows.Forms.Button
    Private WithEvents P_Top2 As System.Windows.Forms.Panel
    Private WithEvents B_Cancelar As System.Windows.Forms.Button
    Private WithEvents P_Top1 As System.Windows.Forms.Panel
    Private WithEvents MB_Addr As Dalnolix.SelviLor.Test.MacBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormPropiedades))
        Me.P_Botones = New System.Windows.Forms.Panel()
        Me.B_Aceptar = New System.Windows.Forms.Button()
        Me.P_Top2 = New System.Windows.Forms.Panel()
        Me.B_Cancelar = New System.Windows.Forms.Button()
        Me.P_Top1 = New System.Windows.Forms.Panel()
        Me.L_Nombre = New System.Windows.Forms.Label()
        Me.L_Direccion = New System.Windows.Forms.Label()
        Me.TB_Nombre = New System.Windows.Forms.TextBox()
        Me.MB_Addr = New Dalnolix.SelviLor.Test.MacBox()
        Me.P_Botones.SuspendLayout()
        Me.SuspendLayout()
        '
        'P_Botones
        '
        Me.P_Botones.Controls.Add(Me.B_Aceptar)
        Me.P_Botones.Controls.Add(Me.P_Top2)
        Me.P_Botones.Controls.Add(Me.B_Cancelar)
        Me.P_Botones.Controls.Add(Me.P_Top1)
        Me.P_Botones.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.P_Botones.Location = New System.Drawing.Point(0, 88)
        Me.P_Botones.Name = "P_Botones"
        Me.P_Botones.Size = New System.Drawing.Size(234, 48)
        Me.P_Botones.TabIndex = 15
        '
        'B_Aceptar
        '
        Me.B_Aceptar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.B_Aceptar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Aceptar.Location = New System.Drawing.Point(86, 16)
        Me.B_Aceptar.Name = "B_Aceptar"
        Me.B_Aceptar.Size = New System.Drawing.Size(64, 24)
        Me.B_Aceptar.TabIndex = 0
        Me.B_Aceptar.Text = "&Aceptar"
        '
        'P_Top2
        '
        Me.P_Top2.BackColor = System.Drawing.SystemColors.Window
        Me.P_Top2.Dock = System.Windows.Forms.DockStyle.Top
        Me.P_Top2.Location = New System.Drawing.Point(0, 1)
        Me.P_Top2.Name = "P_Top2"
        Me.P_Top2.Size = New System.Drawing.Size(234, 1)
        Me.P_Top2.TabIndex = 2
        '
        'B_Cancelar
        '
        Me.B_Cancelar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.B_Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Cancelar.Location = New System.Drawing.Point(158, 16)
        Me.B_Cancelar.Name = "B_Cancelar"
        Me.B_Cancelar.Size = New System.Drawing.Size(64, 24)
        Me.B_Cancelar.TabIndex = 1
        Me.B_Cancelar.Text = "&Cancelar"
        '
        'P_Top1
        '
        Me.P_Top1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.P_Top1.Dock = System.Windows.Forms.DockStyle.Top
        Me.P_Top1.Location = New System.Drawing.Point(0, 0)
        Me.P_Top1.Name = "P_Top1"
        Me.P_Top1.Size = New System.Drawing.Size(234, 1)
        Me.P_Top1.TabIndex = 3
        '
        'L_Nombre
        '
        Me.L_Nombre.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Nombre.Location = New System.Drawing.Point(8, 18)
        Me.L_Nombre.Name = "L_Nombre"
        Me.L_Nombre.Size = New System.Drawing.Size(72, 16)
        Me.L_Nombre.TabIndex = 0
        Me.L_Nombre.Text = "Nombre:"
        '
        'L_Direccion
        '
        Me.L_Direccion.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Direccion.Location = New System.Drawing.Point(8, 50)
        Me.L_Direccion.Name = "L_Direccion"
        Me.L_Direccion.Size = New System.Drawing.Size(72, 16)
        Me.L_Direccion.TabIndex = 2
        Me.L_Direccion.Text = "Dirección:"
        '
        'TB_Nombre
        '
        Me.TB_Nombre.Location = New System.Drawing.Point(88, 16)
        Me.TB_Nombre.MaxLength = 32
        Me.TB_Nombre.Name = "TB_Nombre"
        Me.TB_Nombre.Size = New System.Drawing.Size(130, 20)
        Me.TB_Nombre.TabIndex = 1
        Me.TB_Nombre.Text = ""
        '
        'MB_Addr
        '
        Me.MB_Addr.BackColor = System.Drawing.SystemColors.Window
        Me.MB_Addr.Location = New System.Drawing.Point(88, 48)
        Me.MB_Addr.Name = "MB_Addr"
        Me.MB_Addr.Size = New System.Drawing.Size(130, 20)
        Me.MB_Addr.TabIndex = 3
        Me.MB_Addr.Value = CType(-1, Long)
        '
        'FormPropiedades
        '
        Me.AcceptButton = Me.B_Aceptar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.B_Cancelar
        Me.ClientSize = New System.Drawing.Size(234, 136)
        Me.Controls.Add(Me.TB_Nombre)
        Me.Controls.Add(Me.MB_Addr)
        Me.Controls.Add(Me.L_Direccion)
        Me.Controls.Add(Me.L_Nombre)
        Me.Controls.Add(Me.P_Botones)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPropiedades"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Propiedades del SelviLor"
        Me.P_Botones.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
