' Shows the configured SelviLor entries as an editable list and writes them back through
' BVTestService when the user accepts. BVLoad copies BVTestService.SelviLors into the list view on
' Load. The toolbar, context menu, double-click and Delete key all route to the BV* procedures,
' which change only the list view items. BVSave then replaces the service list with those items
' and calls BVTestService.Save. Every path that sets the default flag keeps at most one item
' marked as default.
Option Explicit On
Option Strict On

Public Class FormSelviLors

#Region ": Control dinámico"
	''' <summary>
	''' List view item that holds a name, a 48-bit address and a default flag, with the address
	''' shown as hex text in the second column.
	''' </summary>
	Private Class BVItem
		Inherits ListViewItem

		Private m_Addr As Long
		Private m_Predeterminado As Boolean

		Public Sub New()
			' Creates column 1 up front, because the Direccion setter writes SubItems(1) and needs
			' it to exist.
			MyBase.SubItems.Add("")
		End Sub

		Public Property Nombre() As String
			Get
				Return Me.Text
			End Get
			Set(ByVal Value As String)
				Me.Text = Value
			End Set
		End Property

		Public Property Direccion() As Long
			Get
				Return Me.m_Addr
			End Get
			Set(ByVal Value As Long)
				m_Addr = Value
				' Shifts bind tighter than And, so each byte is taken as (Value >> n) And &HFF,
				' with only the low 48 bits shown; &H0011223344AA gives "00:11:22:33:44:AA".
				Me.SubItems(1).Text = ValueToHex(CInt(Value >> 40 And &HFF)) + ":" + ValueToHex(CInt(Value >> 32 And &HFF)) + ":" + _
					ValueToHex(CInt(Value >> 24 And &HFF)) + ":" + ValueToHex(CInt(Value >> 16 And &HFF)) + ":" + _
					ValueToHex(CInt(Value >> 8 And &HFF)) + ":" + ValueToHex(CInt(Value And &HFF))
			End Set
		End Property

		Public Property Predeterminado() As Boolean
			Get
				Return Me.m_Predeterminado
			End Get
			Set(ByVal Value As Boolean)
				Me.m_Predeterminado = Value
				' Picks image 1 for the default entry and image 0 for the rest, from the list
				' view's image list.
				If Me.m_Predeterminado Then
					Me.ImageIndex = 1
				Else
					Me.ImageIndex = 0
				End If
			End Set
		End Property

		Private Function ValueToHex(ByVal Value As Integer) As String
			Dim rHex As String = Hex(Value)
			' Pads single-digit bytes to two digits, so 10 gives "A" and then "0A".
			If rHex.Length = 1 Then
				Return "0" + rHex
			Else
				Return rHex
			End If
		End Function

	End Class
#End Region

	Public Sub New()
		MyBase.New()

		'El Diseñador de Windows Forms requiere esta llamada.
		InitializeComponent()

	End Sub

	Private Sub FormSelviLors_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		BVLoad()
	End Sub

	Private Sub B_Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Aceptar.Click
		BVSave()
		' Setting DialogResult closes the form when it was shown modally, after the changes are
		' saved.
		Me.DialogResult = DialogResult.OK
	End Sub

	Private Sub LV_SelviLors_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_SelviLors.SelectedIndexChanged
		' Edit and delete need exactly one selected item, matching the guard in BVPropiedades and
		' BVEliminar.
		Dim bSeleccionado As Boolean = LV_SelviLors.SelectedItems.Count = 1
		TBB_Propiedades.Enabled = bSeleccionado
		TBB_Eliminar.Enabled = bSeleccionado
	End Sub
	Private Sub CM_SelviLor_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CM_SelviLor.Popup
		Dim bSeleccionado As Boolean = LV_SelviLors.SelectedItems.Count = 1
		' The menu shows create actions with no single selection and item actions with one.
		MI_Nuevo.Visible = Not bSeleccionado
		MI_Buscar.Visible = Not bSeleccionado
		MI_Propiedades.Visible = bSeleccionado
		MI_Predeterminar.Visible = bSeleccionado
		MI_Separador.Visible = bSeleccionado
		MI_Eliminar.Visible = bSeleccionado
	End Sub

	Private Sub TB_SelviLor_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TB_SelviLor.ButtonClick
		If e.Button Is TBB_Nuevo Then
			BVNuevo()
		ElseIf e.Button Is TBB_Propiedades Then
			BVPropiedades()
		ElseIf e.Button Is TBB_Buscar Then
			BVBuscar()
		ElseIf e.Button Is TBB_Eliminar Then
			BVEliminar()
		End If
	End Sub

	Private Sub MI_Nuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Nuevo.Click
		BVNuevo()
	End Sub

	Private Sub MI_Propiedades_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Propiedades.Click
		BVPropiedades()
	End Sub

	Private Sub MI_Buscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Buscar.Click
		BVBuscar()
	End Sub

	Private Sub MI_Eliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Eliminar.Click
		BVEliminar()
	End Sub

	Private Sub MI_Predeterminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Predeterminar.Click
		BVPredeterminar()
	End Sub

	Private Sub LV_SelviLors_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_SelviLors.DoubleClick
		BVPropiedades()
	End Sub

	Private Sub LV_SelviLors_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LV_SelviLors.KeyDown
		If e.KeyCode = Keys.Delete Then
			BVEliminar()
		End If
	End Sub

	Private Sub LV_SelviLors_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LV_SelviLors.KeyPress
		' Only to the debugger's output: a message box would stop every keystroke in the list.
		Debug.WriteLine(e.KeyChar)
	End Sub

