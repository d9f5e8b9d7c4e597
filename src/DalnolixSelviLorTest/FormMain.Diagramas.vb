' Connects two plot controls on the main form to their toolbars, context menus and scale dialogs:
' DFdo, a function plot driven by samples, and DEsp, a spectrum plot. Events raised by the
' controls (sample, selector, cursor and scale changes) feed back into the enabled, pushed and
' image state of toolbar buttons. Menu and toolbar clicks set axis limits, toggle cursors and
' zoom. Context menus are rebuilt on each popup from the control's MousePosicion, so only the
' items for the clicked region are shown. Changes to several properties are wrapped in
' BeginUpdate/EndUpdate and followed by one Refresh, and MostrarEspectro fills DEsp either from
' raw samples with optional running averaging or from a spectrum that was already computed.
Imports Dalnolix.SelviLor.Test.Entitys

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Controles -> Diagrama de Función"

#Region "Diagrama"
    ''' <summary>
    ''' Double-clicking an axis opens the matching scale dialog. The Y axis gets a single-maximum
    ''' dialog, and the X axis gets a max/min dialog bounded by 0 and the control's Intervalo. A
    ''' double-click on any other region does nothing, and cancelling the Y dialog exits before
    ''' EjeYMax is touched.
    ''' </summary>
    Private Sub DFdo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DFdo.DoubleClick
        If DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.EjeY Then
            Dim frm As New FormEscala(DFdo.UnidadY)
            frm.Escala = DFdo.EjeYMax
            If frm.ShowDialog <> DialogResult.OK Then Exit Sub

            DFdo.EjeYMax = frm.Escala
        ElseIf DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.EjeX Then
            ' This X-axis dialog setup is repeated in MI_Fdo_EscX_Cambiar_Click, so a change to
            ' the bounds or initial values here should be mirrored there.
            Dim frm As New FormEscalaMaxMin(DFdo.UnidadX)
            frm.Maximum = DFdo.Intervalo
            frm.Minimum = 0
            frm.EscMaximo = DFdo.EjeXMax
            frm.EscMinimo = DFdo.EjeXMin
            If frm.ShowDialog = DialogResult.OK Then
                ' Both limits are written only on OK, so cancelling leaves the current X view
                ' intact.
                DFdo.EjeXMax = frm.EscMaximo
                DFdo.EjeXMin = frm.EscMinimo
            End If

        End If
    End Sub

    ''' <summary>
    ''' Playback is stopped first, on every sample change, so sound does not continue over replaced
    ''' data. The listen and autoscale buttons are then enabled only when at least one sample
    ''' exists; the test covers both Nothing and an empty array.
    ''' </summary>
    Private Sub DFdo_MuestrasChanged() Handles DFdo.MuestrasChanged
        DFdo.StopSonido()

        If DFdo.Muestras Is Nothing OrElse DFdo.Muestras.Length = 0 Then
            TBB_Fdo_Escuchar.Enabled = False
            TBB_Fdo_Autoescalar.Enabled = False
        Else
            TBB_Fdo_Escuchar.Enabled = True
            TBB_Fdo_Autoescalar.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' OnSoundStart and OnSoundStop swap the listen button between two image-list entries, so the
    ''' button image follows whether playback is running.
    ''' </summary>
    Private Sub DFdo_OnSoundStart() Handles DFdo.OnSoundStart
        TBB_Fdo_Escuchar.ImageIndex = 9
    End Sub

    Private Sub DFdo_OnSoundStop() Handles DFdo.OnSoundStop
        TBB_Fdo_Escuchar.ImageIndex = 8
    End Sub

#End Region

#Region "ZoomFdo"
    ''' <summary>
    ''' Decides whether the selector range [Desde, Hasta] may become the new X view. The range must
    ''' lie within 0..Intervalo, be strictly ascending and span at least as many sample steps as
    ''' there are X grid divisions. Example: with Desde 0.1, Hasta 0.2 and GetDeltaX 0.001 the range
    ''' holds 100 steps, so 10 divisions pass; Hasta 0.105 gives 5 steps and is refused.
    ''' </summary>
    Private Function GetFdoZoomEnable(ByVal Desde As Single, ByVal Hasta As Single) As Boolean
        If DFdo.Muestras Is Nothing Then Return False
        If Desde < 0 Then Return False
        If Hasta > DFdo.Intervalo Then Return False
        If Desde >= Hasta Then Return False
        ' Dividing by GetDeltaX converts the span into a count of sample steps, and each grid
        ' division must get at least one step.
        If ((Hasta - Desde) / DFdo.GetDeltaX) < DFdo.Grafico.DivisionesX Then Return False

        Return True
    End Function
#End Region

#Region "CM_Fdo"

    ''' <summary>
    ''' Runs each time the menu opens. Visibility depends only on where the mouse was: axis-scale
    ''' items for the axes, cursor, selector, zoom and copy items for the plot area, and table copy
    ''' for the reference zone. Checked and enabled states are then read from the live control, so
    ''' the menu matches the control's current toggles.
    ''' </summary>
    Private Sub CM_Fdo_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CM_Fdo.Popup
        MI_Fdo_EscX_Cambiar.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.EjeX
        MI_Fdo_EscY_Cambiar.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.EjeY
        MI_Fdo_EscY_Ajustar.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.EjeY
        MI_Fdo_Separador1.Visible = (DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.Grafico) Or _
                                    (DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.EjeY)

        MI_Fdo_CursorPrincipal.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.Grafico
        MI_Fdo_CursorSecundario.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.Grafico
        MI_Fdo_CursorPeridico.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.Grafico
        MI_Fdo_Selector.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.Grafico
        MI_Fdo_ZoomSelector.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.Grafico
        MI_Fdo_VerTodo.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.Grafico
        MI_Fdo_ZoomMas.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.EjeY
        MI_Fdo_ZoomMenos.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.EjeY
        MI_Fdo_Separador2.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.Grafico
        MI_Fdo_Copiar.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.Grafico
        MI_Fdo_CopiarTablas.Visible = DFdo.MousePosicion = Controles.Espectro.Espectro.DiagramaDeFdo.EMousePlace.Referencia

        MI_Fdo_CursorPrincipal.Checked = DFdo.CursorPpalVisible
        MI_Fdo_CursorSecundario.Checked = DFdo.CursorSecdVisible
        MI_Fdo_CursorPeridico.Checked = DFdo.CursorPerdVisible
        MI_Fdo_Selector.Checked = DFdo.SelectorVisible
        ' Zoom to selector needs a visible selector whose current range passes GetFdoZoomEnable.
        ' AndAlso skips the range check entirely when the selector is hidden.
        MI_Fdo_ZoomSelector.Enabled = DFdo.SelectorVisible AndAlso _
                                      GetFdoZoomEnable(DFdo.SelectorX1, DFdo.SelectorX2)
        MI_Fdo_EscX_Cambiar.Enabled = Not DFdo.Muestras Is Nothing
        MI_Fdo_EscY_Ajustar.Enabled = DFdo.AjustarEjeYEnable()
        MI_Fdo_VerTodo.Enabled = Not DFdo.Muestras Is Nothing AndAlso DFdo.Muestras.Length > 0
    End Sub
#End Region

#Region "CM_FdoClicks"
    ''' <summary>
    ''' The menu item is shown only over the X axis, so unlike the double-click path no position
    ''' check is needed here.
    ''' </summary>
    Private Sub MI_Fdo_EscX_Cambiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_EscX_Cambiar.Click
        Dim frm As New FormEscalaMaxMin(DFdo.UnidadX)
        frm.Maximum = DFdo.Intervalo
        frm.Minimum = 0
        frm.EscMaximo = DFdo.EjeXMax
        frm.EscMinimo = DFdo.EjeXMin
        If frm.ShowDialog = DialogResult.OK Then
            DFdo.EjeXMax = frm.EscMaximo
            DFdo.EjeXMin = frm.EscMinimo
        End If
    End Sub

    ''' <summary>
    ''' Menu counterpart of the Y branch of DFdo_DoubleClick; only the maximum is editable.
    ''' </summary>
    Private Sub MI_Fdo_EscY_Cambiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_EscY_Cambiar.Click
        Dim frm As New FormEscala(DFdo.UnidadY)
        frm.Escala = DFdo.EjeYMax
        If frm.ShowDialog = DialogResult.OK Then
            DFdo.EjeYMax = frm.Escala
        End If
    End Sub

    ''' <summary>
    ''' Fitting is done by the control. The item's Enabled state was taken from AjustarEjeYEnable
    ''' when the menu opened.
    ''' </summary>
    Private Sub MI_Fdo_EscY_Ajustar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_EscY_Ajustar.Click
        DFdo.AjustarEjeY()
    End Sub


    ''' <summary>
    ''' The cursor and selector items only flip the control's visibility flags. Their check marks
    ''' are read back from the control on the next popup rather than set here.
    ''' </summary>
    Private Sub MI_Fdo_CursorPrincipal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_CursorPrincipal.Click
        DFdo.CursorPpalVisible = Not DFdo.CursorPpalVisible
    End Sub

    Private Sub MI_Fdo_CursorSecundario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_CursorSecundario.Click
        DFdo.CursorSecdVisible = Not DFdo.CursorSecdVisible
    End Sub

    Private Sub MI_Fdo_CursorPeridico_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_CursorPeridico.Click
        DFdo.CursorPerdVisible = Not DFdo.CursorPerdVisible
    End Sub

    Private Sub MI_Fdo_Selector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_Selector.Click
        DFdo.SelectorVisible = Not DFdo.SelectorVisible
    End Sub

    ''' <summary>
    ''' Applies the selector range as the new X view and hides the selector inside one update batch,
    ''' then repaints once. When the item was enabled, GetFdoZoomEnable had already required
    ''' SelectorX1 &lt; SelectorX2 inside 0..Intervalo, which fits X1 as the minimum and X2 as the
    ''' maximum.
    ''' </summary>
    Private Sub MI_Fdo_ZoomSelector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_ZoomSelector.Click
        DFdo.BeginUpdate()
        DFdo.EjeXMin = DFdo.SelectorX1
        DFdo.EjeXMax = DFdo.SelectorX2
        DFdo.SelectorVisible = False
        DFdo.EndUpdate()
        DFdo.Refresh()
    End Sub

    ''' <summary>
    ''' Both axes are fitted inside one batch so the plot repaints once, after both changes, instead
    ''' of after each axis.
    ''' </summary>
    Private Sub MI_Fdo_VerTodo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_VerTodo.Click
        DFdo.BeginUpdate()
        DFdo.AjustarEjeX()
        DFdo.AjustarEjeY()
        DFdo.EndUpdate()
        DFdo.Refresh()
    End Sub

    ''' <summary>
    ''' Step zooming is carried out entirely by the control; the form only routes the click.
    ''' </summary>
    Private Sub MI_Fdo_ZoomMas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_ZoomMas.Click
        DFdo.ZoomMas()
    End Sub

    Private Sub MI_Fdo_ZoomMenos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_ZoomMenos.Click
        DFdo.ZoomMenos()
    End Sub

    ''' <summary>
    ''' Copying the image is offered from the plot area, while copying tables is offered only from
    ''' the reference region.
    ''' </summary>
    Private Sub MI_Fdo_Copiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_Copiar.Click
        DFdo.CopiarImagen()
    End Sub

    Private Sub MI_Fdo_CopiarTablas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Fdo_CopiarTablas.Click
        DFdo.CopiarTablas()
    End Sub

#End Region

#End Region


#Region "Controles - >> Espectro"


#Region "Mostrar Espectro"
    ''' <summary>
    ''' Computes a spectrum from the time samples X at rate Fs through Dsp.GetEspectro, which also
    ''' returns Fmax and the line spacing DeltaW by reference. It uses the chosen window and the
    ''' fixed arguments 1 and 0.8F. With Promediando the new spectrum is folded into a running mean
    ''' weighted by m_NumProm; otherwise it replaces the display. m_NumProm grows on every call,
    ''' whether or not averaging is on.
    ''' </summary>
    Private Sub MostrarEspectro(ByVal X() As Single, ByVal Fs As Single, _
                            ByVal LeyendaY As String, ByVal UnidadY As String, _
                            ByVal Ventana As Dsp.EVentana, _
                            ByVal Promediando As Boolean)
        Dim Lineas() As Single
        Dim Fmax As Single, DeltaW As Single

        DEsp.BeginUpdate()
        Lineas = Dsp.GetEspectro(X, Fs, Fmax, DeltaW, Ventana, 1, 0.8F)
        If Promediando Then
            ' The first spectrum of an average is stored as it is, and the label counts it as one.
            If m_NumProm = 0 Then
                DEsp.Lineas = Lineas
                L_Esp.Text = " ESPECTRO " & (m_NumProm + 1) & " promedio"
            Else
                ' Running mean: new = (old·n + current)/(n + 1). Example: with n = 2 and a stored
                ' line of 4.0, a new value of 7.0 gives (8 + 7)/3 = 5.0. The loop runs over the
                ' length of the displayed lines, so the new spectrum must have at least that many
                ' lines.
                Dim L(DEsp.Lineas.Length - 1) As Single
                Dim i As Integer

                For i = 0 To L.Length - 1
                    L(i) = (DEsp.Lineas(i) * m_NumProm + Lineas(i)) / (m_NumProm + 1)
                Next
                DEsp.Lineas = L
                L_Esp.Text = " ESPECTRO " & (m_NumProm + 1) & " promedios"
            End If
        Else 'No estoy promediando
            DEsp.Lineas = Lineas
            L_Esp.Text = " ESPECTRO"
        End If

        ' The label above already showed m_NumProm + 1, so after this increment the counter equals
        ' the number of spectra in the shown average.
        m_NumProm += 1
        ' Spacing and maximum frequency are stored before the axes are fitted, so AjustarEjeF
        ' works with this spectrum's values rather than those of the previous one.
        DEsp.Fw = DeltaW
        DEsp.Fmax = Fmax

        DEsp.AjustarEjeF()
        DEsp.AjustarEjeY()
        DEsp.UnidadY = UnidadY
        DEsp.LeyendaY = LeyendaY
        DEsp.EndUpdate()
        DEsp.Refresh()
    End Sub

    ''' <summary>
    ''' Displays a spectrum E that was already computed, together with its maximum frequency, line
    ''' spacing, running speed and stored average count. Nothing is averaged here, and the label
    ''' mentions promedios only when more than one average was stored.
    ''' </summary>
    Private Sub MostrarEspectro(ByVal E() As Single, ByVal Fmax As Single, _
                                        ByVal Fw As Single, _
                                        ByVal Rpm As Single, ByVal Promedios As Integer, _
                                        ByVal LeyendaY As String, ByVal UnidadY As String)
        DEsp.BeginUpdate()
        DEsp.Lineas = E
        ' The counter takes the stored count, so re-saving keeps it. A new measurement resets it
        ' to zero before measuring, so it never blends with a spectrum loaded by this overload.
        m_NumProm = Promedios
        If Promedios > 1 Then
            L_Esp.Text = " ESPECTRO " & Promedios & " promedios"
        Else
            L_Esp.Text = " ESPECTRO"
        End If

        ' Only this overload sets Rpm. DEsp_RpmChanged reacts to Rpm and enables the orders button
        ' only when Rpm > 0.
        DEsp.Rpm = Rpm
        DEsp.Fw = Fw
        DEsp.Fmax = Fmax

        DEsp.AjustarEjeF()
        DEsp.AjustarEjeY()
        DEsp.UnidadY = UnidadY
        DEsp.LeyendaY = LeyendaY
        DEsp.EndUpdate()
        DEsp.Refresh()
    End Sub

#End Region

#Region "TB_Esp"
    ''' <summary>
    ''' Buttons are matched by reference against each TBB_Esp_* instance, and a button that matches
    ''' none falls through without effect. The toggles only flip flags on DEsp; the DEsp_On*Changed
    ''' handlers then update Pushed and images, so this handler does not set them itself.
    ''' </summary>
    Private Sub TB_Esp_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TB_Esp.ButtonClick
        If e.Button Is TBB_Esp_Selector Then
            DEsp.SelectorVisible = Not DEsp.SelectorVisible

        ElseIf e.Button Is TBB_Esp_ZoomSelector Then
            ' These are the same steps as MI_Esp_ZoomSelector_Click. The button's Enabled state is
            ' driven by DEsp_OnSelectorMoved and DEsp_OnSelectorVisibleChanged.
            DEsp.BeginUpdate()
            DEsp.FrecInf = DEsp.SelectorFinf
            DEsp.FrecSup = DEsp.SelectorFsup
            DEsp.SelectorVisible = False
            DEsp.EndUpdate()
            DEsp.Refresh()

        ElseIf e.Button Is TBB_Esp_AutoEscalar Then
            DEsp.BeginUpdate()
            DEsp.AjustarEjeF()
            DEsp.AjustarEjeY()
            DEsp.EndUpdate()
            DEsp.Refresh()

        ElseIf e.Button Is TBB_Esp_ZoomMenos Then
            DEsp.ZoomMenos()

        ElseIf e.Button Is TBB_Esp_ZoomMas Then
            DEsp.ZoomMas()

        ElseIf e.Button Is TBB_Esp_CursorPrincipal Then
            DEsp.CursorVisible = Not DEsp.CursorVisible

        ElseIf e.Button Is TBB_Esp_CursorArmonicas Then
            DEsp.CursorArmVisible = Not DEsp.CursorArmVisible

        ElseIf e.Button Is TBB_Esp_CursorBandas Then
            DEsp.CursorBandasVisible = Not DEsp.CursorBandasVisible

        ElseIf e.Button Is TBB_Esp_CursorPicos Then
            DEsp.CursorPicosVisible = Not DEsp.CursorPicosVisible

        ElseIf e.Button Is TBB_Esp_BuscarMaximo Then
            DEsp.AjustarCursor()

        ElseIf e.Button Is TBB_Esp_AjustarRpm Then
            ' Treats the cursor frequency as Hz, as SetEscalaFrec does for stored frequencies, and
            ' converts it to revolutions per minute. Example: a cursor at 25 Hz sets Rpm to 1500.
            DEsp.Rpm = DEsp.CursorFrec * 60

        ElseIf e.Button Is TBB_Esp_Ordenes Then
            DEsp.OrdenVisible = Not DEsp.OrdenVisible

        ElseIf e.Button Is TBB_Esp_EscalaVertical Then
            ' Both this toggle and the unit toggle below are two-state switches. Their button
            ' images are set by DEsp_EscalaDeAmplitudChanged and DEsp_UnidadDeFrecuenciaChanged.
            If DEsp.EscalaAmp = Controles.Espectro.Espectro.DiagramaDeEsp.EscAmp.Lineal Then
                DEsp.EscalaAmp = Controles.Espectro.Espectro.DiagramaDeEsp.EscAmp.Logaritmica
            Else
                DEsp.EscalaAmp = Controles.Espectro.Espectro.DiagramaDeEsp.EscAmp.Lineal
            End If

        ElseIf e.Button Is TBB_Esp_UnidadF Then
            If DEsp.UnidadF = Controles.Espectro.Espectro.DiagramaDeEsp.UndFrec.Hz Then
                DEsp.UnidadF = Controles.Espectro.Espectro.DiagramaDeEsp.UndFrec.Cpm
            Else
                DEsp.UnidadF = Controles.Espectro.Espectro.DiagramaDeEsp.UndFrec.Hz
            End If

        ElseIf e.Button Is TBB_Esp_EtiquetasEditar Then
            EtiquetasEditar()

        ElseIf e.Button Is TBB_Esp_EtiquetasVer Then
            DEsp.EtiquetasVisibles = Not DEsp.EtiquetasVisibles

        End If
    End Sub

