Partial Class FormEtiquetas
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

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Puede modificarse usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Private WithEvents P_Botones As System.Windows.Forms.Panel
    Private WithEvents B_Aceptar As System.Windows.Forms.Button
    Private WithEvents P_Top2 As System.Windows.Forms.Panel
    Private WithEvents B_Cancelar As System.Windows.Forms.Button
    Private WithEvents P_Top1 As System.Windows.Forms.Panel
    Private WithEvents CH_Nombre As System.Windows.Forms.ColumnHeader
    Private WithEvents CH_Frecuencia As System.Windows.Forms.ColumnHeader
    Private WithEvents CM_FrecCt As System.Windows.Forms.ContextMenu
    Private WithEvents MI_FC_Nueva As System.Windows.Forms.MenuItem
    Private WithEvents MI_FC_Separador As System.Windows.Forms.MenuItem
    Private WithEvents MI_FC_Eliminar As System.Windows.Forms.MenuItem
    Private WithEvents MI_FC_Editar As System.Windows.Forms.MenuItem
    Private WithEvents TBB_Separador1 As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Eliminar As System.Windows.Forms.ToolBarButton
    Private WithEvents TB_FrecCt As System.Windows.Forms.ToolBar
    Private WithEvents TBB_Nueva As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Editar As System.Windows.Forms.ToolBarButton
    Private WithEvents IL_Toolbar As System.Windows.Forms.ImageList
    Private WithEvents TBB_Separador2 As System.Windows.Forms.ToolBarButton
    Private WithEvents LV_Etiquetas As System.Windows.Forms.ListView
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.P_Botones = New System.Windows.Forms.Panel
        Me.B_Aceptar = New System.Windows.Forms.Button
        Me.P_Top2 = New System.Windows.Forms.Panel
        Me.B_Cancelar = New System.Windows.Forms.Button
        Me.P_Top1 = New System.Windows.Forms.Panel
        Me.TB_FrecCt = New System.Windows.Forms.ToolBar
        Me.TBB_Nueva = New System.Windows.Forms.ToolBarButton
        Me.TBB_Separador1 = New System.Windows.Forms.ToolBarButton
        Me.TBB_Editar = New System.Windows.Forms.ToolBarButton
        Me.TBB_Separador2 = New System.Windows.Forms.ToolBarButton
        Me.TBB_Eliminar = New System.Windows.Forms.ToolBarButton
        Me.IL_Toolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.LV_Etiquetas = New System.Windows.Forms.ListView
        Me.CH_Nombre = New System.Windows.Forms.ColumnHeader
        Me.CH_Frecuencia = New System.Windows.Forms.ColumnHeader
        Me.CM_FrecCt = New System.Windows.Forms.ContextMenu
        Me.MI_FC_Nueva = New System.Windows.Forms.MenuItem
        Me.MI_FC_Editar = New System.Windows.Forms.MenuItem
        Me.MI_FC_Separador = New System.Windows.Forms.MenuItem
        Me.MI_FC_Eliminar = New System.Windows.Forms.MenuItem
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
        Me.P_Botones.Location = New System.Drawing.Point(0, 336)
        Me.P_Botones.Name = "P_Botones"
        Me.P_Botones.Size = New System.Drawing.Size(330, 48)
        Me.P_Botones.TabIndex = 2
        '
        'B_Aceptar
        '
        Me.B_Aceptar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.B_Aceptar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Aceptar.Location = New System.Drawing.Point(176, 16)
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
        Me.P_Top2.Size = New System.Drawing.Size(330, 1)
        Me.P_Top2.TabIndex = 2
        '
        'B_Cancelar
        '
        Me.B_Cancelar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.B_Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Cancelar.Location = New System.Drawing.Point(248, 16)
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
        Me.P_Top1.Size = New System.Drawing.Size(330, 1)
        Me.P_Top1.TabIndex = 3
        '
        'TB_FrecCt
        '
        Me.TB_FrecCt.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TB_FrecCt.AutoSize = False
        Me.TB_FrecCt.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB_Nueva, Me.TBB_Separador1, Me.TBB_Editar, Me.TBB_Separador2, Me.TBB_Eliminar})
        Me.TB_FrecCt.Divider = False
        Me.TB_FrecCt.DropDownArrows = True
        Me.TB_FrecCt.ImageList = Me.IL_Toolbar
        Me.TB_FrecCt.Location = New System.Drawing.Point(0, 0)
        Me.TB_FrecCt.Name = "TB_FrecCt"
        Me.TB_FrecCt.ShowToolTips = True
        Me.TB_FrecCt.Size = New System.Drawing.Size(330, 32)
        Me.TB_FrecCt.TabIndex = 0
        Me.TB_FrecCt.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'TBB_Nueva
        '
        Me.TBB_Nueva.Text = "Nueva"
        Me.TBB_Nueva.ToolTipText = "Crear una nueva frecuencia característica"
        '
        'TBB_Separador1
        '
        Me.TBB_Separador1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB_Editar
        '
        Me.TBB_Editar.Enabled = False
        Me.TBB_Editar.Text = "Editar"
        Me.TBB_Editar.ToolTipText = "Editar la frecuencia característica selecionada"
        '
        'TBB_Separador2
        '
        Me.TBB_Separador2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB_Eliminar
        '
        Me.TBB_Eliminar.Enabled = False
        Me.TBB_Eliminar.Text = "Eliminar"
        Me.TBB_Eliminar.ToolTipText = "Eliminar la frecuencia característica selecionada"
        '
        'IL_Toolbar
        '
        Me.IL_Toolbar.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.IL_Toolbar.ImageSize = New System.Drawing.Size(2, 24)
        Me.IL_Toolbar.TransparentColor = System.Drawing.Color.White
        '
        'LV_Etiquetas
        '
        Me.LV_Etiquetas.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CH_Nombre, Me.CH_Frecuencia})
        Me.LV_Etiquetas.ContextMenu = Me.CM_FrecCt
        Me.LV_Etiquetas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Etiquetas.FullRowSelect = True
        Me.LV_Etiquetas.HideSelection = False
        Me.LV_Etiquetas.Location = New System.Drawing.Point(0, 32)
        Me.LV_Etiquetas.MultiSelect = False
        Me.LV_Etiquetas.Name = "LV_Etiquetas"
        Me.LV_Etiquetas.Size = New System.Drawing.Size(330, 304)
        Me.LV_Etiquetas.TabIndex = 1
        Me.LV_Etiquetas.View = System.Windows.Forms.View.Details
        '
        'CH_Nombre
        '
        Me.CH_Nombre.Text = "Nombre"
        Me.CH_Nombre.Width = 160
        '
        'CH_Frecuencia
        '
        Me.CH_Frecuencia.Text = "Frecuencia"
        Me.CH_Frecuencia.Width = 120
        '
        'CM_FrecCt
        '
        Me.CM_FrecCt.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_FC_Nueva, Me.MI_FC_Editar, Me.MI_FC_Separador, Me.MI_FC_Eliminar})
        '
        'MI_FC_Nueva
        '
        Me.MI_FC_Nueva.Index = 0
        Me.MI_FC_Nueva.Text = "Nueva"
        '
        'MI_FC_Editar
        '
        Me.MI_FC_Editar.Index = 1
        Me.MI_FC_Editar.Text = "Editar"
        '
        'MI_FC_Separador
        '
        Me.MI_FC_Separador.Index = 2
        Me.MI_FC_Separador.Text = "-"
        '
        'MI_FC_Eliminar
        '
        Me.MI_FC_Eliminar.Index = 3
        Me.MI_FC_Eliminar.Text = "Eliminar"
        '
        'FormEtiquetas
        '
        Me.AcceptButton = Me.B_Aceptar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.B_Cancelar
        Me.ClientSize = New System.Drawing.Size(330, 384)
        Me.Controls.Add(Me.LV_Etiquetas)
        Me.Controls.Add(Me.P_Botones)
        Me.Controls.Add(Me.TB_FrecCt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEtiquetas"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lista de etiquetas"
        Me.P_Botones.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
