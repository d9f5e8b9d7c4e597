Partial Class FormEtiqueta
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

    Private WithEvents TB_Nombre As System.Windows.Forms.TextBox
    Private WithEvents L_Nombre As System.Windows.Forms.Label
    Private WithEvents B_Cancelar As System.Windows.Forms.Button
    Private WithEvents L_Frecuencia As System.Windows.Forms.Label
    Private WithEvents NB_FrecCpm As NumericBox
    Private WithEvents CB_FrecUnidad As ComboBox
    Private WithEvents NB_FrecX As NumericBox
    Private WithEvents NB_FreckHz As NumericBox
    Private WithEvents NB_FrecHz As NumericBox
    Private WithEvents B_Aceptar As System.Windows.Forms.Button
    Private WithEvents P_Botones As System.Windows.Forms.Panel
    Private WithEvents P_Top2 As System.Windows.Forms.Panel
    Private WithEvents P_Top1 As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.NB_FrecCpm = New Dalnolix.SelviLor.Test.NumericBox
        Me.CB_FrecUnidad = New System.Windows.Forms.ComboBox
        Me.NB_FrecX = New Dalnolix.SelviLor.Test.NumericBox
        Me.NB_FreckHz = New Dalnolix.SelviLor.Test.NumericBox
        Me.NB_FrecHz = New Dalnolix.SelviLor.Test.NumericBox
        Me.TB_Nombre = New System.Windows.Forms.TextBox
        Me.L_Nombre = New System.Windows.Forms.Label
        Me.L_Frecuencia = New System.Windows.Forms.Label
        Me.B_Cancelar = New System.Windows.Forms.Button
        Me.B_Aceptar = New System.Windows.Forms.Button
        Me.P_Botones = New System.Windows.Forms.Panel
        Me.P_Top2 = New System.Windows.Forms.Panel
        Me.P_Top1 = New System.Windows.Forms.Panel
        Me.P_Botones.SuspendLayout()
        Me.SuspendLayout()
        '
        'NB_FrecCpm
        '
        Me.NB_FrecCpm.DecimalPlaces = 0
        Me.NB_FrecCpm.Enabled = False
        Me.NB_FrecCpm.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NB_FrecCpm.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_FrecCpm.Location = New System.Drawing.Point(88, 40)
        Me.NB_FrecCpm.Maximum = New Decimal(New Integer() {1200000, 0, 0, 0})
        Me.NB_FrecCpm.MaxLength = 32
        Me.NB_FrecCpm.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NB_FrecCpm.Name = "NB_FrecCpm"
        Me.NB_FrecCpm.NullEnable = True
        Me.NB_FrecCpm.NullText = ""
        Me.NB_FrecCpm.NullValue = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.NB_FrecCpm.Size = New System.Drawing.Size(104, 21)
        Me.NB_FrecCpm.TabIndex = 3
        Me.NB_FrecCpm.Text = "3000"
        Me.NB_FrecCpm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_FrecCpm.Value = New Decimal(New Integer() {3000, 0, 0, 0})
        '
        'CB_FrecUnidad
        '
        Me.CB_FrecUnidad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_FrecUnidad.Items.AddRange(New Object() {"CPM", "Hz", "kHz", "X"})
        Me.CB_FrecUnidad.Location = New System.Drawing.Point(196, 40)
        Me.CB_FrecUnidad.Name = "CB_FrecUnidad"
        Me.CB_FrecUnidad.Size = New System.Drawing.Size(60, 21)
        Me.CB_FrecUnidad.TabIndex = 7
        '
        'NB_FrecX
        '
        Me.NB_FrecX.DecimalPlaces = 3
        Me.NB_FrecX.Enabled = False
        Me.NB_FrecX.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NB_FrecX.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_FrecX.Location = New System.Drawing.Point(88, 40)
        Me.NB_FrecX.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NB_FrecX.MaxLength = 32
        Me.NB_FrecX.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NB_FrecX.Name = "NB_FrecX"
        Me.NB_FrecX.NullEnable = True
        Me.NB_FrecX.NullText = ""
        Me.NB_FrecX.NullValue = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.NB_FrecX.Size = New System.Drawing.Size(104, 21)
        Me.NB_FrecX.TabIndex = 4
        Me.NB_FrecX.Text = "0,000"
        Me.NB_FrecX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_FrecX.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'NB_FreckHz
        '
        Me.NB_FreckHz.DecimalPlaces = 2
        Me.NB_FreckHz.Enabled = False
        Me.NB_FreckHz.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NB_FreckHz.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_FreckHz.Location = New System.Drawing.Point(88, 40)
        Me.NB_FreckHz.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NB_FreckHz.MaxLength = 32
        Me.NB_FreckHz.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NB_FreckHz.Name = "NB_FreckHz"
        Me.NB_FreckHz.NullEnable = True
        Me.NB_FreckHz.NullText = ""
        Me.NB_FreckHz.NullValue = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.NB_FreckHz.Size = New System.Drawing.Size(104, 21)
        Me.NB_FreckHz.TabIndex = 5
        Me.NB_FreckHz.Text = "0,05"
        Me.NB_FreckHz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_FreckHz.Value = New Decimal(New Integer() {5, 0, 0, 131072})
        '
        'NB_FrecHz
        '
        Me.NB_FrecHz.DecimalPlaces = 2
        Me.NB_FrecHz.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NB_FrecHz.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_FrecHz.Location = New System.Drawing.Point(88, 40)
        Me.NB_FrecHz.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
        Me.NB_FrecHz.MaxLength = 32
        Me.NB_FrecHz.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NB_FrecHz.Name = "NB_FrecHz"
        Me.NB_FrecHz.NullEnable = True
        Me.NB_FrecHz.NullText = ""
        Me.NB_FrecHz.NullValue = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.NB_FrecHz.Size = New System.Drawing.Size(104, 21)
        Me.NB_FrecHz.TabIndex = 6
        Me.NB_FrecHz.Text = "50,00"
        Me.NB_FrecHz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_FrecHz.Value = New Decimal(New Integer() {5000, 0, 0, 131072})
        '
        'TB_Nombre
        '
        Me.TB_Nombre.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_Nombre.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TB_Nombre.Location = New System.Drawing.Point(88, 12)
        Me.TB_Nombre.MaxLength = 49
        Me.TB_Nombre.Name = "TB_Nombre"
        Me.TB_Nombre.Size = New System.Drawing.Size(168, 20)
        Me.TB_Nombre.TabIndex = 1
        Me.TB_Nombre.Text = ""
        '
        'L_Nombre
        '
        Me.L_Nombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Nombre.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Nombre.Location = New System.Drawing.Point(16, 14)
        Me.L_Nombre.Name = "L_Nombre"
        Me.L_Nombre.Size = New System.Drawing.Size(72, 16)
        Me.L_Nombre.TabIndex = 0
        Me.L_Nombre.Text = "Nombre:"
        '
        'L_Frecuencia
        '
        Me.L_Frecuencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Frecuencia.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Frecuencia.Location = New System.Drawing.Point(16, 42)
        Me.L_Frecuencia.Name = "L_Frecuencia"
        Me.L_Frecuencia.Size = New System.Drawing.Size(72, 16)
        Me.L_Frecuencia.TabIndex = 2
        Me.L_Frecuencia.Text = "Frecuencia:"
        '
        'B_Cancelar
        '
        Me.B_Cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Cancelar.Location = New System.Drawing.Point(200, 16)
        Me.B_Cancelar.Name = "B_Cancelar"
        Me.B_Cancelar.Size = New System.Drawing.Size(64, 24)
        Me.B_Cancelar.TabIndex = 1
        Me.B_Cancelar.Text = "&Cancelar"
        '
        'B_Aceptar
        '
        Me.B_Aceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_Aceptar.BackColor = System.Drawing.Color.Transparent
        Me.B_Aceptar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Aceptar.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.B_Aceptar.Location = New System.Drawing.Point(128, 16)
        Me.B_Aceptar.Name = "B_Aceptar"
        Me.B_Aceptar.Size = New System.Drawing.Size(64, 24)
        Me.B_Aceptar.TabIndex = 0
        Me.B_Aceptar.Text = "&Aceptar"
        '
        'P_Botones
        '
        Me.P_Botones.Controls.Add(Me.P_Top2)
        Me.P_Botones.Controls.Add(Me.P_Top1)
        Me.P_Botones.Controls.Add(Me.B_Aceptar)
        Me.P_Botones.Controls.Add(Me.B_Cancelar)
        Me.P_Botones.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.P_Botones.Location = New System.Drawing.Point(0, 72)
        Me.P_Botones.Name = "P_Botones"
        Me.P_Botones.Size = New System.Drawing.Size(274, 48)
        Me.P_Botones.TabIndex = 8
        '
        'P_Top2
        '
        Me.P_Top2.BackColor = System.Drawing.SystemColors.Window
        Me.P_Top2.Dock = System.Windows.Forms.DockStyle.Top
        Me.P_Top2.Location = New System.Drawing.Point(0, 1)
        Me.P_Top2.Name = "P_Top2"
        Me.P_Top2.Size = New System.Drawing.Size(274, 1)
        Me.P_Top2.TabIndex = 2
        '
        'P_Top1
        '
        Me.P_Top1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.P_Top1.Dock = System.Windows.Forms.DockStyle.Top
        Me.P_Top1.Location = New System.Drawing.Point(0, 0)
        Me.P_Top1.Name = "P_Top1"
        Me.P_Top1.Size = New System.Drawing.Size(274, 1)
        Me.P_Top1.TabIndex = 3
        '
        'FormEtiqueta
        '
        Me.AcceptButton = Me.B_Aceptar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.B_Cancelar
        Me.ClientSize = New System.Drawing.Size(274, 120)
        Me.Controls.Add(Me.P_Botones)
        Me.Controls.Add(Me.L_Frecuencia)
        Me.Controls.Add(Me.L_Nombre)
        Me.Controls.Add(Me.TB_Nombre)
        Me.Controls.Add(Me.NB_FrecHz)
        Me.Controls.Add(Me.NB_FreckHz)
        Me.Controls.Add(Me.NB_FrecX)
        Me.Controls.Add(Me.NB_FrecCpm)
        Me.Controls.Add(Me.CB_FrecUnidad)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEtiqueta"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Propiedad de la Etiqueta"
        Me.P_Botones.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