#End Region

#Region "DEsp"

#Region "DEsp_OnCursorVisibleChanged"
    ''' <summary>
    ''' Mirrors the main cursor onto its button. It also gates the Rpm button, because Rpm is taken
    ''' from the cursor frequency.
    ''' </summary>
    Private Sub DEsp_OnCursorVisibleChanged() Handles DEsp.OnCursorVisibleChanged
        TBB_Esp_CursorPrincipal.Pushed = DEsp.CursorVisible
        TBB_Esp_AjustarRpm.Enabled = DEsp.CursorVisible
    End Sub
#End Region

#Region "DEsp_OnCursorArmVisibleChanged"
    Private Sub DEsp_OnCursorArmVisibleChanged() Handles DEsp.OnCursorArmVisibleChanged
        TBB_Esp_CursorArmonicas.Pushed = DEsp.CursorArmVisible
    End Sub
#End Region

#Region "DEsp_OnCursorBandasVisibleChanged"
    Private Sub DEsp_OnCursorBandasVisibleChanged() Handles DEsp.OnCursorBandasVisibleChanged
        TBB_Esp_CursorBandas.Pushed = DEsp.CursorBandasVisible
    End Sub
#End Region

#Region "DEsp_OnCursorPicosVisibleChanged"
    Private Sub DEsp_OnCursorPicosVisibleChanged() Handles DEsp.OnCursorPicosVisibleChanged
        TBB_Esp_CursorPicos.Pushed = DEsp.CursorPicosVisible
    End Sub