#Region " Procedimientos privados "

#Region " Manejo de datos en memoria "
	''' <summary>
	''' bFound keeps only the first flagged entry as default; with flags F,T,T only the second entry
	''' is marked.
	''' </summary>
	Private Sub BVLoad()
		Dim bFound As Boolean = False
		For Each BVCfg As BVTestService.BVCfg In BVTestService.SelviLors
			Dim BV As New BVItem
			BV.Nombre = BVCfg.Nombre
			BV.Direccion = BVCfg.Direccion
			BV.Predeterminado = BVCfg.Predeterminado And Not bFound
			bFound = bFound Or BVCfg.Predeterminado
			LV_SelviLors.Items.Add(BV)
		Next
	End Sub

	''' <summary>
	''' Clearing first means entries removed in the list also drop from the service, and the saved
	''' order follows the list view.
	''' </summary>
	Private Sub BVSave()
		BVTestService.SelviLors.Clear()
		For Each BV As BVItem In LV_SelviLors.Items
			Dim Cfg As New BVTestService.BVCfg
			Cfg.Nombre = BV.Nombre
			Cfg.Direccion = BV.Direccion
			Cfg.Predeterminado = BV.Predeterminado
			BVTestService.SelviLors.Add(Cfg)
		Next
		BVTestService.Save()
	End Sub
#End Region

#Region " Manejo GUI "
	''' <summary>
	''' The first entry added to an empty list becomes the default.
	''' </summary>
	Private Sub BVNuevo()
		Dim Dlg As New FormPropiedades
		If Dlg.ShowDialog() = DialogResult.OK Then
			Dim BV As New BVItem
			BV.Nombre = Dlg.Nombre
			BV.Direccion = Dlg.Direccion
			If LV_SelviLors.Items.Count = 0 Then
				BV.Predeterminado = True
			Else
				BV.Predeterminado = False
			End If
			LV_SelviLors.Items.Add(BV)
		End If
	End Sub

	''' <summary>
	''' Cancelling the dialog leaves the item as it was; this path never changes the default flag.
	''' </summary>
	Private Sub BVPropiedades()
		If LV_SelviLors.SelectedItems.Count <> 1 Then
			Exit Sub
		End If
		Dim BVItem As BVItem = CType(LV_SelviLors.SelectedItems(0), BVItem)
		Dim Dlg As New FormPropiedades
		Dlg.Nombre = BVItem.Nombre
		Dlg.Direccion = BVItem.Direccion
		If Dlg.ShowDialog() = DialogResult.OK Then
			BVItem.Nombre = Dlg.Nombre
			BVItem.Direccion = Dlg.Direccion
		End If
	End Sub

	Private Sub BVEliminar()
		If LV_SelviLors.SelectedItems.Count <> 1 Then
			Exit Sub
		End If
		Dim BVItem As BVItem = CType(LV_SelviLors.SelectedItems(0), BVItem)
		' Only Yes deletes; No and Cancel both leave the list alone.
		If MsgBox("¿Desea eliminar al SelviLor " + BVItem.Nombre + "?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation, "SelviLor Test") = MsgBoxResult.Yes Then
			BVItem.Remove()
			' The removed item object can still be read here, and if it was the default, the
			' default moves to the first remaining item.
			If BVItem.Predeterminado Then
				If LV_SelviLors.Items.Count > 0 Then
					CType(LV_SelviLors.Items(0), BVItem).Predeterminado = True
				End If
			End If
		End If
	End Sub

	Private Sub BVBuscar()
		Dim Dlg As New FormBuscar
		If Dlg.ShowDialog() = DialogResult.OK Then
			' With no name from the search, a properties dialog opens filled with the found
			' address so the user can name it; otherwise the entry is added directly.
			If Dlg.Nombre Is Nothing OrElse Dlg.Nombre.Length = 0 Then
				Dim Dlg2 As New FormPropiedades
				Dlg2.Direccion = Dlg.Direccion
				If Dlg2.ShowDialog() = DialogResult.OK Then
					Dim BV As New BVItem
					BV.Nombre = Dlg2.Nombre
					BV.Direccion = Dlg2.Direccion
					If LV_SelviLors.Items.Count = 0 Then
						BV.Predeterminado = True
					Else
						BV.Predeterminado = False
					End If
					LV_SelviLors.Items.Add(BV)
				End If
			Else
				Dim BV As New BVItem
				BV.Nombre = Dlg.Nombre
				BV.Direccion = Dlg.Direccion
				If LV_SelviLors.Items.Count = 0 Then
					BV.Predeterminado = True
				Else
					BV.Predeterminado = False
				End If
				LV_SelviLors.Items.Add(BV)
			End If
		End If
	End Sub

	Private Sub BVPredeterminar()
		If LV_SelviLors.SelectedItems.Count <> 1 Then
			Exit Sub
		End If
		Dim BVItem As BVItem = CType(LV_SelviLors.SelectedItems(0), BVItem)
		' Clears every flag before setting the chosen one, so only one entry stays default.
		For Each BV As BVItem In LV_SelviLors.Items
			BV.Predeterminado = False
		Next
		BVItem.Predeterminado = True
	End Sub
#End Region

#End Region

End Class
