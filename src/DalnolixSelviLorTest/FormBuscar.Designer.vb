Partial Class FormBuscar
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'Do not modify it using the code editor.
    Private WithEvents B_Agregar As System.Windows.Forms.Button
    Private WithEvents P_Botones As System.Windows.Forms.Panel
    Private WithEvents P_Top2 As System.Windows.Forms.Panel
    Private WithEvents LV_SelviLors As Dalnolix.SelviLor.Test.FormBuscar.ListViewCursor
    Private WithEvents P_Top1 As System.Windows.Forms.Panel
    Private WithEvents B_Cancelar As System.Windows.Forms.Button
    Private WithEvents IL_ListView As System.Windows.Forms.ImageList
    Private WithEvents CH_Nombre As System.Windows.Forms.ColumnHeader
    Private WithEvents CH_Direccion As System.Windows.Forms.ColumnHeader
    Private WithEvents B_Buscar As System.Windows.Forms.Button
    Private WithEvents PB_Progreso As System.Windows.Forms.ProgressBar
    Private WithEvents T_Progreso As System.Windows.Forms.Timer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormBuscar))
        Me.P_Botones = New System.Windows.Forms.Panel
        Me.B_Buscar = New System.Windows.Forms.Button
        Me.B_Agregar = New System.Windows.Forms.Button
        Me.P_Top2 = New System.Windows.Forms.Panel
        Me.B_Cancelar = New System.Windows.Forms.Button
        Me.P_Top1 = New System.Windows.Forms.Panel
        Me.IL_ListView = New System.Windows.Forms.ImageList(Me.components)
        Me.LV_SelviLors = New Dalnolix.SelviLor.Test.FormBuscar.ListViewCursor
        Me.CH_Nombre = New System.Windows.Forms.ColumnHeader
        Me.CH_Direccion = New System.Windows.Forms.ColumnHeader
        Me.PB_Progreso = New System.Windows.Forms.ProgressBar
        Me.T_Progreso = New System.Windows.Forms.Timer(Me.components)
        Me.P_Botones.SuspendLayout()
        Me.SuspendLayout()
        '
        'P_Botones
        '
        Me.P_Botones.Controls.Add(Me.B_Buscar)
        Me.P_Botones.Controls.Add(Me.B_Agregar)
        Me.P_Botones.Controls.Add(Me.P_Top2)
        Me.P_Botones.Controls.Add(Me.B_Cancelar)
        Me.P_Botones.Controls.Add(Me.P_Top1)
        Me.P_Botones.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.P_Botones.Location = New System.Drawing.Point(0, 224)
        Me.P_Botones.Name = "P_Botones"
        Me.P_Botones.Size = New System.Drawing.Size(418, 48)
        Me.P_Botones.TabIndex = 1
        '
        'B_Buscar
        '
        Me.B_Buscar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_Buscar.Enabled = False
        Me.B_Buscar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Buscar.Location = New System.Drawing.Point(16, 16)
        Me.B_Buscar.Name = "B_Buscar"
        Me.B_Buscar.Size = New System.Drawing.Size(96, 24)
        Me.B_Buscar.TabIndex = 4
        Me.B_Buscar.Text = "&Buscar de nuevo"
        '
        'B_Agregar
        '
        Me.B_Agregar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_Agregar.Enabled = False
        Me.B_Agregar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Agregar.Location = New System.Drawing.Point(270, 16)
        Me.B_Agregar.Name = "B_Agregar"
        Me.B_Agregar.Size = New System.Drawing.Size(64, 24)
        Me.B_Agregar.TabIndex = 0
        Me.B_Agregar.Text = "&Agregar"
        '
        'P_Top2
        '
        Me.P_Top2.BackColor = System.Drawing.SystemColors.Window
        Me.P_Top2.Dock = System.Windows.Forms.DockStyle.Top
        Me.P_Top2.Location = New System.Drawing.Point(0, 1)
        Me.P_Top2.Name = "P_Top2"
        Me.P_Top2.Size = New System.Drawing.Size(418, 1)
        Me.P_Top2.TabIndex = 2
        '
        'B_Cancelar
        '
        Me.B_Cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Cancelar.Location = New System.Drawing.Point(342, 16)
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
        Me.P_Top1.Size = New System.Drawing.Size(418, 1)
        Me.P_Top1.TabIndex = 3
        '
        'IL_ListView
        '
        Me.IL_ListView.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.IL_ListView.ImageSize = New System.Drawing.Size(24, 24)
        Me.IL_ListView.ImageStream = CType(resources.GetObject("IL_ListView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IL_ListView.TransparentColor = System.Drawing.Color.Transparent
        '
        'LV_SelviLors
        '
        Me.LV_SelviLors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CH_Nombre, Me.CH_Direccion})
        Me.LV_SelviLors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_SelviLors.FullRowSelect = True
        Me.LV_SelviLors.HideSelection = False
        Me.LV_SelviLors.Location = New System.Drawing.Point(0, 0)
        Me.LV_SelviLors.MultiSelect = False
        Me.LV_SelviLors.Name = "LV_SelviLors"
        Me.LV_SelviLors.Size = New System.Drawing.Size(418, 224)
        Me.LV_SelviLors.SmallImageList = Me.IL_ListView
        Me.LV_SelviLors.TabIndex = 0
        Me.LV_SelviLors.View = System.Windows.Forms.View.Details
        '
        'CH_Nombre
        '
        Me.CH_Nombre.Text = "Nombre"
        Me.CH_Nombre.Width = 200
        '
        'CH_Direccion
        '
        Me.CH_Direccion.Text = "Direccion"
        Me.CH_Direccion.Width = 200
        '
        'PB_Progreso
        '
        Me.PB_Progreso.Location = New System.Drawing.Point(120, 104)
        Me.PB_Progreso.Name = "PB_Progreso"
        Me.PB_Progreso.Size = New System.Drawing.Size(176, 24)
        Me.PB_Progreso.TabIndex = 2
        Me.PB_Progreso.Visible = False
        '
        'FormBuscar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(418, 272)
        Me.Controls.Add(Me.PB_Progreso)
        Me.Controls.Add(Me.LV_SelviLors)
        Me.Controls.Add(Me.P_Botones)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormBuscar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Busqueda de SelviLors"
        Me.P_Botones.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