#End Region

#Region "DEsp_OnSelectorVisibleChanged"
    ''' <summary>
    ''' Hiding the selector disables zoom to selector. Showing it leaves the button as it is until
    ''' the next OnSelectorMoved re-evaluates the range.
    ''' </summary>
    Private Sub DEsp_OnSelectorVisibleChanged() Handles DEsp.OnSelectorVisibleChanged
        TBB_Esp_Selector.Pushed = DEsp.SelectorVisible
        If Not DEsp.SelectorVisible Then TBB_Esp_ZoomSelector.Enabled = False
    End Sub
#End Region

#Region "DEsp_OnSelectorMoved"
    ''' <summary>
    ''' The range is checked only while the selector is visible, the same rule CM_Esp_Popup applies
    ''' to its menu item.
    ''' </summary>
    Private Sub DEsp_OnSelectorMoved(ByVal Desde As Single, ByVal Hasta As Single) Handles DEsp.OnSelectorMoved
        If DEsp.SelectorVisible Then
            TBB_Esp_ZoomSelector.Enabled = GetEspZoomEnable(Desde, Hasta)
        End If
    End Sub
#End Region

#Region "DEsp_OrdenVisibleChanged"
    ''' <summary>
    ''' This handler and DEsp_RpmChanged compute the same pair of states. Orders need a positive
    ''' Rpm, and the button is pushed only while it is enabled and orders are visible. Example: with
    ''' OrdenVisible True but Rpm 0, the button is disabled and not pushed.
    ''' </summary>
    Private Sub DEsp_OrdenVisibleChanged() Handles DEsp.OrdenVisibleChanged
        TBB_Esp_Ordenes.Enabled = DEsp.Rpm > 0
        TBB_Esp_Ordenes.Pushed = TBB_Esp_Ordenes.Enabled And DEsp.OrdenVisible
    End Sub
#End Region

#Region "DEsp_RpmChanged"
    Private Sub DEsp_RpmChanged() Handles DEsp.RpmChanged
        TBB_Esp_Ordenes.Enabled = DEsp.Rpm > 0
        TBB_Esp_Ordenes.Pushed = TBB_Esp_Ordenes.Enabled And DEsp.OrdenVisible
    End Sub
#End Region

#Region "DEsp_EscalaDeAmplitudChanged"
    ''' <summary>
    ''' Picks one of two toolbar image-list entries according to the amplitude scale.
    ''' </summary>
    Private Sub DEsp_EscalaDeAmplitudChanged() Handles DEsp.EscalaDeAmplitudChanged
        If DEsp.EscalaAmp = Controles.Espectro.Espectro.DiagramaDeEsp.EscAmp.Lineal Then
            TBB_Esp_EscalaVertical.ImageIndex = 19

        Else
            TBB_Esp_EscalaVertical.ImageIndex = 18

        End If
    End Sub
