' A modal dialog for editing a collection of Etiqueta objects through a list view. The caller
' fills the Etiquetas collection before showing the form; Load copies it into list items, and the
' new, edit and delete actions then work only on those items. The collection is rewritten from the
' list only when Aceptar is clicked, so any other way of closing leaves its membership as it was
' loaded.
Imports Dalnolix.SelviLor.Test.Entitys

Partial Friend Class FormEtiquetas

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Created with the form and exposed read-only, so callers change its contents but never
    ''' replace it.
    ''' </summary>
    Private m_Etiquetas As New ColeccionDeEtiquetas

    Private Sub FormEtiquetas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reads m_Etiquetas at load time, so items added to Etiquetas after the form is shown
        ' never appear.
        FrecCtLoad()
    End Sub

    Private Sub B_Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Aceptar.Click
        ' Copies the list back before setting DialogResult, so the caller sees the result once the
        ' dialog returns OK.
        FrecCtSave()
        DialogResult = DialogResult.OK
    End Sub

    Public ReadOnly Property Etiquetas() As ColeccionDeEtiquetas
        Get
            Return m_Etiquetas
        End Get
    End Property

    Private Sub FrecCtLoad()
        ' Cleared first so that running the load again does not add a second copy of each entry.
        LV_Etiquetas.Items.Clear()
        Dim etq As Etiqueta
        For Each etq In m_Etiquetas
            LV_Etiquetas.Items.Add(New EtqItem(etq))
        Next
    End Sub

    Private Sub FrecCtSave()
        ' Rebuilds the collection in list order, so removed items drop out and new ones are added
        ' at the end.
        m_Etiquetas.Clear()
        Dim fci As EtqItem
        For Each fci In LV_Etiquetas.Items
            m_Etiquetas.Add(fci.Etq)
        Next
    End Sub

    Private Sub EtiquetaNueva()
        Dim frm As New FormEtiqueta
        Dim fci As EtqItem

        ' Every current name goes to the dialog through AddNombreEnUso before it opens.
        For Each fci In LV_Etiquetas.Items
            frm.AddNombreEnUso(fci.Etq.Nombre)
        Next

        ' A new entry starts with an empty name, unit X and frequency 1.
        frm.Nombre = ""
        frm.SetFrecuencia(Enums.EFrecCtUnidad.X, 1)
        If frm.ShowDialog() = DialogResult.OK Then
            Dim fc As New Etiqueta
            fc.Nombre = frm.Nombre
            fc.Unidad = frm.Unidad
            fc.Frecuencia = frm.Frecuencia
            LV_Etiquetas.Items.Add(New EtqItem(fc))
        End If
    End Sub

    Private Sub EtiquetaEliminar()
        ' Acts only when exactly one item is selected; with none or several selected it does
        ' nothing.
        If LV_Etiquetas.SelectedIndices.Count <> 1 Then Return
        Dim fci As EtqItem = LV_Etiquetas.SelectedItems(0)
        fci.Remove()
    End Sub

    Private Sub EtiquetaEditar()
        If LV_Etiquetas.SelectedIndices.Count <> 1 Then Return
        Dim fci As EtqItem = LV_Etiquetas.SelectedItems(0)
        Dim frm As New FormEtiqueta
        Dim fciTmp As EtqItem

        For Each fciTmp In LV_Etiquetas.Items
            ' The edited item's own name is left out, so keeping the same name is not counted as a
            ' name in use.
            If fci IsNot fciTmp Then frm.AddNombreEnUso(fciTmp.Etq.Nombre)
        Next

        frm.Nombre = fci.Etq.Nombre
        frm.SetFrecuencia(fci.Etq.Unidad, fci.Etq.Frecuencia)
        If frm.ShowDialog = DialogResult.OK Then
            fci.Etq.Nombre = frm.Nombre
            fci.Etq.Frecuencia = frm.Frecuencia
            fci.Etq.Unidad = frm.Unidad
            ' The fields changed in place, so the row text must be refreshed by hand.
            fci.SetEtq()
        End If
    End Sub

    Private Sub CM_FrecCt_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CM_FrecCt.Popup
        ' New is offered only with nothing selected; with two rows selected every item here is
        ' hidden.
        MI_FC_Nueva.Visible = LV_Etiquetas.SelectedIndices.Count = 0
        MI_FC_Editar.Visible = LV_Etiquetas.SelectedIndices.Count = 1
        MI_FC_Separador.Visible = LV_Etiquetas.SelectedIndices.Count = 1
        MI_FC_Eliminar.Visible = LV_Etiquetas.SelectedIndices.Count = 1
    End Sub

    Private Sub LV_Etiquetas_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_Etiquetas.SelectedIndexChanged
        TBB_Editar.Enabled = LV_Etiquetas.SelectedIndices.Count = 1
        TBB_Eliminar.Enabled = LV_Etiquetas.SelectedIndices.Count = 1
    End Sub

    Private Sub TB_FrecCt_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TB_FrecCt.ButtonClick
        If e.Button Is TBB_Nueva Then
            EtiquetaNueva()
        ElseIf e.Button Is TBB_Eliminar Then
            EtiquetaEliminar()
        ElseIf e.Button Is TBB_Editar Then
            EtiquetaEditar()
        End If
    End Sub

    Private Sub MI_FC_Nueva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_FC_Nueva.Click
        EtiquetaNueva()
    End Sub

    Private Sub MI_FC_Eliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_FC_Eliminar.Click
        EtiquetaEliminar()
    End Sub

    Private Sub MI_FC_Editar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_FC_Editar.Click
        EtiquetaEditar()
    End Sub

    Private Sub LV_Etiquetas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_Etiquetas.DoubleClick
        EtiquetaEditar()
    End Sub

    Private Sub LV_Etiquetas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LV_Etiquetas.KeyPress
        ' Character code 13 is Enter, which edits; plus adds and minus deletes.
        If Asc(e.KeyChar) = 13 Then
            EtiquetaEditar()
        ElseIf CStr(e.KeyChar) = "+" Then
            EtiquetaNueva()
        ElseIf CStr(e.KeyChar) = "-" Then
            EtiquetaEliminar()
        End If
    End Sub

