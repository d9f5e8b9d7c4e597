Partial Class FormEncabezado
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

    Private WithEvents L_Empresa As System.Windows.Forms.Label
    Private WithEvents TB_Empresa As System.Windows.Forms.TextBox
    Private WithEvents L_Linea1 As System.Windows.Forms.Label
    Private WithEvents TB_Linea1 As System.Windows.Forms.TextBox
    Private WithEvents L_Linea2 As System.Windows.Forms.Label
    Private WithEvents TB_Linea2 As System.Windows.Forms.TextBox
    Private WithEvents L_Linea3 As System.Windows.Forms.Label
    Private WithEvents TB_Linea3 As System.Windows.Forms.TextBox
    Private WithEvents L_Linea4 As System.Windows.Forms.Label
    Private WithEvents TB_Linea4 As System.Windows.Forms.TextBox
    Private WithEvents L_Linea5 As System.Windows.Forms.Label
    Private WithEvents TB_Linea5 As System.Windows.Forms.TextBox
    Private WithEvents L_Linea6 As System.Windows.Forms.Label
    Private WithEvents TB_Linea6 As System.Windows.Forms.TextBox
    Private WithEvents L_Logo As System.Windows.Forms.Label
    Private WithEvents PB_Logo As System.Windows.Forms.PictureBox
    Private WithEvents B_Logo As System.Windows.Forms.Button
    Private WithEvents B_QuitarLogo As System.Windows.Forms.Button
    Private WithEvents P_Botones As System.Windows.Forms.Panel
    Private WithEvents B_Aceptar As System.Windows.Forms.Button
    Private WithEvents P_Top2 As System.Windows.Forms.Panel
    Private WithEvents B_Cancelar As System.Windows.Forms.Button
    Private WithEvents P_Top1 As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.L_Empresa = New System.Windows.Forms.Label()
        Me.TB_Empresa = New System.Windows.Forms.TextBox()
        Me.L_Linea1 = New System.Windows.Forms.Label()
        Me.TB_Linea1 = New System.Windows.Forms.TextBox()
        Me.L_Linea2 = New System.Windows.Forms.Label()
        Me.TB_Linea2 = New System.Windows.Forms.TextBox()
        Me.L_Linea3 = New System.Windows.Forms.Label()
        Me.TB_Linea3 = New System.Windows.Forms.TextBox()
        Me.L_Linea4 = New System.Windows.Forms.Label()
        Me.TB_Linea4 = New System.Windows.Forms.TextBox()
        Me.L_Linea5 = New System.Windows.Forms.Label()
        Me.TB_Linea5 = New System.Windows.Forms.TextBox()
        Me.L_Linea6 = New System.Windows.Forms.Label()
        Me.TB_Linea6 = New System.Windows.Forms.TextBox()
        Me.L_Logo = New System.Windows.Forms.Label()
        Me.PB_Logo = New System.Windows.Forms.PictureBox()
        Me.B_Logo = New System.Windows.Forms.Button()
        Me.B_QuitarLogo = New System.Windows.Forms.Button()
        Me.P_Botones = New System.Windows.Forms.Panel()
        Me.B_Aceptar = New System.Windows.Forms.Button()
        Me.P_Top2 = New System.Windows.Forms.Panel()
        Me.B_Cancelar = New System.Windows.Forms.Button()
        Me.P_Top1 = New System.Windows.Forms.Panel()
        Me.P_Botones.SuspendLayout()
        Me.SuspendLayout()
        '
        'L_Empresa
        '
        Me.L_Empresa.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Empresa.Location = New System.Drawing.Point(8, 18)
        Me.L_Empresa.Name = "L_Empresa"
        Me.L_Empresa.Size = New System.Drawing.Size(72, 16)
        Me.L_Empresa.TabIndex = 0
        Me.L_Empresa.Text = "Empresa:"
        '
        'TB_Empresa
        '
        Me.TB_Empresa.Location = New System.Drawing.Point(88, 16)
        Me.TB_Empresa.Name = "TB_Empresa"
        Me.TB_Empresa.Size = New System.Drawing.Size(328, 20)
        Me.TB_Empresa.TabIndex = 1
        '
        'L_Linea1
        '
        Me.L_Linea1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Linea1.Location = New System.Drawing.Point(8, 46)
        Me.L_Linea1.Name = "L_Linea1"
        Me.L_Linea1.Size = New System.Drawing.Size(72, 16)
        Me.L_Linea1.TabIndex = 2
        Me.L_Linea1.Text = "Línea 1:"
        '
        'TB_Linea1
        '
        Me.TB_Linea1.Location = New System.Drawing.Point(88, 44)
        Me.TB_Linea1.Name = "TB_Linea1"
        Me.TB_Linea1.Size = New System.Drawing.Size(328, 20)
        Me.TB_Linea1.TabIndex = 3
        '
        'L_Linea2
        '
        Me.L_Linea2.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Linea2.Location = New System.Drawing.Point(8, 74)
        Me.L_Linea2.Name = "L_Linea2"
        Me.L_Linea2.Size = New System.Drawing.Size(72, 16)
        Me.L_Linea2.TabIndex = 4
        Me.L_Linea2.Text = "Línea 2:"
        '
        'TB_Linea2
        '
        Me.TB_Linea2.Location = New System.Drawing.Point(88, 72)
        Me.TB_Linea2.Name = "TB_Linea2"
        Me.TB_Linea2.Size = New System.Drawing.Size(328, 20)
        Me.TB_Linea2.TabIndex = 5
        '
        'L_Linea3
        '
        Me.L_Linea3.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Linea3.Location = New System.Drawing.Point(8, 102)
        Me.L_Linea3.Name = "L_Linea3"
        Me.L_Linea3.Size = New System.Drawing.Size(72, 16)
        Me.L_Linea3.TabIndex = 6
        Me.L_Linea3.Text = "Línea 3:"
        '
        'TB_Linea3
        '
        Me.TB_Linea3.Location = New System.Drawing.Point(88, 100)
        Me.TB_Linea3.Name = "TB_Linea3"
        Me.TB_Linea3.Size = New System.Drawing.Size(328, 20)
        Me.TB_Linea3.TabIndex = 7
        '
        'L_Linea4
        '
        Me.L_Linea4.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Linea4.Location = New System.Drawing.Point(8, 130)
        Me.L_Linea4.Name = "L_Linea4"
        Me.L_Linea4.Size = New System.Drawing.Size(72, 16)
        Me.L_Linea4.TabIndex = 8
        Me.L_Linea4.Text = "Línea 4:"
        '
        'TB_Linea4
        '
        Me.TB_Linea4.Location = New System.Drawing.Point(88, 128)
        Me.TB_Linea4.Name = "TB_Linea4"
        Me.TB_Linea4.Size = New System.Drawing.Size(328, 20)
        Me.TB_Linea4.TabIndex = 9
        '
        'L_Linea5
        '
        Me.L_Linea5.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Linea5.Location = New System.Drawing.Point(8, 158)
        Me.L_Linea5.Name = "L_Linea5"
        Me.L_Linea5.Size = New System.Drawing.Size(72, 16)
        Me.L_Linea5.TabIndex = 10
        Me.L_Linea5.Text = "Línea 5:"
        '
        'TB_Linea5
        '
        Me.TB_Linea5.Location = New System.Drawing.Point(88, 156)
        Me.TB_Linea5.Name = "TB_Linea5"
        Me.TB_Linea5.Size = New System.Drawing.Size(328, 20)
        Me.TB_Linea5.TabIndex = 11
        '
        'L_Linea6
        '
        Me.L_Linea6.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Linea6.Location = New System.Drawing.Point(8, 186)
        Me.L_Linea6.Name = "L_Linea6"
        Me.L_Linea6.Size = New System.Drawing.Size(72, 16)
        Me.L_Linea6.TabIndex = 12
        Me.L_Linea6.Text = "Línea 6:"
        '
        'TB_Linea6
        '
        Me.TB_Linea6.Location = New System.Drawing.Point(88, 184)
        Me.TB_Linea6.Name = "TB_Linea6"
        Me.TB_Linea6.Size = New System.Drawing.Size(328, 20)
        Me.TB_Linea6.TabIndex = 13
        '
        'L_Logo
        '
        Me.L_Logo.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Logo.Location = New System.Drawing.Point(8, 214)
        Me.L_Logo.Name = "L_Logo"
        Me.L_Logo.Size = New System.Drawing.Size(72, 16)
        Me.L_Logo.TabIndex = 14
        Me.L_Logo.Text = "Logo:"
        '
        'PB_Logo
        '
        Me.PB_Logo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB_Logo.Location = New System.Drawing.Point(88, 212)
        Me.PB_Logo.Name = "PB_Logo"
        Me.PB_Logo.Size = New System.Drawing.Size(258, 62)
        Me.PB_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB_Logo.TabStop = False
        '
        'B_Logo
        '
        Me.B_Logo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Logo.Location = New System.Drawing.Point(352, 212)
        Me.B_Logo.Name = "B_Logo"
        Me.B_Logo.Size = New System.Drawing.Size(64, 24)
        Me.B_Logo.TabIndex = 15
        Me.B_Logo.Text = "&Elegir..."
        '
        'B_QuitarLogo
        '
        Me.B_QuitarLogo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_QuitarLogo.Location = New System.Drawing.Point(352, 244)
        Me.B_QuitarLogo.Name = "B_QuitarLogo"
        Me.B_QuitarLogo.Size = New System.Drawing.Size(64, 24)
        Me.B_QuitarLogo.TabIndex = 16
        Me.B_QuitarLogo.Text = "&Quitar"
        '
        'P_Botones
        '
        Me.P_Botones.Controls.Add(Me.B_Aceptar)
        Me.P_Botones.Controls.Add(Me.P_Top2)
        Me.P_Botones.Controls.Add(Me.B_Cancelar)
        Me.P_Botones.Controls.Add(Me.P_Top1)
        Me.P_Botones.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.P_Botones.Location = New System.Drawing.Point(0, 288)
        Me.P_Botones.Name = "P_Botones"
        Me.P_Botones.Size = New System.Drawing.Size(424, 48)
        Me.P_Botones.TabIndex = 17
        '
        'B_Aceptar
        '
        Me.B_Aceptar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.B_Aceptar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Aceptar.Location = New System.Drawing.Point(276, 16)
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
        Me.P_Top2.Size = New System.Drawing.Size(424, 1)
        Me.P_Top2.TabIndex = 2
        '
        'B_Cancelar
        '
        Me.B_Cancelar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.B_Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Cancelar.Location = New System.Drawing.Point(348, 16)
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
        Me.P_Top1.Size = New System.Drawing.Size(424, 1)
        Me.P_Top1.TabIndex = 3
        '
        'FormEncabezado
        '
        Me.AcceptButton = Me.B_Aceptar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.B_Cancelar
        Me.ClientSize = New System.Drawing.Size(424, 336)
        Me.Controls.Add(Me.TB_Empresa)
        Me.Controls.Add(Me.L_Empresa)
        Me.Controls.Add(Me.TB_Linea1)
        Me.Controls.Add(Me.L_Linea1)
        Me.Controls.Add(Me.TB_Linea2)
        Me.Controls.Add(Me.L_Linea2)
        Me.Controls.Add(Me.TB_Linea3)
        Me.Controls.Add(Me.L_Linea3)
        Me.Controls.Add(Me.TB_Linea4)
        Me.Controls.Add(Me.L_Linea4)
        Me.Controls.Add(Me.TB_Linea5)
        Me.Controls.Add(Me.L_Linea5)
        Me.Controls.Add(Me.TB_Linea6)
        Me.Controls.Add(Me.L_Linea6)
        Me.Controls.Add(Me.B_QuitarLogo)
        Me.Controls.Add(Me.B_Logo)
        Me.Controls.Add(Me.PB_Logo)
        Me.Controls.Add(Me.L_Logo)
        Me.Controls.Add(Me.P_Botones)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEncabezado"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Encabezado de los informes"
        Me.P_Botones.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