#End Region

#Region "DEsp_UnidadDeFrecuenciaChanged"
    ''' <summary>
    ''' Picks one of two toolbar image-list entries according to the frequency unit.
    ''' </summary>
    Private Sub DEsp_UnidadDeFrecuenciaChanged() Handles DEsp.UnidadDeFrecuenciaChanged
        If DEsp.UnidadF = Controles.Espectro.Espectro.DiagramaDeEsp.UndFrec.Hz Then
            TBB_Esp_UnidadF.ImageIndex = 16

        Else
            TBB_Esp_UnidadF.ImageIndex = 17

        End If
    End Sub
#End Region

#Region "DEsp_LineasChanged"
    ''' <summary>
    ''' Autoscale follows AutoEscalarEnable, so it also stays available when only a visible
    ''' reference is plotted.
    ''' </summary>
    Private Sub DEsp_LineasChanged() Handles DEsp.LineasChanged
        TBB_Esp_AutoEscalar.Enabled = AutoEscalarEnable()
    End Sub
#End Region

#Region "DEsp_DoubleClick"
    ''' <summary>
    ''' A scale dialog opens only when something is plotted, meaning the control's own lines or a
    ''' visible reference. The Y axis gets the amplitude dialog, the frequency axis gets the
    ''' frequency dialog, and other regions get nothing.
    ''' </summary>
    Private Sub DEsp_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DEsp.DoubleClick
        If Not AutoEscalarEnable() Then Exit Sub

        If DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeY Then
            SetEscalaAmp()

        ElseIf DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeFrec Then
            SetEscalaFrec()

        End If
    End Sub
