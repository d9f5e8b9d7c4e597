' Handles the form's File menu, status-bar icons and printing. Measurement files (.bvt) go through
' BVFileService: the analysis data and the view state of the waveform diagram DFdo and the
' spectrum diagram DEsp are read on open and collected again on save. Configuration files (.bvc)
' go through BVCfgService: they map onto combo-box indices and device parameters, and are sent to
' the instrument when it is connected. The fields m_FileName, m_Variable and m_Fecha are set on
' open and carry into save and print. IconsInit must run before the icon setters. Printing builds
' the m_D document in CargarRegiones and then pages it out in PDocument_PrintPage.
#Region " Imports "

Option Strict On
Option Explicit On

Imports Dalnolix.ImpresiondeDocumentos
Imports Dalnolix.SelviLor.Test.Entitys

#End Region

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " Constructor "

#End Region

#Region " Declaraciones "

#Region " Controles "

#End Region

#Region " Campos "



#End Region

#Region " Propiedades "

#End Region

#End Region

#Region " Métodos "

    Private Sub MI_EtiquetasQuitar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#Region " Iconos de estado "

    ''' <summary>
    ''' Loads each status icon once, from resources embedded in the form's assembly and looked up
    ''' relative to the form type's namespace. It must run before IconStatusSet or IconBatterySet,
    ''' or those would assign fields that are still Nothing.
    ''' </summary>
    Private Sub IconsInit()
        m_Icono_BVConectado = New Icon(Me.GetType(), "BV Conectado.ico")
        m_Icono_BVConectando = New Icon(Me.GetType(), "BV Conectando.ico")
        m_Icono_BVDesconectado = New Icon(Me.GetType(), "BV Desconectado.ico")

        m_Icono_Battery0 = New Icon(Me.GetType(), "Battery0.ico")
        m_Icono_Battery20 = New Icon(Me.GetType(), "Battery20.ico")
        m_Icono_Battery40 = New Icon(Me.GetType(), "Battery40.ico")
        m_Icono_Battery60 = New Icon(Me.GetType(), "Battery60.ico")
        m_Icono_Battery80 = New Icon(Me.GetType(), "Battery80.ico")
        m_Icono_Battery100 = New Icon(Me.GetType(), "Battery100.ico")
        m_Icono_BatteryRed = New Icon(Me.GetType(), "BatteryRed.ico")

    End Sub

    ''' <summary>
    ''' Sets the panel icon and its text together so they always agree. A BVIcon value not listed
    ''' here leaves the panel unchanged.
    ''' </summary>
    Private Sub IconStatusSet(ByVal Value As BVIcon)

        Select Case Value
            Case BVIcon.Conectado
                Me.SBP_Estado.Icon = m_Icono_BVConectado
                Me.SBP_Estado.Text = "Conectado"
            Case BVIcon.Desconectado
                Me.SBP_Estado.Icon = m_Icono_BVDesconectado
                Me.SBP_Estado.Text = "Desconectado"
            Case BVIcon.Conectando
                Me.SBP_Estado.Icon = m_Icono_BVConectando
                Me.SBP_Estado.Text = "Conectando"
        End Select

    End Sub

    ''' <summary>
    ''' Low voltage takes priority over charge: when Tension is below 7000 the red icon is shown
    ''' whatever Carga says. Otherwise Carga picks one of six icons through exclusive thresholds,
    ''' e.g. 85 shows 100, 50 shows 60, 20 shows 20 (not above 20 but above 0), and 0 or any
    ''' negative value shows 0.
    ''' </summary>
    Private Sub IconBatterySet(ByVal Carga As Integer, ByVal Tension As Integer)

        If Tension < 7000 Then
            BaterryIconSet(Me.m_Icono_BatteryRed)
            Exit Sub
        End If

        If Carga > 80 Then
            BaterryIconSet(Me.m_Icono_Battery100)
        ElseIf Carga > 60 Then
            BaterryIconSet(Me.m_Icono_Battery80)
        ElseIf Carga > 40 Then
            BaterryIconSet(Me.m_Icono_Battery60)
        ElseIf Carga > 20 Then
            BaterryIconSet(Me.m_Icono_Battery40)
        ElseIf Carga > 0 Then
            BaterryIconSet(Me.m_Icono_Battery20)
        Else
            BaterryIconSet(Me.m_Icono_Battery0)
        End If

    End Sub

    ''' <summary>
    ''' Compares by reference because every icon is a single instance from IconsInit. Repeated
    ''' updates with the same level therefore skip reassigning the panel icon.
    ''' </summary>
    Private Sub BaterryIconSet(ByVal Value As Icon)

        If Me.SBP_Barra.Icon Is Value Then
            Exit Sub
        End If
        Me.SBP_Barra.Icon = Value

    End Sub

#End Region

#Region " Menues "

    ''' <summary>
    ''' Recomputes the menu state each time it opens. While a measurement runs, every file,
    ''' configuration and print item is disabled. Otherwise Save needs both samples and a remembered
    ''' file name, Save As needs only samples, and Print is enabled even with no data.
    ''' </summary>
    Private Sub MI_Archivo_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Archivo.Popup

        If Me.m_Midiendo Then
            Me.MI_Abrir.Enabled = False
            Me.MI_Guardar.Enabled = False
            Me.MI_GuardarComo.Enabled = False

            Me.MI_Cfg_Cargar.Enabled = False
            Me.MI_Cfg_Guargar.Enabled = False
            Me.MI_Imprimir.Enabled = False

            Exit Sub
        End If

        Me.MI_Abrir.Enabled = True

        ' AndAlso short-circuits, so Length is never read when m_FileName is Nothing.
        Me.MI_Guardar.Enabled = (Me.DFdo.Muestras IsNot Nothing) AndAlso (Me.m_FileName IsNot Nothing) AndAlso (Me.m_FileName.Length > 0)
        Me.MI_GuardarComo.Enabled = (Me.DFdo.Muestras IsNot Nothing)

        Me.MI_Cfg_Cargar.Enabled = True
        Me.MI_Cfg_Guargar.Enabled = True

        Me.MI_Imprimir.Enabled = True

    End Sub

    Private Sub MI_Abrir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Abrir.Click

        Dim OFD As New OpenFileDialog
        OFD.Filter = "Archivos de mediciones de SelviLor (*.bvt)|*.bvt|Todos los archivos (*.*)|*.*"
        OFD.FilterIndex = 0
        OFD.RestoreDirectory = True

        ' A cancelled dialog leaves the loaded data, file name and title as they were.
        If OFD.ShowDialog <> DialogResult.OK Then
            Exit Sub
        End If
        ' BVTAbrir returns False only when the file cannot be read, and in that case the diagrams
        ' and title are left untouched.
        If Not BVTAbrir(OFD.FileName) Then
            MsgBox("No se puede abrir el archivo", MsgBoxStyle.Critical, "SelviLor Test")
        End If

    End Sub

    Private Sub MI_GuardarComo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_GuardarComo.Click

        Dim SFD As New SaveFileDialog
        SFD.Filter = "Archivos de mediciones de SelviLor (*.bvt)|*.bvt"
        SFD.FilterIndex = 0
        SFD.RestoreDirectory = True

        If SFD.ShowDialog <> DialogResult.OK Then
            Exit Sub
        End If
        ' On failure m_FileName keeps its previous value, because BVTGuardar only updates it after
        ' a successful write.
        If Not BVTGuardar(SFD.FileName) Then
            MsgBox("No se puedo guardar el archivo", MsgBoxStyle.Critical, "SelviLor Test")
        End If

    End Sub

    Private Sub MI_Guardar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Guardar.Click

        ' Relies on the Popup handler, which enables this item only when m_FileName is non-empty.
        If Not BVTGuardar(Me.m_FileName) Then
            MsgBox("No se puedo guardar el archivo", MsgBoxStyle.Critical, "SelviLor Test")
        End If

    End Sub

    Private Sub MI_Cfg_Cargar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Cfg_Cargar.Click

        Dim OFD As New OpenFileDialog
        OFD.Filter = "Archivos de configuración de SelviLor Test (*.bvc)|*.bvc|Todos los archivos (*.*)|*.*"
        OFD.FilterIndex = 0
        OFD.RestoreDirectory = True

        If OFD.ShowDialog <> DialogResult.OK Then
            Exit Sub
        End If
        ' BVCAbrir returns False only when the configuration cannot be loaded. A device
        ' configuration failure reports its own message and still returns True, so this message is
        ' never shown for that case.
        If Not BVCAbrir(OFD.FileName) Then
            MsgBox("No se puede abrir el archivo de configuración", MsgBoxStyle.Critical, "SelviLor Test")
        End If

    End Sub

    Private Sub MI_Cfg_Guargar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Cfg_Guargar.Click

        Dim SFD As New SaveFileDialog
        SFD.Filter = "Archivos de configuración de SelviLor Test (*.bvc)|*.bvc"
        SFD.FilterIndex = 0
        SFD.RestoreDirectory = True

        If SFD.ShowDialog <> DialogResult.OK Then
            Exit Sub
        End If
        If Not BVCGuardar(SFD.FileName) Then
            MsgBox("No se puedo guardar el archivo de configuración", MsgBoxStyle.Critical, "SelviLor Test")
        End If

    End Sub

    Private Sub MI_Salir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Salir.Click
        Me.Close()
    End Sub