#Region " Clase EtqItem (Etiqueta Item) "
    ''' <summary>
    ''' A list row that keeps its Etiqueta, so saving reads the objects back rather than parsing row
    ''' text.
    ''' </summary>
    Private Class EtqItem
        Inherits ListViewItem
        Public Sub New(ByVal Etq As Etiqueta)
            m_Etq = Etq
            ' Creates column 1, which SetEtq writes; without it SubItems(1) would be out of range.
            SubItems.Add("")
            SetEtq()
        End Sub

        ''' <summary>
        ''' Sets the name in column 0 and the formatted frequency in column 1.
        ''' </summary>
        Public Sub SetEtq()
            Text = m_Etq.Nombre
            SubItems(1).Text = FrecCtConUnidadToString(m_Etq.Unidad, m_Etq.Frecuencia)
        End Sub

        Public ReadOnly Property Etq() As Etiqueta
            Get
                Return m_Etq
            End Get
        End Property

        Private m_Etq As Etiqueta

        Private Function FrecCtConUnidadToString(ByVal Unidad As Enums.EFrecCtUnidad, ByVal Frecuencia As Single) As String
            Select Case Unidad
                Case Enums.EFrecCtUnidad.Cpm
                    ' Cpm multiplies the stored value by 60 and kHz divides it by 1000; for a
                    ' value of 2.5, Cpm gives "150 cpm", Hz "2.50 Hz" and X "2.500 X".
                    Return (Frecuencia * 60).ToString("F0") & " cpm"
                Case Enums.EFrecCtUnidad.Hz
                    Return Frecuencia.ToString("F2") & " Hz"
                Case Enums.EFrecCtUnidad.kHz
                    Return (Frecuencia / 1000).ToString("F2") & " kHz"
                Case Enums.EFrecCtUnidad.X
                    Return Frecuencia.ToString("F3") & " X"
            End Select

        End Function

    End Class
#End Region

End Class
