Option Explicit On
Option Strict On

Partial Class FormSelviLors
	Inherits System.Windows.Forms.Form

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
	Friend WithEvents P_Botones As System.Windows.Forms.Panel
	Friend WithEvents B_Aceptar As System.Windows.Forms.Button
	Friend WithEvents P_Top2 As System.Windows.Forms.Panel
	Friend WithEvents B_Cancelar As System.Windows.Forms.Button
	Friend WithEvents P_Top1 As System.Windows.Forms.Panel
	Private WithEvents LV_SelviLors As System.Windows.Forms.ListView
	Private WithEvents TBB_Nuevo As System.Windows.Forms.ToolBarButton
	Private WithEvents TBB_Buscar As System.Windows.Forms.ToolBarButton
	Private WithEvents TBB_Propiedades As System.Windows.Forms.ToolBarButton
	Private WithEvents IL_ToolBar As System.Windows.Forms.ImageList
	Private WithEvents TBB_Eliminar As System.Windows.Forms.ToolBarButton
	Private WithEvents IL_ListView As System.Windows.Forms.ImageList
	Private WithEvents CM_SelviLor As System.Windows.Forms.ContextMenu
	Private WithEvents MI_Nuevo As System.Windows.Forms.MenuItem
	Private WithEvents MI_Propiedades As System.Windows.Forms.MenuItem
	Private WithEvents MI_Buscar As System.Windows.Forms.MenuItem
	Private WithEvents MI_Separador As System.Windows.Forms.MenuItem
	Private WithEvents MI_Eliminar As System.Windows.Forms.MenuItem
	Private WithEvents TB_SelviLor As System.Windows.Forms.ToolBar
	Private WithEvents MI_Predeterminar As System.Windows.Forms.MenuItem
	Private WithEvents CH_Nombre As System.Windows.Forms.ColumnHeader
	Private WithEvents CH_Direccion As System.Windows.Forms.ColumnHeader

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormSelviLors))
		Me.P_Botones = New System.Windows.Forms.Panel
		Me.B_Aceptar = New System.Windows.Forms.Button
		Me.P_Top2 = New System.Windows.Forms.Panel
		Me.B_Cancelar = New System.Windows.Forms.Button
		Me.P_Top1 = New System.Windows.Forms.Panel
		Me.LV_SelviLors = New System.Windows.Forms.ListView
		Me.CH_Nombre = New System.Windows.Forms.ColumnHeader
		Me.CH_Direccion = New System.Windows.Forms.ColumnHeader
		Me.CM_SelviLor = New System.Windows.Forms.ContextMenu
		Me.MI_Nuevo = New System.Windows.Forms.MenuItem
		Me.MI_Buscar = New System.Windows.Forms.MenuItem
		Me.MI_Propiedades = New System.Windows.Forms.MenuItem
		Me.MI_Predeterminar = New System.Windows.Forms.MenuItem
		Me.MI_Separador = New System.Windows.Forms.MenuItem
		Me.MI_Eliminar = New System.Windows.Forms.MenuItem
		Me.IL_ListView = New System.Windows.Forms.ImageList(Me.components)
		Me.TB_SelviLor = New System.Windows.Forms.ToolBar
		Me.TBB_Nuevo = New System.Windows.Forms.ToolBarButton
		Me.TBB_Buscar = New System.Windows.Forms.ToolBarButton
		Me.TBB_Propiedades = New System.Windows.Forms.ToolBarButton
		Me.TBB_Eliminar = New System.Windows.Forms.ToolBarButton
		Me.IL_ToolBar = New System.Windows.Forms.ImageList(Me.components)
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
		Me.P_Botones.Location = New System.Drawing.Point(0, 310)
		Me.P_Botones.Name = "P_Botones"
		Me.P_Botones.Size = New System.Drawing.Size(418, 48)
		Me.P_Botones.TabIndex = 13
		'
		'B_Aceptar
		'
		Me.B_Aceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.B_Aceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.B_Aceptar.Location = New System.Drawing.Point(270, 16)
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
		Me.P_Top2.Size = New System.Drawing.Size(418, 1)
		Me.P_Top2.TabIndex = 2
		'
		'B_Cancelar
		'
		Me.B_Cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.B_Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.B_Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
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
		'LV_SelviLors
		'
		Me.LV_SelviLors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CH_Nombre, Me.CH_Direccion})
		Me.LV_SelviLors.ContextMenu = Me.CM_SelviLor
		Me.LV_SelviLors.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LV_SelviLors.FullRowSelect = True
		Me.LV_SelviLors.Location = New System.Drawing.Point(0, 44)
		Me.LV_SelviLors.MultiSelect = False
		Me.LV_SelviLors.Name = "LV_SelviLors"
		Me.LV_SelviLors.Size = New System.Drawing.Size(418, 266)
		Me.LV_SelviLors.SmallImageList = Me.IL_ListView
		Me.LV_SelviLors.TabIndex = 14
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
		'CM_SelviLor
		'
		Me.CM_SelviLor.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_Nuevo, Me.MI_Buscar, Me.MI_Propiedades, Me.MI_Predeterminar, Me.MI_Separador, Me.MI_Eliminar})
		'
		'MI_Nuevo
		'
		Me.MI_Nuevo.Index = 0
		Me.MI_Nuevo.Text = "&Nuevo"
		'
		'MI_Buscar
		'
		Me.MI_Buscar.Index = 1
		Me.MI_Buscar.Text = "&Buscar"
		'
		'MI_Propiedades
		'
		Me.MI_Propiedades.Index = 2
		Me.MI_Propiedades.Text = "&Propiedades"
		'
		'MI_Predeterminar
		'
		Me.MI_Predeterminar.Index = 3
		Me.MI_Predeterminar.Text = "Establecer como SelviLor predeterminado"
		'
		'MI_Separador
		'
		Me.MI_Separador.Index = 4
		Me.MI_Separador.Text = "-"
		'
		'MI_Eliminar
		'
		Me.MI_Eliminar.Index = 5
		Me.MI_Eliminar.Text = "&Eliminar"
		'
		'IL_ListView
		'
		Me.IL_ListView.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
		Me.IL_ListView.ImageSize = New System.Drawing.Size(24, 24)
		Me.IL_ListView.ImageStream = CType(resources.GetObject("IL_ListView.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.IL_ListView.TransparentColor = System.Drawing.Color.Transparent
		'
		'TB_SelviLor
		'
		Me.TB_SelviLor.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
		Me.TB_SelviLor.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB_Nuevo, Me.TBB_Buscar, Me.TBB_Propiedades, Me.TBB_Eliminar})
		Me.TB_SelviLor.DropDownArrows = True
		Me.TB_SelviLor.ImageList = Me.IL_ToolBar
		Me.TB_SelviLor.Location = New System.Drawing.Point(0, 0)
		Me.TB_SelviLor.Name = "TB_SelviLor"
		Me.TB_SelviLor.ShowToolTips = True
		Me.TB_SelviLor.Size = New System.Drawing.Size(418, 44)
		Me.TB_SelviLor.TabIndex = 15
		Me.TB_SelviLor.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
		'
		'TBB_Nuevo
		'
		Me.TBB_Nuevo.ImageIndex = 0
		Me.TBB_Nuevo.Text = "Nuevo"
		'
		'TBB_Buscar
		'
		Me.TBB_Buscar.ImageIndex = 1
		Me.TBB_Buscar.Text = "Buscar"
		'
		'TBB_Propiedades
		'
		Me.TBB_Propiedades.Enabled = False
		Me.TBB_Propiedades.ImageIndex = 2
		Me.TBB_Propiedades.Text = "Propiedades"
		'
		'TBB_Eliminar
		'
		Me.TBB_Eliminar.Enabled = False
		Me.TBB_Eliminar.ImageIndex = 3
		Me.TBB_Eliminar.Text = "Eliminar"
		'
		'IL_ToolBar
		'
		Me.IL_ToolBar.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
		Me.IL_ToolBar.ImageSize = New System.Drawing.Size(2, 32)
		Me.IL_ToolBar.TransparentColor = System.Drawing.Color.Transparent
		'
		'FormSelviLors
		'
		Me.AcceptButton = Me.B_Aceptar
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.B_Cancelar
		Me.ClientSize = New System.Drawing.Size(418, 358)
		Me.Controls.Add(Me.LV_SelviLors)
		Me.Controls.Add(Me.TB_SelviLor)
		Me.Controls.Add(Me.P_Botones)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormSelviLors"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "SelviLors"
		Me.P_Botones.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