#End Region

#Region " Funciones "

    ''' <summary>
    ''' Reads the analysis and both view-state records in one call, and nothing on the form changes
    ''' unless that read succeeds. The envelope magnitude is shown with the Pap waveform value and
    ''' every other magnitude with Rms. Data is shown first, then the saved axes, selectors, cursors
    ''' and labels are applied, so the restored view is the last thing written to each diagram.
    ''' </summary>
    Private Function BVTAbrir(ByVal FileName As String) As Boolean

        Dim Anlsis As New Analisis
        Dim FI As New FdoInfo, EI As New EspInfo
        If Not BVFileService.Read(FileName, Anlsis, FI, EI) Then
            Return False
        End If

        ' The name is remembered so that Save can overwrite the same file and printing can use it.
        Me.m_FileName = FileName
        Me.Text = Me.m_AppName & " - " & IO.Path.GetFileNameWithoutExtension(FileName)

        Dim Leyenda As String, Unidad As String

        Dim ValCart As DiagramaDeFdo.EValorCart
        If Anlsis.Magnitud = Enums.EMagnitud.Envolvente Then
            ValCart = DiagramaDeFdo.EValorCart.Pap
        Else
            ValCart = DiagramaDeFdo.EValorCart.Rms
        End If

        Leyenda = Me.GetLeyenda(Anlsis.Magnitud)
        Unidad = Me.GetUnidad(Anlsis.Magnitud)

        ' Stored so BVTGuardar can write back the same magnitude and date even though they are not
        ' read from the diagrams.
        Me.m_Variable = Anlsis.Magnitud
        Me.m_Fecha = Anlsis.Fecha

        ' Both diagrams are held in update mode while data and view state change, and each is
        ' closed with EndUpdate further down.
        Me.DEsp.BeginUpdate()
        Me.DFdo.BeginUpdate()

        Me.MostrarEspectro(Anlsis.Lineas, Anlsis.Fmax, Anlsis.Fw, Anlsis.Rpm, Anlsis.Promedios, Leyenda, Unidad)
        Me.MostrarFdo(Anlsis.Muestras, Anlsis.Fs, Leyenda, Unidad, ValCart)

        Me.DFdo.EjeXMin = FI.EjeXMin
        Me.DFdo.EjeXMax = FI.EjeXMax
        Me.DFdo.EjeYMax = FI.EjeYMax

        Me.DFdo.SelectorVisible = FI.SelectorVisible
        ' Both selector bounds are passed in a single call rather than as separate properties.
        Me.DFdo.SetSelector(FI.SelectorX1, FI.SelectorX2)

        Me.DFdo.CursorPpalVisible = FI.CursorPpalVisible
        Me.DFdo.CursorPpalX = FI.CursorPpalX

        Me.DFdo.CursorSecdVisible = FI.CursorSecdVisible
        Me.DFdo.CursorSecdX = FI.CursorSecdX

        Me.DFdo.CursorPerdVisible = FI.CursorPerdVisible
        Me.DFdo.CursorPerdX = FI.CursorPerdX
        Me.DFdo.CursorPerdDelta = FI.CursorPerdDelta

        Me.DEsp.EjeYMax = EI.EjeYMax
        Me.DEsp.EjeYLogMax = EI.EjeYLogMax
        Me.DEsp.EjeYLogMin = EI.EjeYLogMin

        Me.DEsp.FrecInf = EI.FrecInf
        Me.DEsp.FrecSup = EI.FrecSup

        Me.DEsp.SelectorVisible = EI.SelectorVisible
        Me.DEsp.SetSelector(EI.SelectorFinf, EI.SelectorFsup)

        Me.DEsp.CursorVisible = EI.CursorVisible
        Me.DEsp.CursorFrec = EI.CursorFrec

        Me.DEsp.CursorArmVisible = EI.CursorArmVisible
        Me.DEsp.CursorArmFrec = EI.CursorArmFrec

        Me.DEsp.CursorBandasVisible = EI.CursorBandasVisible
        Me.DEsp.CursorBandasFrec = EI.CursorBandasFrec
        Me.DEsp.CursorBandasDelta = EI.CursorBandasDelta

        Me.DEsp.CursorPicosVisible = EI.CursorPicosVisible
        Me.DEsp.CursorPicosNivel = EI.CursorPicosNivel

        Me.DEsp.OrdenVisible = EI.OrdenVisible
        ' The file stores the frequency unit and amplitude scale as booleans. BVTGuardar applies
        ' the inverse mapping, so each value round-trips.
        If EI.UnidadFrecHz Then
            Me.DEsp.UnidadF = DiagramaDeEsp.UndFrec.Hz
        Else
            Me.DEsp.UnidadF = DiagramaDeEsp.UndFrec.Cpm
        End If

        If EI.EscalaAmpLineal Then
            Me.DEsp.EscalaAmp = DiagramaDeEsp.EscAmp.Lineal
        Else
            Me.DEsp.EscalaAmp = DiagramaDeEsp.EscAmp.Logaritmica
        End If


        ' Cleared first so labels from a previously opened file do not accumulate. Each stored
        ' label is wrapped in an EtiquetaItem so the diagram can use it.
        Me.DEsp.Etiquetas.Clear()
        For Each E As Etiqueta In EI.Etiquetas
            Me.DEsp.Etiquetas.Add(New EtiquetaItem(E))
        Next
        Me.DEsp.EtiquetasVisibles = EI.EtiquetasVisibles


        Me.DEsp.EndUpdate()
        Me.DFdo.EndUpdate()

        ' Repaints only after both EndUpdate calls, so each diagram draws once with its final
        ' state.
        Me.DEsp.Refresh()
        Me.DFdo.Refresh()


        Return True
    End Function

    ''' <summary>
    ''' Mirrors BVTAbrir field for field, so every value written here is restored on open. The
    ''' number of averages comes from m_NumProm rather than from the spectrum diagram.
    ''' </summary>
    Private Function BVTGuardar(ByVal FileName As String) As Boolean

        Dim A As New Analisis

        Dim EI As New EspInfo
        Dim FI As New FdoInfo

        'Datos de la medición
        A.Fecha = Me.m_Fecha
        A.Magnitud = Me.m_Variable

        ' Samples are taken straight from the waveform diagram, so Save is only meaningful after a
        ' measurement or an open file has filled it. The Popup handler enforces this.
        A.Muestras = Me.DFdo.Muestras
        A.Fs = Me.DFdo.Fs

        A.Lineas = Me.DEsp.Lineas
        A.Fmax = Me.DEsp.Fmax
        A.Fw = Me.DEsp.Fw
        A.Rpm = Me.DEsp.Rpm
        A.Promedios = Me.m_NumProm


        'Información del diagrema de forma de onda
        FI.EjeXMin = Me.DFdo.EjeXMin
        FI.EjeXMax = Me.DFdo.EjeXMax
        FI.EjeYMax = Me.DFdo.EjeYMax

        FI.SelectorVisible = Me.DFdo.SelectorVisible
        FI.SelectorX1 = Me.DFdo.SelectorX1
        FI.SelectorX2 = Me.DFdo.SelectorX2

        FI.CursorPpalVisible = Me.DFdo.CursorPpalVisible
        FI.CursorPpalX = Me.DFdo.CursorPpalX

        FI.CursorSecdVisible = Me.DFdo.CursorSecdVisible
        FI.CursorSecdX = Me.DFdo.CursorSecdX

        FI.CursorPerdVisible = Me.DFdo.CursorPerdVisible
        FI.CursorPerdX = Me.DFdo.CursorPerdX
        FI.CursorPerdDelta = Me.DFdo.CursorPerdDelta


        'Información del diagrama de espectro
        EI.EjeYMax = Me.DEsp.EjeYMax
        EI.EjeYLogMax = Me.DEsp.EjeYLogMax
        EI.EjeYLogMin = Me.DEsp.EjeYLogMin

        EI.FrecInf = Me.DEsp.FrecInf
        EI.FrecSup = Me.DEsp.FrecSup

        EI.SelectorVisible = Me.DEsp.SelectorVisible
        EI.SelectorFinf = Me.DEsp.SelectorFinf
        EI.SelectorFsup = Me.DEsp.SelectorFsup

        EI.CursorVisible = Me.DEsp.CursorVisible
        EI.CursorFrec = Me.DEsp.CursorFrec

        EI.CursorArmVisible = Me.DEsp.CursorArmVisible
        EI.CursorArmFrec = Me.DEsp.CursorArmFrec

        EI.CursorBandasVisible = Me.DEsp.CursorBandasVisible
        EI.CursorBandasFrec = Me.DEsp.CursorBandasFrec
        EI.CursorBandasDelta = Me.DEsp.CursorBandasDelta

        EI.CursorPicosVisible = Me.DEsp.CursorPicosVisible
        EI.CursorPicosNivel = Me.DEsp.CursorPicosNivel

        EI.OrdenVisible = Me.DEsp.OrdenVisible

        EI.UnidadFrecHz = (Me.DEsp.UnidadF = DiagramaDeEsp.UndFrec.Hz)
        EI.EscalaAmpLineal = (Me.DEsp.EscalaAmp = DiagramaDeEsp.EscAmp.Lineal)

        EI.EtiquetasVisibles = Me.DEsp.EtiquetasVisibles
        ' The For Each cast requires every label in the diagram to be an EtiquetaItem. Unwrapping
        ' through Etq stores the same label entities that were loaded.
        For Each ET As EtiquetaItem In Me.DEsp.Etiquetas
            EI.Etiquetas.Add(ET.Etq)
        Next

        If Not BVFileService.Write(FileName, A, FI, EI) Then
            Return False
        End If

        ' Updated only after a successful write, so a failed Save As keeps the earlier name and
        ' title.
        Me.m_FileName = FileName
        Me.Text = Me.m_AppName & " - " & IO.Path.GetFileNameWithoutExtension(FileName)

        Return True
    End Function

    ''' <summary>
    ''' Translates a loaded configuration into selector indices and device parameters. Unknown
    ''' values fall back to defaults: index 0 for magnitude, analysis (spectrum), Fmax and Fs, and
    ''' index 1 (Hanning) for the window.
    ''' </summary>
    Private Function BVCAbrir(ByVal FileName As String) As Boolean

        Dim Cfg As BVCfgService.MedCfg = BVCfgService.Load(FileName)
        If Cfg Is Nothing Then
            Return False
        End If

        Select Case Cfg.Magnitud

            Case BVCfgService.MedCfg.EMag.Aceleracion
                Me.CB_Variable.SelectedIndex = 0
            Case BVCfgService.MedCfg.EMag.Velocidad
                Me.CB_Variable.SelectedIndex = 1
            Case BVCfgService.MedCfg.EMag.Envolvente
                Me.CB_Variable.SelectedIndex = 2
            Case Else
                Me.CB_Variable.SelectedIndex = 0
        End Select

        Select Case Cfg.Analisis
            Case BVCfgService.MedCfg.EAnl.Fdo : Me.CB_Anl.SelectedIndex = 1
            Case Else : Me.CB_Anl.SelectedIndex = 0
        End Select
        ' The values must match exactly, including 312.5 and 156.25. Any other Fmax selects index
        ' 0.
        Select Case Cfg.Fmax

            Case 10000
                Me.CB_FMax.SelectedIndex = 0
            Case 5000
                Me.CB_FMax.SelectedIndex = 1
            Case 2500
                Me.CB_FMax.SelectedIndex = 2
            Case 1250
                Me.CB_FMax.SelectedIndex = 3
            Case 625
                Me.CB_FMax.SelectedIndex = 4
            Case 312.5
                Me.CB_FMax.SelectedIndex = 5
            Case 156.25
                Me.CB_FMax.SelectedIndex = 6
            Case Else
                Me.CB_FMax.SelectedIndex = 0
        End Select

        ' Uses ranges instead of exact values, so the 400 to 25600 values written by BVCGuardar
        ' map back to their index. For example, 3200 is not below 2000 but is below 4000, giving
        ' index 3, and anything from 16000 up gives 6.
        Select Case Cfg.Lineas
            Case Is < 500 : Me.CB_Lineas.SelectedIndex = 0
            Case Is < 1000 : Me.CB_Lineas.SelectedIndex = 1
            Case Is < 2000 : Me.CB_Lineas.SelectedIndex = 2
            Case Is < 4000 : Me.CB_Lineas.SelectedIndex = 3
            Case Is < 8000 : Me.CB_Lineas.SelectedIndex = 4
            Case Is < 16000 : Me.CB_Lineas.SelectedIndex = 5
            Case Else : Me.CB_Lineas.SelectedIndex = 6
        End Select

        Select Case Cfg.Fs
            Case 24000 : Me.CB_Fs.SelectedIndex = 0
            Case 12000 : Me.CB_Fs.SelectedIndex = 1
            Case 6000 : Me.CB_Fs.SelectedIndex = 2
            Case 3000 : Me.CB_Fs.SelectedIndex = 3
            Case 1500 : Me.CB_Fs.SelectedIndex = 4
            Case 750 : Me.CB_Fs.SelectedIndex = 5
            Case 375 : Me.CB_Fs.SelectedIndex = 6
            Case Else : Me.CB_Fs.SelectedIndex = 0
        End Select

        Me.NB_Muestras.Value = Cfg.Muestras

        Select Case Cfg.Ventana
            Case BVCfgService.MedCfg.EVen.Rectangular
                Me.CB_Ventana.SelectedIndex = 0

            Case BVCfgService.MedCfg.EVen.Hanning
                Me.CB_Ventana.SelectedIndex = 1

            Case BVCfgService.MedCfg.EVen.FlatTop
                Me.CB_Ventana.SelectedIndex = 2
            Case Else
                Me.CB_Ventana.SelectedIndex = 1
        End Select

        Me.NB_Promedios.Value = Cfg.Promedios

        ' Two device parameters are derived on load and not saved. With VelFmin 10, VelFint
        ' becomes 10 / 10 = 1, and with EnvFInf 500, EnvTa becomes 1000 / 500 = 2.
        Me.BVSer.Sensibilidad1 = Cfg.Sensibilidad
        Me.BVSer.VelFl = Cfg.VelFmin
        Me.BVSer.VelFint = Cfg.VelFmin / 10

        Me.BVSer.EnvFl = Cfg.EnvFInf
        Me.BVSer.EnvFh = Cfg.EnvFSup
        Me.BVSer.EnvTa = 1000 / Cfg.EnvFInf

        ' The configuration is pushed to the instrument only while connected. The wait cursor
        ' covers the device call, and a failure is reported without failing the file load.
        If Me.m_Conectado Then

            Me.Cursor = Cursors.WaitCursor
            Dim R As Boolean = Me.BVSer.MedConfig()

            Me.Cursor = Cursors.Default
            If Not R Then
                MsgBox("No se pudo configurar el SelviLor", MsgBoxStyle.Critical, "SelviLor Test")
            End If

        End If


        Return True
    End Function

    ''' <summary>
    ''' Inverse of BVCAbrir: each combo index maps to the value that BVCAbrir maps back to it.
    ''' Out-of-range indices fall back to defaults, which for lines is 3200 rather than the first
    ''' entry.
    ''' </summary>
    Private Function BVCGuardar(ByVal FileName As String) As Boolean
        Dim Cfg As New BVCfgService.MedCfg

        Select Case Me.CB_Variable.SelectedIndex
            Case 0 : Cfg.Magnitud = BVCfgService.MedCfg.EMag.Aceleracion
            Case 1 : Cfg.Magnitud = BVCfgService.MedCfg.EMag.Velocidad
            Case 2 : Cfg.Magnitud = BVCfgService.MedCfg.EMag.Envolvente
            Case Else : Cfg.Magnitud = BVCfgService.MedCfg.EMag.Aceleracion
        End Select

        Select Case Me.CB_Anl.SelectedIndex
            Case 1 : Cfg.Analisis = BVCfgService.MedCfg.EAnl.Fdo
            Case Else : Cfg.Analisis = BVCfgService.MedCfg.EAnl.Esp
        End Select

        Select Case Me.CB_FMax.SelectedIndex

            Case 0 : Cfg.Fmax = 10000
            Case 1 : Cfg.Fmax = 5000
            Case 2 : Cfg.Fmax = 2500
            Case 3 : Cfg.Fmax = 1250
            Case 4 : Cfg.Fmax = 625
            Case 5 : Cfg.Fmax = 312.5
            Case 6 : Cfg.Fmax = 156.25
            Case Else : Cfg.Fmax = 10000
        End Select

        Select Case CB_Lineas.SelectedIndex
            Case 0 : Cfg.Lineas = 400
            Case 1 : Cfg.Lineas = 800
            Case 2 : Cfg.Lineas = 1600
            Case 3 : Cfg.Lineas = 3200
            Case 4 : Cfg.Lineas = 6400
            Case 5 : Cfg.Lineas = 12800
            Case 6 : Cfg.Lineas = 25600
            Case Else : Cfg.Lineas = 3200
        End Select

        Select Case Me.CB_Fs.SelectedIndex
            Case 0 : Cfg.Fs = 24000
            Case 1 : Cfg.Fs = 12000
            Case 2 : Cfg.Fs = 6000
            Case 3 : Cfg.Fs = 3000
            Case 4 : Cfg.Fs = 1500
            Case 5 : Cfg.Fs = 750
            Case 6 : Cfg.Fs = 375
            Case Else : Cfg.Fs = 24000
        End Select

        Cfg.Muestras = CInt(Me.NB_Muestras.Value)

        Select Case Me.CB_Ventana.SelectedIndex

            Case 0 : Cfg.Ventana = BVCfgService.MedCfg.EVen.Rectangular
            Case 1 : Cfg.Ventana = BVCfgService.MedCfg.EVen.Hanning
            Case 2 : Cfg.Ventana = BVCfgService.MedCfg.EVen.FlatTop
            Case Else : Cfg.Ventana = BVCfgService.MedCfg.EVen.Hanning
        End Select
        Cfg.Promedios = CInt(Me.NB_Promedios.Value)

        ' Only the base device values are saved. VelFint and EnvTa are recomputed from them when
        ' the file is loaded.
        Cfg.Sensibilidad = Me.BVSer.Sensibilidad1
        Cfg.VelFmin = Me.BVSer.VelFl
        Cfg.EnvFInf = Me.BVSer.EnvFl
        Cfg.EnvFSup = Me.BVSer.EnvFh

        Return BVCfgService.Save(FileName, Cfg)
    End Function

    ''' <summary>
    ''' Returns the legend text shown on both diagrams for a magnitude, or an empty string for a
    ''' value not listed.
    ''' </summary>
    Private Function GetLeyenda(ByVal Value As Entitys.Enums.EMagnitud) As String

        Select Case Value
            Case Enums.EMagnitud.Aceleracion
                Return "Aceleración"
            Case Enums.EMagnitud.Velocidad
                Return "Velocidad"
            Case Enums.EMagnitud.Desplazamiento
                Return "Desplazamiento"
            Case Enums.EMagnitud.Envolvente
                Return "Envolvente"
            Case Enums.EMagnitud.Tension
                Return "Tensión"
            Case Enums.EMagnitud.Corriente
                Return "Corriente"
            Case Enums.EMagnitud.Presion
                Return "Presión"
            Case Enums.EMagnitud.Fuerza
                Return "Fuerza"
            Case Enums.EMagnitud.Torque
                Return "Torque"
            Case Enums.EMagnitud.Fase
                Return "Fase"
            Case Enums.EMagnitud.Rpm
                Return "RPM"
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Unit label paired with GetLeyenda, used as the diagrams' axis unit, or an empty string for a
    ''' value not listed.
    ''' </summary>
    Private Function GetUnidad(ByVal Value As Entitys.Enums.EMagnitud) As String

        Select Case Value
            Case Enums.EMagnitud.Aceleracion
                Return "g"
            Case Enums.EMagnitud.Velocidad
                Return "mm/s"
            Case Enums.EMagnitud.Desplazamiento
                Return "µm"
            Case Enums.EMagnitud.Envolvente
                Return "gE"
            Case Enums.EMagnitud.Tension
                Return "V"
            Case Enums.EMagnitud.Corriente
                Return "A"
            Case Enums.EMagnitud.Presion
                Return "PSI"
            Case Enums.EMagnitud.Fuerza
                Return "kg"
            Case Enums.EMagnitud.Torque
                Return "kgm"
            Case Enums.EMagnitud.Fase
                Return "º"
            Case Enums.EMagnitud.Rpm
                Return "rpm"
            Case Else
                Return ""
        End Select

    End Function

    Private Sub MI_Imprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Imprimir.Click

        ' A new PrintDocument is assigned to the PDocument field on each print, and
        ' PDocument_PrintPage is bound to that field through its Handles clause, so every new
        ' instance gets the handler.
        Me.PDocument = New Printing.PrintDocument
        Dim MPD As New PrintDialog
        MPD.Document = Me.PDocument
        MPD.AllowSelection = False
        MPD.AllowPrintToFile = False
        MPD.AllowSomePages = False
        If MPD.ShowDialog = DialogResult.OK Then
            Dim PS As New Printing.PageSettings(MPD.PrinterSettings)
            Me.PDocument.PrinterSettings = MPD.PrinterSettings
            ' Must run before Print, because PDocument_PrintPage pages through the document that
            ' CargarRegiones builds.
            CargarRegiones()
            ' Uses the open file's name without extension as the document name, or a fixed name
            ' when nothing has been opened or saved.
            If Me.m_FileName IsNot Nothing AndAlso Me.m_FileName.Length > 0 Then
                Me.PDocument.DocumentName = IO.Path.GetFileNameWithoutExtension(Me.m_FileName)
            Else
                Me.PDocument.DocumentName = "SelviLor Documento"
            End If

            ' Margins are given in hundredths of an inch, in the order left, right, top, bottom,
            ' so the left margin is wider.
            Me.PDocument.DefaultPageSettings.Margins = New Printing.Margins(100, 60, 60, 60)
            Me.PDocument.Print()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Sub MI_Encabezado_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_Encabezado.Click
        Dim F As New FormEncabezado
        ' Opens the header editor modally. Its result is not checked here.
        F.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds the document on every print so it reflects the current diagrams, file name and
    ''' date. Regions print in the order they are added: spectrum title, spectrum, waveform title,
    ''' waveform. The centred footer shows the date at print time.
    ''' </summary>
    Private Sub CargarRegiones()
        Me.m_D = New Documento
        Me.m_D.SeparacionEntreRegiones = 15
        Me.SetRegEncabezado()

        Me.SetRegTitulo("ESPECTRO")
        Me.SetRegEsp()

        Me.SetRegTitulo("FORMA DE ONDA")
        Me.SetRegFdo()

        Me.m_D.Pie.TextoIzquierdo = "www.fabricante.example"
        Me.m_D.Pie.TextoCentrado = Microsoft.VisualBasic.Now.ToLongDateString
    End Sub

    Private Sub PDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PDocument.PrintPage

        ' PrintDocument keeps raising this event while HasMorePages is True, so the document
        ' decides when printing ends.
        e.HasMorePages = Me.m_D.ImprimirProximaPagina(e.Graphics, e.MarginBounds)

    End Sub

    Private Sub SetRegEncabezado()
        ' Unlike DocumentName, the header shows the file name with its extension.
        Dim R As New REncabezado(EncabezadoService.GetEncabezado, IO.Path.GetFileName(Me.m_FileName))
        Me.m_D.Encabezado = R
    End Sub

    ''' <summary>
    ''' Adds a centred, unframed, bold 14-point title region ahead of the region that follows it.
    ''' </summary>
    Private Sub SetRegTitulo(ByVal Titulo As String)
        Dim RT As New RegionTexto
        RT.Texto = Titulo
        RT.Fuente = New Drawing.Font("Arial", 14, Drawing.FontStyle.Bold)
        RT.DibujarMarco = False
        RT.Centrar = True


        Me.m_D.Regiones.Add(RT)
    End Sub

    Private Sub SetRegEsp()
        ' The region receives the live diagram, so it prints whatever the diagram currently shows.
        Dim R As New RegionDEsp(Me.DEsp)
        Me.m_D.Regiones.Add(R)
    End Sub

    Private Sub SetRegFdo()
        Dim R As New RegionDFdo(Me.DFdo)
        Me.m_D.Regiones.Add(R)
    End Sub

