Partial Class MacBox
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TB_Borde = New System.Windows.Forms.TextBox
        Me.L_Sep5 = New System.Windows.Forms.Label
        Me.L_Sep4 = New System.Windows.Forms.Label
        Me.L_Sep3 = New System.Windows.Forms.Label
        Me.L_Sep2 = New System.Windows.Forms.Label
        Me.L_Sep1 = New System.Windows.Forms.Label
        Me.HB_Dir0 = New MacBox.HexaBox
        Me.HB_Dir1 = New MacBox.HexaBox
        Me.HB_Dir2 = New MacBox.HexaBox
        Me.HB_Dir3 = New MacBox.HexaBox
        Me.HB_Dir4 = New MacBox.HexaBox
        Me.HB_Dir5 = New MacBox.HexaBox
        Me.SuspendLayout()
        '
        'TB_Borde
        '
        Me.TB_Borde.BackColor = System.Drawing.SystemColors.Window
        Me.TB_Borde.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_Borde.Enabled = False
        Me.TB_Borde.Location = New System.Drawing.Point(0, 0)
        Me.TB_Borde.MaxLength = 32
        Me.TB_Borde.Name = "TB_Borde"
        Me.TB_Borde.Size = New System.Drawing.Size(130, 20)
        Me.TB_Borde.TabIndex = 0
        Me.TB_Borde.TabStop = False
        Me.TB_Borde.Text = ""
        '
        'L_Sep5
        '
        Me.L_Sep5.BackColor = System.Drawing.SystemColors.Window
        Me.L_Sep5.Location = New System.Drawing.Point(104, 2)
        Me.L_Sep5.Name = "L_Sep5"
        Me.L_Sep5.Size = New System.Drawing.Size(5, 16)
        Me.L_Sep5.TabIndex = 10
        Me.L_Sep5.Text = ":"
        Me.L_Sep5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_Sep4
        '
        Me.L_Sep4.BackColor = System.Drawing.SystemColors.Window
        Me.L_Sep4.Location = New System.Drawing.Point(83, 2)
        Me.L_Sep4.Name = "L_Sep4"
        Me.L_Sep4.Size = New System.Drawing.Size(5, 16)
        Me.L_Sep4.TabIndex = 8
        Me.L_Sep4.Text = ":"
        Me.L_Sep4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_Sep3
        '
        Me.L_Sep3.BackColor = System.Drawing.SystemColors.Window
        Me.L_Sep3.Location = New System.Drawing.Point(62, 2)
        Me.L_Sep3.Name = "L_Sep3"
        Me.L_Sep3.Size = New System.Drawing.Size(5, 16)
        Me.L_Sep3.TabIndex = 6
        Me.L_Sep3.Text = ":"
        Me.L_Sep3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_Sep2
        '
        Me.L_Sep2.BackColor = System.Drawing.SystemColors.Window
        Me.L_Sep2.Location = New System.Drawing.Point(41, 2)
        Me.L_Sep2.Name = "L_Sep2"
        Me.L_Sep2.Size = New System.Drawing.Size(5, 16)
        Me.L_Sep2.TabIndex = 4
        Me.L_Sep2.Text = ":"
        Me.L_Sep2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_Sep1
        '
        Me.L_Sep1.BackColor = System.Drawing.SystemColors.Window
        Me.L_Sep1.Location = New System.Drawing.Point(20, 2)
        Me.L_Sep1.Name = "L_Sep1"
        Me.L_Sep1.Size = New System.Drawing.Size(5, 16)
        Me.L_Sep1.TabIndex = 2
        Me.L_Sep1.Text = ":"
        Me.L_Sep1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HB_Dir0
        '
        Me.HB_Dir0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.HB_Dir0.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.HB_Dir0.Location = New System.Drawing.Point(109, 4)
        Me.HB_Dir0.MaxLength = 2
        Me.HB_Dir0.Name = "HB_Dir0"
        Me.HB_Dir0.Size = New System.Drawing.Size(16, 13)
        Me.HB_Dir0.TabIndex = 11
        Me.HB_Dir0.TabStop = False
        Me.HB_Dir0.Text = ""
        Me.HB_Dir0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'HB_Dir1
        '
        Me.HB_Dir1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.HB_Dir1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.HB_Dir1.Location = New System.Drawing.Point(88, 4)
        Me.HB_Dir1.MaxLength = 2
        Me.HB_Dir1.Name = "HB_Dir1"
        Me.HB_Dir1.Size = New System.Drawing.Size(16, 13)
        Me.HB_Dir1.TabIndex = 9
        Me.HB_Dir1.TabStop = False
        Me.HB_Dir1.Text = ""
        Me.HB_Dir1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'HB_Dir2
        '
        Me.HB_Dir2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.HB_Dir2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.HB_Dir2.Location = New System.Drawing.Point(67, 4)
        Me.HB_Dir2.MaxLength = 2
        Me.HB_Dir2.Name = "HB_Dir2"
        Me.HB_Dir2.Size = New System.Drawing.Size(16, 13)
        Me.HB_Dir2.TabIndex = 7
        Me.HB_Dir2.TabStop = False
        Me.HB_Dir2.Text = ""
        Me.HB_Dir2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'HB_Dir3
        '
        Me.HB_Dir3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.HB_Dir3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.HB_Dir3.Location = New System.Drawing.Point(46, 4)
        Me.HB_Dir3.MaxLength = 2
        Me.HB_Dir3.Name = "HB_Dir3"
        Me.HB_Dir3.Size = New System.Drawing.Size(16, 13)
        Me.HB_Dir3.TabIndex = 5
        Me.HB_Dir3.TabStop = False
        Me.HB_Dir3.Text = ""
        Me.HB_Dir3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'HB_Dir4
        '
        Me.HB_Dir4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.HB_Dir4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.HB_Dir4.Location = New System.Drawing.Point(25, 4)
        Me.HB_Dir4.MaxLength = 2
        Me.HB_Dir4.Name = "HB_Dir4"
        Me.HB_Dir4.Size = New System.Drawing.Size(16, 13)
        Me.HB_Dir4.TabIndex = 3
        Me.HB_Dir4.TabStop = False
        Me.HB_Dir4.Text = ""
        Me.HB_Dir4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'HB_Dir5
        '
        Me.HB_Dir5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.HB_Dir5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.HB_Dir5.Location = New System.Drawing.Point(4, 4)
        Me.HB_Dir5.MaxLength = 2
        Me.HB_Dir5.Name = "HB_Dir5"
        Me.HB_Dir5.Size = New System.Drawing.Size(16, 13)
        Me.HB_Dir5.TabIndex = 1
        Me.HB_Dir5.Text = ""
        Me.HB_Dir5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MacBox
        '
        Me.Controls.Add(Me.L_Sep5)
        Me.Controls.Add(Me.L_Sep4)
        Me.Controls.Add(Me.L_Sep3)
        Me.Controls.Add(Me.L_Sep2)
        Me.Controls.Add(Me.L_Sep1)
        Me.Controls.Add(Me.HB_Dir0)
        Me.Controls.Add(Me.HB_Dir1)
        Me.Controls.Add(Me.HB_Dir2)
        Me.Controls.Add(Me.HB_Dir3)
        Me.Controls.Add(Me.HB_Dir4)
        Me.Controls.Add(Me.HB_Dir5)
        Me.Controls.Add(Me.TB_Borde)
        Me.Name = "MacBox"
        Me.Size = New System.Drawing.Size(130, 20)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TB_Borde As System.Windows.Forms.TextBox
    Private WithEvents L_Sep5 As System.Windows.Forms.Label
    Private WithEvents L_Sep4 As System.Windows.Forms.Label
    Private WithEvents L_Sep3 As System.Windows.Forms.Label
    Private WithEvents L_Sep2 As System.Windows.Forms.Label
    Private WithEvents L_Sep1 As System.Windows.Forms.Label
    Private WithEvents HB_Dir0 As HexaBox
    Private WithEvents HB_Dir1 As HexaBox
    Private WithEvents HB_Dir2 As HexaBox
    Private WithEvents HB_Dir3 As HexaBox
    Private WithEvents HB_Dir4 As HexaBox
    Private WithEvents HB_Dir5 As HexaBox

End Class