#End Region

#Region "DEsp_AjustarCursorEnableChanged"
    ''' <summary>
    ''' Mirrors the control's own judgement of whether a maximum can be searched for.
    ''' </summary>
    Private Sub DEsp_AjustarCursorEnableChanged() Handles DEsp.AjustarCursorEnableChanged
        TBB_Esp_BuscarMaximo.Enabled = DEsp.AjustarCursorEnable

    End Sub
#End Region

#Region "DEsp_OnEtiquetasEnableChanged"
    Private Sub DEsp_OnEtiquetasEnableChanged() Handles DEsp.OnEtiquetasEnableChanged
        TBB_Esp_EtiquetasVer.Enabled = DEsp.EtiquetasEnable
    End Sub

#End Region

#Region "DEsp_OnEtiquetasVisiblesChange"
    Private Sub DEsp_OnEtiquetasVisiblesChange() Handles DEsp.OnEtiquetasVisiblesChange
        TBB_Esp_EtiquetasVer.Pushed = DEsp.EtiquetasVisibles
    End Sub

#End Region

#End Region

#Region "Funciones TBB_Esp"
    ''' <summary>
    ''' Returns True when the plot has its own lines or, failing that, when reference lines exist
    ''' and the reference is shown. Example: with Lineas empty, RefLineas holding 400 values and
    ''' RefVisible False, the result is False.
    ''' </summary>
    Private Function AutoEscalarEnable() As Boolean
        If (Not DEsp.Lineas Is Nothing AndAlso DEsp.Lineas.Length > 0) Then

            'Me han definido Lineas
            Return True

        End If

        ' Uses And rather than AndAlso, so RefVisible is read even when the array test already
        ' failed; the result is the same either way.
        If (Not DEsp.RefLineas Is Nothing AndAlso DEsp.RefLineas.Length > 0) And _
            DEsp.RefVisible Then

            'No me han definido Lineas pero si RefLineas y RefVisible=True
            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Upper bound for the frequency dialog. It is the larger of Fmax and RefFmax when the
    ''' control's own lines and a visible reference both exist, the single one when only one is
    ''' plotted, and 0 when nothing is. Example: Fmax 500 and RefFmax 1000 with a visible reference
    ''' give 1000.
    ''' </summary>
    Private Function GetFSupMax() As Single
        If (Not DEsp.Lineas Is Nothing AndAlso DEsp.Lineas.Length > 0) Then

            'Me han definido Lineas
            If (Not DEsp.RefLineas Is Nothing AndAlso DEsp.RefLineas.Length > 0) AndAlso _
               DEsp.RefVisible Then
                Return Math.Max(DEsp.Fmax, DEsp.RefFmax)
            Else
                Return DEsp.Fmax
            End If
        Else
            'No me han definido Lineas
            If (Not DEsp.RefLineas Is Nothing AndAlso DEsp.RefLineas.Length > 0) AndAlso _
                    DEsp.RefVisible Then
                Return DEsp.RefFmax
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Accepts a selector range when its width in spectral lines, (Hasta - Desde)·(N - 1)/Fmax,
    ''' reaches the number of X divisions. Example: with 401 lines, Fmax 1000 Hz and the range
    ''' 100..150, the width is 50·400/1000 = 20 lines, which is enough for 10 divisions.
    ''' </summary>
    Private Function GetEspZoomEnable(ByVal Desde As Single, ByVal Hasta As Single) As Boolean
        If DEsp.Lineas Is Nothing Then Return False
        If ((Hasta - Desde) * (DEsp.Lineas.Length - 1)) / DEsp.Fmax < DEsp.Grafico.DivisionesX Then Return False

        Return True
    End Function

    ''' <summary>
    ''' DEsp keeps its frequency limits in Hz. In Cpm mode the dialog therefore shows every value
    ''' multiplied by 60, and the results are divided back. Example: FrecSup 50 Hz is shown as 3000,
    ''' and an entered 1800 is stored as 30 Hz.
    ''' </summary>
    Private Sub SetEscalaFrec()
        Dim frm As New FormEscalaMaxMin(DEsp.GetUnidadFrec())
        If DEsp.UnidadF = Controles.Espectro.Espectro.DiagramaDeEsp.UndFrec.Hz Then
            frm.Minimum = 0
            frm.Maximum = GetFSupMax()
            frm.EscMaximo = DEsp.FrecSup
            frm.EscMinimo = DEsp.FrecInf
            If frm.ShowDialog = DialogResult.OK Then
                DEsp.FrecSup = frm.EscMaximo
                DEsp.FrecInf = frm.EscMinimo
            End If
        Else
            frm.Minimum = 0
            frm.Maximum = 60 * GetFSupMax()
            frm.EscMaximo = 60 * DEsp.FrecSup
            frm.EscMinimo = 60 * DEsp.FrecInf
            If frm.ShowDialog = DialogResult.OK Then
                DEsp.FrecSup = frm.EscMaximo / 60
                DEsp.FrecInf = frm.EscMinimo / 60
            End If
        End If
    End Sub
    ''' <summary>
    ''' On a linear scale only the maximum is edited, in the unit of the Y axis. On a logarithmic
    ''' scale the dB dialog edits both ends through EjeYLogMax and EjeYLogMin, which are separate
    ''' from EjeYMax.
    ''' </summary>
    Private Sub SetEscalaAmp()
        If DEsp.EscalaAmp = Controles.Espectro.Espectro.DiagramaDeEsp.EscAmp.Lineal Then
            Dim frm As New FormEscala(DEsp.UnidadY)
            frm.Escala = DEsp.EjeYMax
            If frm.ShowDialog = DialogResult.OK Then
                DEsp.EjeYMax = frm.Escala
            End If
        Else
            Dim frm As New FormEscalaDb(DEsp.GetUnidadAmp())
            frm.EscMaximo = DEsp.EjeYLogMax
            frm.EscMinimo = DEsp.EjeYLogMin
            If frm.ShowDialog = DialogResult.OK Then
                DEsp.EjeYLogMax = frm.EscMaximo
                DEsp.EjeYLogMin = frm.EscMinimo
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies each label's name, frequency and unit into new Etiqueta objects for the dialog, so
    ''' edits made there do not reach DEsp before OK. On OK the control's list is cleared and
    ''' rebuilt from the dialog's list inside one update batch; on cancel nothing changes.
    ''' </summary>
    Private Sub EtiquetasEditar()
        Dim frm As New FormEtiquetas()

        For Each et As EtiquetaItem In DEsp.Etiquetas
            Dim obj As New Etiqueta()
            obj.Nombre = et.Etq.Nombre
            obj.Frecuencia = et.Etq.Frecuencia
            obj.Unidad = et.Etq.Unidad
            frm.Etiquetas.Add(obj)
        Next

        If frm.ShowDialog = DialogResult.OK Then
            DEsp.BeginUpdate()
            DEsp.Etiquetas.Clear()
            For Each et As Entitys.Etiqueta In frm.Etiquetas
                DEsp.Etiquetas.Add(New EtiquetaItem(et))
            Next
            DEsp.EndUpdate()
            DEsp.Refresh()
        End If
    End Sub
