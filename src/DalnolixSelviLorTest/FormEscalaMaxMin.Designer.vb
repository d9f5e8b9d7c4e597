Partial Public Class FormEscalaMaxMin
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private WithEvents P_Botones As System.Windows.Forms.Panel
    Private WithEvents B_Aceptar As System.Windows.Forms.Button
    Private WithEvents P_Top2 As System.Windows.Forms.Panel
    Private WithEvents B_Cancelar As System.Windows.Forms.Button
    Private WithEvents P_Top1 As System.Windows.Forms.Panel
    Private WithEvents L_UndMax As System.Windows.Forms.Label
    Private WithEvents NB_EscMax As Dalnolix.SelviLor.Test.EscalasBox
    Private WithEvents NB_EscMin As Dalnolix.SelviLor.Test.EscalasBox
    Private WithEvents L_UndMin As System.Windows.Forms.Label
    Private WithEvents L_EscMax As System.Windows.Forms.Label
    Private WithEvents L_EscMin As System.Windows.Forms.Label
    Private WithEvents GB_Escala As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormEscalaMaxMin))
        Me.P_Botones = New System.Windows.Forms.Panel()
        Me.B_Aceptar = New System.Windows.Forms.Button()
        Me.P_Top2 = New System.Windows.Forms.Panel()
        Me.B_Cancelar = New System.Windows.Forms.Button()
        Me.P_Top1 = New System.Windows.Forms.Panel()
        Me.L_UndMax = New System.Windows.Forms.Label()
        Me.NB_EscMax = New Dalnolix.SelviLor.Test.EscalasBox()
        Me.NB_EscMin = New Dalnolix.SelviLor.Test.EscalasBox()
        Me.L_UndMin = New System.Windows.Forms.Label()
        Me.L_EscMax = New System.Windows.Forms.Label()
        Me.L_EscMin = New System.Windows.Forms.Label()
        Me.GB_Escala = New System.Windows.Forms.GroupBox()
        Me.P_Botones.SuspendLayout()
        Me.GB_Escala.SuspendLayout()
        Me.SuspendLayout()
        '
        'P_Botones
        '
        Me.P_Botones.Controls.Add(Me.B_Aceptar)
        Me.P_Botones.Controls.Add(Me.P_Top2)
        Me.P_Botones.Controls.Add(Me.B_Cancelar)
        Me.P_Botones.Controls.Add(Me.P_Top1)
        Me.P_Botones.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.P_Botones.Location = New System.Drawing.Point(0, 80)
        Me.P_Botones.Name = "P_Botones"
        Me.P_Botones.Size = New System.Drawing.Size(254, 40)
        Me.P_Botones.TabIndex = 1
        '
        'B_Aceptar
        '
        Me.B_Aceptar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.B_Aceptar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Aceptar.Location = New System.Drawing.Point(124, 8)
        Me.B_Aceptar.Name = "B_Aceptar"
        Me.B_Aceptar.Size = New System.Drawing.Size(56, 24)
        Me.B_Aceptar.TabIndex = 0
        Me.B_Aceptar.Text = "&Aceptar"
        '
        'P_Top2
        '
        Me.P_Top2.BackColor = System.Drawing.SystemColors.Window
        Me.P_Top2.Dock = System.Windows.Forms.DockStyle.Top
        Me.P_Top2.Location = New System.Drawing.Point(0, 1)
        Me.P_Top2.Name = "P_Top2"
        Me.P_Top2.Size = New System.Drawing.Size(254, 1)
        Me.P_Top2.TabIndex = 2
        '
        'B_Cancelar
        '
        Me.B_Cancelar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.B_Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Cancelar.Location = New System.Drawing.Point(188, 8)
        Me.B_Cancelar.Name = "B_Cancelar"
        Me.B_Cancelar.Size = New System.Drawing.Size(56, 24)
        Me.B_Cancelar.TabIndex = 1
        Me.B_Cancelar.Text = "&Cancelar"
        '
        'P_Top1
        '
        Me.P_Top1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.P_Top1.Dock = System.Windows.Forms.DockStyle.Top
        Me.P_Top1.Location = New System.Drawing.Point(0, 0)
        Me.P_Top1.Name = "P_Top1"
        Me.P_Top1.Size = New System.Drawing.Size(254, 1)
        Me.P_Top1.TabIndex = 3
        '
        'L_UndMax
        '
        Me.L_UndMax.BackColor = System.Drawing.SystemColors.Control
        Me.L_UndMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_UndMax.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_UndMax.Location = New System.Drawing.Point(176, 20)
        Me.L_UndMax.Name = "L_UndMax"
        Me.L_UndMax.Size = New System.Drawing.Size(48, 18)
        Me.L_UndMax.TabIndex = 2
        Me.L_UndMax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NB_EscMax
        '
        Me.NB_EscMax.Location = New System.Drawing.Point(72, 17)
        Me.NB_EscMax.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NB_EscMax.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.NB_EscMax.Name = "NB_EscMax"
        Me.NB_EscMax.Size = New System.Drawing.Size(96, 20)
        Me.NB_EscMax.TabIndex = 1
        Me.NB_EscMax.Text = "0"
        Me.NB_EscMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_EscMax.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'NB_EscMin
        '
        Me.NB_EscMin.Location = New System.Drawing.Point(72, 41)
        Me.NB_EscMin.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NB_EscMin.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.NB_EscMin.Name = "NB_EscMin"
        Me.NB_EscMin.Size = New System.Drawing.Size(96, 20)
        Me.NB_EscMin.TabIndex = 4
        Me.NB_EscMin.Text = "0"
        Me.NB_EscMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_EscMin.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'L_UndMin
        '
        Me.L_UndMin.BackColor = System.Drawing.SystemColors.Control
        Me.L_UndMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_UndMin.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_UndMin.Location = New System.Drawing.Point(176, 44)
        Me.L_UndMin.Name = "L_UndMin"
        Me.L_UndMin.Size = New System.Drawing.Size(48, 18)
        Me.L_UndMin.TabIndex = 5
        Me.L_UndMin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_EscMax
        '
        Me.L_EscMax.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_EscMax.Location = New System.Drawing.Point(16, 20)
        Me.L_EscMax.Name = "L_EscMax"
        Me.L_EscMax.Size = New System.Drawing.Size(56, 16)
        Me.L_EscMax.TabIndex = 0
        Me.L_EscMax.Text = "Máximo:"
        '
        'L_EscMin
        '
        Me.L_EscMin.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_EscMin.Location = New System.Drawing.Point(16, 44)
        Me.L_EscMin.Name = "L_EscMin"
        Me.L_EscMin.Size = New System.Drawing.Size(56, 16)
        Me.L_EscMin.TabIndex = 3
        Me.L_EscMin.Text = "Minimo:"
        '
        'GB_Escala
        '
        Me.GB_Escala.Controls.Add(Me.L_EscMin)
        Me.GB_Escala.Controls.Add(Me.L_EscMax)
        Me.GB_Escala.Controls.Add(Me.L_UndMin)
        Me.GB_Escala.Controls.Add(Me.NB_EscMin)
        Me.GB_Escala.Controls.Add(Me.NB_EscMax)
        Me.GB_Escala.Controls.Add(Me.L_UndMax)
        Me.GB_Escala.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_Escala.Location = New System.Drawing.Point(8, 2)
        Me.GB_Escala.Name = "GB_Escala"
        Me.GB_Escala.Size = New System.Drawing.Size(240, 72)
        Me.GB_Escala.TabIndex = 0
        Me.GB_Escala.TabStop = False
        '
        'FormEscalaMaxMin
        '
        Me.AcceptButton = Me.B_Aceptar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.B_Cancelar
        Me.ClientSize = New System.Drawing.Size(254, 120)
        Me.Controls.Add(Me.GB_Escala)
        Me.Controls.Add(Me.P_Botones)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEscalaMaxMin"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Escala"
        Me.P_Botones.ResumeLayout(False)
        Me.GB_Escala.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
