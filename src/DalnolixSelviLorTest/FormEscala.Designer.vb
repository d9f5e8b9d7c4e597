Partial Public Class FormEscala

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms.
    'No lo modifique con el editor de código.
    Private WithEvents P_Botones As System.Windows.Forms.Panel
    Private WithEvents B_Aceptar As System.Windows.Forms.Button
    Private WithEvents P_Top2 As System.Windows.Forms.Panel
    Private WithEvents B_Cancelar As System.Windows.Forms.Button
    Private WithEvents P_Top1 As System.Windows.Forms.Panel
    Private WithEvents GB_Escala As System.Windows.Forms.GroupBox
    Private WithEvents L_Unidad As System.Windows.Forms.Label
    Private WithEvents NB_Escala As EscalasBox
    Private WithEvents L_Escala As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormEscala))
        Me.P_Botones = New System.Windows.Forms.Panel
        Me.B_Aceptar = New System.Windows.Forms.Button
        Me.P_Top2 = New System.Windows.Forms.Panel
        Me.B_Cancelar = New System.Windows.Forms.Button
        Me.P_Top1 = New System.Windows.Forms.Panel
        Me.L_Unidad = New System.Windows.Forms.Label
        Me.NB_Escala = New Dalnolix.SelviLor.Test.EscalasBox
        Me.L_Escala = New System.Windows.Forms.Label
        Me.GB_Escala = New System.Windows.Forms.GroupBox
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
        Me.P_Botones.Location = New System.Drawing.Point(0, 56)
        Me.P_Botones.Name = "P_Botones"
        Me.P_Botones.Size = New System.Drawing.Size(254, 40)
        Me.P_Botones.TabIndex = 1
        '
        'B_Aceptar
        '
        Me.B_Aceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.B_Cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        'L_Unidad
        '
        Me.L_Unidad.BackColor = System.Drawing.SystemColors.Control
        Me.L_Unidad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Unidad.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Unidad.Location = New System.Drawing.Point(176, 20)
        Me.L_Unidad.Name = "L_Unidad"
        Me.L_Unidad.Size = New System.Drawing.Size(48, 18)
        Me.L_Unidad.TabIndex = 2
        Me.L_Unidad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NB_Escala
        '
        Me.NB_Escala.Location = New System.Drawing.Point(72, 17)
        Me.NB_Escala.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NB_Escala.Minimum = New Decimal(New Integer() {1, 0, 0, 393216})
        Me.NB_Escala.Name = "NB_Escala"
        Me.NB_Escala.Size = New System.Drawing.Size(96, 20)
        Me.NB_Escala.TabIndex = 1
        Me.NB_Escala.Text = "0"
        Me.NB_Escala.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NB_Escala.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'L_Escala
        '
        Me.L_Escala.ForeColor = System.Drawing.Color.RoyalBlue
        Me.L_Escala.Location = New System.Drawing.Point(16, 20)
        Me.L_Escala.Name = "L_Escala"
        Me.L_Escala.Size = New System.Drawing.Size(56, 16)
        Me.L_Escala.TabIndex = 0
        Me.L_Escala.Text = "Máximo:"
        '
        'GB_Escala
        '
        Me.GB_Escala.Controls.Add(Me.L_Escala)
        Me.GB_Escala.Controls.Add(Me.NB_Escala)
        Me.GB_Escala.Controls.Add(Me.L_Unidad)
        Me.GB_Escala.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_Escala.Location = New System.Drawing.Point(8, 2)
        Me.GB_Escala.Name = "GB_Escala"
        Me.GB_Escala.Size = New System.Drawing.Size(240, 46)
        Me.GB_Escala.TabIndex = 0
        Me.GB_Escala.TabStop = False
        '
        'FormEscala
        '
        Me.AcceptButton = Me.B_Aceptar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.B_Cancelar
        Me.ClientSize = New System.Drawing.Size(254, 96)
        Me.Controls.Add(Me.GB_Escala)
        Me.Controls.Add(Me.P_Botones)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEscala"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Escala"
        Me.P_Botones.ResumeLayout(False)
        Me.GB_Escala.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