#End Region

#Region "CM_Esp"

    ''' <summary>
    ''' Works like CM_Fdo_Popup, but adds a frequency axis, an orders axis and more cursor types;
    ''' the orders item shows over both the orders and frequency axes. Enabled states use the same
    ''' helpers as the toolbar, so the menu and the toolbar agree.
    ''' </summary>
    Private Sub CM_Esp_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CM_Esp.Popup

        'Menues que aparecen/desaparecen segun el SitioEje del click
        MI_Esp_EscFrec_Cambiar.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeFrec
        MI_Esp_EscY_Cambiar.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeY
        MI_Esp_EscY_Ajustar.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeY

        MI_Esp_Cursor.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico
        MI_Esp_CursorArm.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico
        MI_Esp_CursorBandas.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico
        MI_Esp_CursorPicos.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico
        MI_Esp_Separador1.Visible = (DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico) Or _
                                    (DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeFrec) Or _
                                    (DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeY)
        MI_Esp_Selector.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico
        MI_Esp_ZoomSelector.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico
        MI_Esp_VerTodo.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico

        MI_Esp_ZoomMas.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeY
        MI_Esp_ZoomMenos.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeY
        MI_Esp_Separador2.Visible = (DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico) Or _
                                    (DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeY)

        MI_Esp_BuscarMaximo.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico
        MI_Esp_RpmAjustar.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico
        MI_Esp_VerEscalaDeOrdenes.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeOrden Or _
                                             DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeFrec
        MI_Esp_EscalaFrecHz.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeFrec
        MI_Esp_EscalaAmpLin.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.EjeY
        MI_Esp_Separador3.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico

        MI_Esp_Copiar.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico
        MI_Esp_CopiarTablas.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Referencia

        MI_Esp_EtiquetasEditar.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico
        MI_Esp_EtiquetasVer.Visible = DEsp.MousePosicion = Controles.Espectro.Espectro.DiagramaDeEsp.EMousePlace.Grafico


        'Habilitar / Deshabilitar
        MI_Esp_EscFrec_Cambiar.Enabled = AutoEscalarEnable()
        MI_Esp_EscY_Ajustar.Enabled = DEsp.AjustarEjeYEnable()

        'Pushed
        MI_Esp_Cursor.Checked = DEsp.CursorVisible
        MI_Esp_CursorArm.Checked = DEsp.CursorArmVisible
        MI_Esp_CursorBandas.Checked = DEsp.CursorBandasVisible
        MI_Esp_CursorPicos.Checked = DEsp.CursorPicosVisible
        MI_Esp_Selector.Checked = DEsp.SelectorVisible
        ' AndAlso skips GetEspZoomEnable while the selector is hidden.
        MI_Esp_ZoomSelector.Enabled = DEsp.SelectorVisible AndAlso _
                                       GetEspZoomEnable(DEsp.SelectorFinf, DEsp.SelectorFsup)
        MI_Esp_VerTodo.Enabled = AutoEscalarEnable()
        MI_Esp_BuscarMaximo.Enabled = DEsp.AjustarCursorEnable
        ' Taking Rpm from the cursor needs a visible cursor, the same rule that
        ' DEsp_OnCursorVisibleChanged applies to TBB_Esp_AjustarRpm.
        MI_Esp_RpmAjustar.Enabled = DEsp.CursorVisible
        MI_Esp_EtiquetasVer.Enabled = DEsp.EtiquetasEnable
        MI_Esp_VerEscalaDeOrdenes.Checked = DEsp.OrdenVisible
        MI_Esp_EscalaFrecHz.Checked = DEsp.UnidadF = Controles.Espectro.Espectro.DiagramaDeEsp.UndFrec.Hz
        MI_Esp_EscalaAmpLin.Checked = DEsp.EscalaAmp = Controles.Espectro.Espectro.DiagramaDeEsp.EscAmp.Lineal
        MI_Esp_EtiquetasVer.Checked = DEsp.EtiquetasVisibles
    End Sub
#End Region

#Region "CM_EspClicks"
    ''' <summary>
    ''' Menu clicks reuse the helpers of the double-click and toolbar paths, so scale dialogs behave
    ''' the same from every entry point.
    ''' </summary>
    Private Sub MI_Esp_EscFrec_Cambiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_EscFrec_Cambiar.Click
        SetEscalaFrec()
    End Sub
    Private Sub MI_Esp_EscY_Cambiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_EscY_Cambiar.Click
        SetEscalaAmp()
    End Sub

    Private Sub MI_Esp_EscY_Ajustar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_EscY_Ajustar.Click
        DEsp.AjustarEjeY()
    End Sub

    Private Sub MI_Esp_Cursor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_Cursor.Click
        DEsp.CursorVisible = Not DEsp.CursorVisible
    End Sub

    Private Sub MI_Esp_CursorArm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_CursorArm.Click
        DEsp.CursorArmVisible = Not DEsp.CursorArmVisible
    End Sub

    Private Sub MI_Esp_CursorBandas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_CursorBandas.Click
        DEsp.CursorBandasVisible = Not DEsp.CursorBandasVisible
    End Sub

    Private Sub MI_Esp_CursorPicos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_CursorPicos.Click
        DEsp.CursorPicosVisible = Not DEsp.CursorPicosVisible
    End Sub

    Private Sub MI_Esp_Selector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_Selector.Click
        DEsp.SelectorVisible = Not DEsp.SelectorVisible
    End Sub

    ''' <summary>
    ''' These steps duplicate the toolbar zoom-to-selector branch; changes should be made to both.
    ''' </summary>
    Private Sub MI_Esp_ZoomSelector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_ZoomSelector.Click
        DEsp.BeginUpdate()
        DEsp.FrecInf = DEsp.SelectorFinf
        DEsp.FrecSup = DEsp.SelectorFsup
        DEsp.SelectorVisible = False
        DEsp.EndUpdate()
        DEsp.Refresh()
    End Sub

    Private Sub MI_Esp_VerTodo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_VerTodo.Click
        DEsp.BeginUpdate()
        DEsp.AjustarEjeF()
        DEsp.AjustarEjeY()
        DEsp.EndUpdate()
        DEsp.Refresh()
    End Sub

    Private Sub MI_Esp_ZoomMas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_ZoomMas.Click
        DEsp.ZoomMas()
    End Sub

    Private Sub MI_Esp_ZoomMenos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_ZoomMenos.Click
        DEsp.ZoomMenos()
    End Sub

    Private Sub MI_Esp_BuscarMaximo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_BuscarMaximo.Click
        DEsp.AjustarCursor()
    End Sub

    ''' <summary>
    ''' Uses the same Hz-to-per-minute factor of 60 as the toolbar Rpm button.
    ''' </summary>
    Private Sub MI_Esp_RpmAjustar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_RpmAjustar.Click
        DEsp.Rpm = DEsp.CursorFrec * 60
    End Sub

    Private Sub MI_Esp_VerEscalaDeOrdenes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_VerEscalaDeOrdenes.Click
        DEsp.OrdenVisible = Not DEsp.OrdenVisible
    End Sub

    ''' <summary>
    ''' The Hz item acts as a toggle. Its check mark reflects Hz when the menu opens, and a click
    ''' switches to the other unit.
    ''' </summary>
    Private Sub MI_Esp_EscalaFrecHz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_EscalaFrecHz.Click
        If DEsp.UnidadF = Controles.Espectro.Espectro.DiagramaDeEsp.UndFrec.Hz Then
            DEsp.UnidadF = Controles.Espectro.Espectro.DiagramaDeEsp.UndFrec.Cpm
        Else
            DEsp.UnidadF = Controles.Espectro.Espectro.DiagramaDeEsp.UndFrec.Hz
        End If
    End Sub

    ''' <summary>
    ''' Switches between linear and logarithmic amplitude. Its check mark shows linear, and the
    ''' toolbar image follows through DEsp_EscalaDeAmplitudChanged.
    ''' </summary>
    Private Sub MI_Esp_EscalaAmpLin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_EscalaAmpLin.Click
        If DEsp.EscalaAmp = Controles.Espectro.Espectro.DiagramaDeEsp.EscAmp.Lineal Then
            DEsp.EscalaAmp = Controles.Espectro.Espectro.DiagramaDeEsp.EscAmp.Logaritmica
        Else
            DEsp.EscalaAmp = Controles.Espectro.Espectro.DiagramaDeEsp.EscAmp.Lineal
        End If
    End Sub

    Private Sub MI_Esp_Copiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_Copiar.Click
        DEsp.CopiarImagen()
    End Sub

    Private Sub MI_Esp_CopiarTablas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_CopiarTablas.Click
        DEsp.CopiarTablas()
    End Sub

    Private Sub MI_Esp_EtiquetasEditar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_EtiquetasEditar.Click
        EtiquetasEditar()
    End Sub

    Private Sub MI_Esp_EtiquetasVer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Esp_EtiquetasVer.Click
        DEsp.EtiquetasVisibles = Not DEsp.EtiquetasVisibles
    End Sub

#End Region

#End Region

#Region "Actualizar Grafico Espectro"
    Private Sub MI_EtiquetasEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#End Region

End Class
