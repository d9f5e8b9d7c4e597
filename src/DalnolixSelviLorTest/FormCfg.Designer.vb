Partial Public Class FormCfg
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private WithEvents GB_Vel As System.Windows.Forms.GroupBox
    Private WithEvents GB_Env As System.Windows.Forms.GroupBox
    Private WithEvents L_SensibilidaUndDen As System.Windows.Forms.Label
    Private WithEvents P_Botones As System.Windows.Forms.Panel
    Private WithEvents B_Aceptar As System.Windows.Forms.Button
    Private WithEvents P_Top2 As System.Windows.Forms.Panel
    Private WithEvents B_Cancelar As System.Windows.Forms.Button
    Private WithEvents P_Top1 As System.Windows.Forms.Panel
    Private WithEvents GB_Sensor As System.Windows.Forms.GroupBox
    Private WithEvents L_Sensibilidad As System.Windows.Forms.Label
    Private WithEvents P_SensibilidadLinea As System.Windows.Forms.Panel
    Private WithEvents L_VelFMin As System.Windows.Forms.Label
    Private WithEvents L_EnvFSup As System.Windows.Forms.Label
    Private WithEvents L_EnvFInf As System.Windows.Forms.Label
    Private WithEvents L_VelFminUnd As System.Windows.Forms.Label
    Private WithEvents L_EnvFInfUnd As System.Windows.Forms.Label
    Private WithEvents L_EnvFSupUnd As System.Windows.Forms.Label
    Private WithEvents L_SensibilidadUndNum As System.Windows.Forms.Label
    Private WithEvents NB_EnvFSup As Dalnolix.SelviLor.Test.NumericBox
    Private WithEvents NB_Sensibilidad As Dalnolix.SelviLor.Test.NumericBox
    Private WithEvents NB_VelFMin As Dalnolix.SelviLor.Test.NumericBox
    Private WithEvents NB_EnvFInf As Dalnolix.SelviLor.Test.NumericBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormCfg))
        Me.GB_Vel = New System.Windows.Forms.GroupBox
        Me.L_VelFminUnd = New System.Windows.Forms.Label
        Me.NB_VelFMin = New Dalnolix.SelviLor.Test.NumericBox
        Me.L_VelFMin = New System.Windows.Forms.Label
        Me.GB_Env = New System.Windows.Forms.GroupBox
        Me.L_EnvFSupUnd = New System.Windows.Forms.Label
        Me.L_EnvFInfUnd = New System.Windows.Forms.Label
        Me.NB_EnvFSup = New Dalnolix.SelviLor.Test.NumericBox
        Me.NB_EnvFInf = New Dalnolix.SelviLor.Test.NumericBox
        Me.L_EnvFSup = New System.Windows.Forms.Label
        Me.L_EnvFInf = New System.Windows.Forms.Label
        Me.P_Botones = New System.Windows.Forms.Panel
        Me.B_Aceptar = New System.Windows.Forms.Button
        Me.P_Top2 = New System.Windows.Forms.Panel
        Me.B_Cancelar = New System.Windows.Forms.Button
        Me.P_Top1 = New System.Windows.Forms.Panel
        Me.GB_Sensor = New System.Windows.Forms.GroupBox
        Me.NB_Sensibilidad = New Dalnolix.SelviLor.Test.NumericBox
        Me.L_Sensibilidad = New System.Windows.Forms.Label
        Me.L_SensibilidaUndDen = New System.Windows.Forms.Label
        Me.P_SensibilidadLinea = New System.Windows.Forms.Panel
        Me.L_SensibilidadUndNum = New System.Windows.Forms.Label
        Me.GB_Vel.SuspendLayout()
        Me.GB_Env.SuspendLayout()
        Me.P_Botones.SuspendLayout()
        Me.GB_Sensor.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB_Vel
        '
        Me.GB_Vel.Controls.Add(Me.L_VelFminUnd)
        Me.GB_Vel.Controls.Add(Me.NB_VelFMin)
        Me.GB_Vel.Controls.Add(Me.L_VelFMin)
        Me.GB_Vel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_Vel.Location = New System.Drawing.Point(8, 72)
        Me.GB_Vel.Name = "GB_Vel"
        Me.GB_Vel.Size = New System.Drawing.Size(280, 56)
        Me.GB_Vel.TabIndex = 1
        Me.GB_Vel.TabStop = False
        Me.GB_Vel.Text = "Velocidad"
        '
        'L_VelFminUnd
        '
        Me.L_VelFminUnd.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_VelFminUnd.Location = New System.Drawing.Point(240, 26)
        Me.L_VelFminUnd.Name = "L_VelFminUnd"
        Me.L_VelFminUnd.Size = New System.Drawing.Size(20, 16)
        Me.L_VelFminUnd.TabIndex = 9
        Me.L_VelFminUnd.Text = "Hz"
        '
        'NB_VelFMin
        '
        Me.NB_VelFMin.DecimalPlaces = 1
        Me.NB_VelFMin.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_VelFMin.Location = New System.Drawing.Point(128, 24)
        Me.NB_VelFMin.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.NB_VelFMin.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NB_VelFMin.Name = "NB_VelFMin"
        Me.NB_VelFMin.NullEnable = False
        Me.NB_VelFMin.NullText = ""
        Me.NB_VelFMin.NullValue = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.NB_VelFMin.Size = New System.Drawing.Size(104, 20)
        Me.NB_VelFMin.TabIndex = 8
        Me.NB_VelFMin.Text = "5,0"
        Me.NB_VelFMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_VelFMin.Value = New Decimal(New Integer() {50, 0, 0, 65536})
        '
        'L_VelFMin
        '
        Me.L_VelFMin.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_VelFMin.Location = New System.Drawing.Point(16, 26)
        Me.L_VelFMin.Name = "L_VelFMin"
        Me.L_VelFMin.Size = New System.Drawing.Size(112, 16)
        Me.L_VelFMin.TabIndex = 2
        Me.L_VelFMin.Text = "Frecuencia mínima:"
        '
        'GB_Env
        '
        Me.GB_Env.Controls.Add(Me.L_EnvFSupUnd)
        Me.GB_Env.Controls.Add(Me.L_EnvFInfUnd)
        Me.GB_Env.Controls.Add(Me.NB_EnvFSup)
        Me.GB_Env.Controls.Add(Me.NB_EnvFInf)
        Me.GB_Env.Controls.Add(Me.L_EnvFSup)
        Me.GB_Env.Controls.Add(Me.L_EnvFInf)
        Me.GB_Env.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_Env.Location = New System.Drawing.Point(8, 136)
        Me.GB_Env.Name = "GB_Env"
        Me.GB_Env.Size = New System.Drawing.Size(280, 80)
        Me.GB_Env.TabIndex = 2
        Me.GB_Env.TabStop = False
        Me.GB_Env.Text = "Envolvente"
        '
        'L_EnvFSupUnd
        '
        Me.L_EnvFSupUnd.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_EnvFSupUnd.Location = New System.Drawing.Point(240, 50)
        Me.L_EnvFSupUnd.Name = "L_EnvFSupUnd"
        Me.L_EnvFSupUnd.Size = New System.Drawing.Size(20, 16)
        Me.L_EnvFSupUnd.TabIndex = 11
        Me.L_EnvFSupUnd.Text = "Hz"
        '
        'L_EnvFInfUnd
        '
        Me.L_EnvFInfUnd.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_EnvFInfUnd.Location = New System.Drawing.Point(240, 26)
        Me.L_EnvFInfUnd.Name = "L_EnvFInfUnd"
        Me.L_EnvFInfUnd.Size = New System.Drawing.Size(20, 16)
        Me.L_EnvFInfUnd.TabIndex = 10
        Me.L_EnvFInfUnd.Text = "Hz"
        '
        'NB_EnvFSup
        '
        Me.NB_EnvFSup.DecimalPlaces = 1
        Me.NB_EnvFSup.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_EnvFSup.Location = New System.Drawing.Point(128, 48)
        Me.NB_EnvFSup.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NB_EnvFSup.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NB_EnvFSup.Name = "NB_EnvFSup"
        Me.NB_EnvFSup.NullEnable = False
        Me.NB_EnvFSup.NullText = ""
        Me.NB_EnvFSup.NullValue = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.NB_EnvFSup.Size = New System.Drawing.Size(104, 20)
        Me.NB_EnvFSup.TabIndex = 9
        Me.NB_EnvFSup.Text = "5000,0"
        Me.NB_EnvFSup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_EnvFSup.Value = New Decimal(New Integer() {50000, 0, 0, 65536})
        '
        'NB_EnvFInf
        '
        Me.NB_EnvFInf.DecimalPlaces = 1
        Me.NB_EnvFInf.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_EnvFInf.Location = New System.Drawing.Point(128, 24)
        Me.NB_EnvFInf.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NB_EnvFInf.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NB_EnvFInf.Name = "NB_EnvFInf"
        Me.NB_EnvFInf.NullEnable = False
        Me.NB_EnvFInf.NullText = ""
        Me.NB_EnvFInf.NullValue = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.NB_EnvFInf.Size = New System.Drawing.Size(104, 20)
        Me.NB_EnvFInf.TabIndex = 8
        Me.NB_EnvFInf.Text = "1000,0"
        Me.NB_EnvFInf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_EnvFInf.Value = New Decimal(New Integer() {10000, 0, 0, 65536})
        '
        'L_EnvFSup
        '
        Me.L_EnvFSup.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_EnvFSup.Location = New System.Drawing.Point(16, 50)
        Me.L_EnvFSup.Name = "L_EnvFSup"
        Me.L_EnvFSup.Size = New System.Drawing.Size(112, 16)
        Me.L_EnvFSup.TabIndex = 5
        Me.L_EnvFSup.Text = "Frecuencia superior:"
        '
        'L_EnvFInf
        '
        Me.L_EnvFInf.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_EnvFInf.Location = New System.Drawing.Point(16, 26)
        Me.L_EnvFInf.Name = "L_EnvFInf"
        Me.L_EnvFInf.Size = New System.Drawing.Size(112, 16)
        Me.L_EnvFInf.TabIndex = 4
        Me.L_EnvFInf.Text = "Frecuencia inferior:"
        '
        'P_Botones
        '
        Me.P_Botones.Controls.Add(Me.B_Aceptar)
        Me.P_Botones.Controls.Add(Me.P_Top2)
        Me.P_Botones.Controls.Add(Me.B_Cancelar)
        Me.P_Botones.Controls.Add(Me.P_Top1)
        Me.P_Botones.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.P_Botones.Location = New System.Drawing.Point(0, 232)
        Me.P_Botones.Name = "P_Botones"
        Me.P_Botones.Size = New System.Drawing.Size(298, 48)
        Me.P_Botones.TabIndex = 12
        '
        'B_Aceptar
        '
        Me.B_Aceptar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.B_Aceptar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Aceptar.Location = New System.Drawing.Point(150, 16)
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
        Me.P_Top2.Size = New System.Drawing.Size(298, 1)
        Me.P_Top2.TabIndex = 2
        '
        'B_Cancelar
        '
        Me.B_Cancelar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.B_Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Cancelar.Location = New System.Drawing.Point(222, 16)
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
        Me.P_Top1.Size = New System.Drawing.Size(298, 1)
        Me.P_Top1.TabIndex = 3
        '
        'GB_Sensor
        '
        Me.GB_Sensor.Controls.Add(Me.NB_Sensibilidad)
        Me.GB_Sensor.Controls.Add(Me.L_Sensibilidad)
        Me.GB_Sensor.Controls.Add(Me.L_SensibilidaUndDen)
        Me.GB_Sensor.Controls.Add(Me.P_SensibilidadLinea)
        Me.GB_Sensor.Controls.Add(Me.L_SensibilidadUndNum)
        Me.GB_Sensor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_Sensor.Location = New System.Drawing.Point(8, 8)
        Me.GB_Sensor.Name = "GB_Sensor"
        Me.GB_Sensor.Size = New System.Drawing.Size(280, 56)
        Me.GB_Sensor.TabIndex = 13
        Me.GB_Sensor.TabStop = False
        Me.GB_Sensor.Text = "Acelerómetro"
        '
        'NB_Sensibilidad
        '
        Me.NB_Sensibilidad.DecimalPlaces = 2
        Me.NB_Sensibilidad.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_Sensibilidad.Location = New System.Drawing.Point(128, 24)
        Me.NB_Sensibilidad.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NB_Sensibilidad.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NB_Sensibilidad.Name = "NB_Sensibilidad"
        Me.NB_Sensibilidad.NullEnable = False
        Me.NB_Sensibilidad.NullText = ""
        Me.NB_Sensibilidad.NullValue = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.NB_Sensibilidad.Size = New System.Drawing.Size(104, 20)
        Me.NB_Sensibilidad.TabIndex = 7
        Me.NB_Sensibilidad.Text = "100,00"
        Me.NB_Sensibilidad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_Sensibilidad.Value = New Decimal(New Integer() {10000, 0, 0, 131072})
        '
        'L_Sensibilidad
        '
        Me.L_Sensibilidad.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Sensibilidad.Location = New System.Drawing.Point(16, 26)
        Me.L_Sensibilidad.Name = "L_Sensibilidad"
        Me.L_Sensibilidad.Size = New System.Drawing.Size(112, 16)
        Me.L_Sensibilidad.TabIndex = 2
        Me.L_Sensibilidad.Text = "Sensibilidad:"
        '
        'L_SensibilidaUndDen
        '
        Me.L_SensibilidaUndDen.BackColor = System.Drawing.SystemColors.Control
        Me.L_SensibilidaUndDen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SensibilidaUndDen.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_SensibilidaUndDen.Location = New System.Drawing.Point(238, 34)
        Me.L_SensibilidaUndDen.Name = "L_SensibilidaUndDen"
        Me.L_SensibilidaUndDen.Size = New System.Drawing.Size(32, 12)
        Me.L_SensibilidaUndDen.TabIndex = 6
        Me.L_SensibilidaUndDen.Text = "g"
        Me.L_SensibilidaUndDen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'P_SensibilidadLinea
        '
        Me.P_SensibilidadLinea.BackColor = System.Drawing.Color.RoyalBlue
        Me.P_SensibilidadLinea.Location = New System.Drawing.Point(240, 33)
        Me.P_SensibilidadLinea.Name = "P_SensibilidadLinea"
        Me.P_SensibilidadLinea.Size = New System.Drawing.Size(28, 1)
        Me.P_SensibilidadLinea.TabIndex = 5
        '
        'L_SensibilidadUndNum
        '
        Me.L_SensibilidadUndNum.BackColor = System.Drawing.SystemColors.Control
        Me.L_SensibilidadUndNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SensibilidadUndNum.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_SensibilidadUndNum.Location = New System.Drawing.Point(238, 21)
        Me.L_SensibilidadUndNum.Name = "L_SensibilidadUndNum"
        Me.L_SensibilidadUndNum.Size = New System.Drawing.Size(32, 12)
        Me.L_SensibilidadUndNum.TabIndex = 4
        Me.L_SensibilidadUndNum.Text = "mV"
        Me.L_SensibilidadUndNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormCfg
        '
        Me.AcceptButton = Me.B_Aceptar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.B_Cancelar
        Me.ClientSize = New System.Drawing.Size(298, 280)
        Me.Controls.Add(Me.GB_Sensor)
        Me.Controls.Add(Me.P_Botones)
        Me.Controls.Add(Me.GB_Env)
        Me.Controls.Add(Me.GB_Vel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCfg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuración del SelviLor"
        Me.GB_Vel.ResumeLayout(False)
        Me.GB_Env.ResumeLayout(False)
        Me.P_Botones.ResumeLayout(False)
        Me.GB_Sensor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