#End Region

#Region " Eventos "

#End Region

#Region " Clases "

    ''' <summary>
    ''' Adapts a stored label entity to the spectrum diagram's label type. Valor is kept only in
    ''' memory: BVTGuardar saves the wrapped entity, so the value is not written to the file.
    ''' </summary>
    Private Class EtiquetaItem
        Inherits DiagramaDeEsp.Etiqueta

        Dim m_Etq As Entitys.Etiqueta
        Dim m_Valor As Single

        Public Sub New(ByVal Value As Entitys.Etiqueta)
            MyBase.New()
            Me.m_Etq = Value

        End Sub
        ''' <summary>
        ''' A label in unit X is a multiple of running speed and converts as Frecuencia × Rpm / 60,
        ''' e.g. 2 × 1800 / 60 = 60. Without a valid rpm it returns -1, and labels in any other unit
        ''' return Frecuencia unchanged.
        ''' </summary>
        Public Overrides Function GetFrecuencia(ByVal RpmValida As Boolean, ByVal Rpm As Single) As Single
            If Me.m_Etq.Unidad = Enums.EFrecCtUnidad.X Then
                If Not RpmValida Then
                    Return -1
                End If
                Return (Me.m_Etq.Frecuencia * Rpm / 60)
            Else
                Return Me.m_Etq.Frecuencia
            End If
        End Function

        Public Overrides ReadOnly Property Nombre() As String
            Get
                Return Me.m_Etq.Nombre
            End Get
        End Property

        Public Overrides Property Valor() As Single
            Get
                Return Me.m_Valor
            End Get
            Set(ByVal Value As Single)
                Me.m_Valor = Value
            End Set
        End Property

        Public ReadOnly Property Etq() As Entitys.Etiqueta
            Get
                Return Me.m_Etq
            End Get
        End Property

    End Class

    Partial Private Class REncabezado
        Implements I_Region

        Dim m_Pagina As Integer
        Dim m_R As RectangleF
        Dim m_DejarEspacio As Boolean

        ''' <summary>
        ''' Holds the header information and the text given to the constructor, which
        ''' SetRegEncabezado passes as the file name.
        ''' </summary>
        Dim m_Enc As InfEncabezado
        Dim m_Texto As String
        Const MAX_LOGO_WIDTH As Integer = 256

        Dim m_Fs As New Font("Arial", 6)
        Dim m_Fp As New Font("Arial", 8)

        ''' <summary>
        ''' Only stores its arguments. The header is built from them when the region is printed.
        ''' </summary>
        Public Sub New(ByVal Enc As InfEncabezado, ByVal Texto As String)

            Me.m_Enc = Enc
            Me.m_Texto = Texto

        End Sub

        ''' <summary>
        ''' Treats a field as present only when it is neither Nothing nor empty.
        ''' </summary>
        Private Function CampoPresente(ByVal Value As String) As Boolean
            If Value Is Nothing Then Return False
            If Value.Length = 0 Then Return False
            Return True
        End Function


    End Class

#End Region

#End Region
End Class

#Region " Enumeraciones "
#End Region
