' Main window for connecting to a configured SelviLor and measuring one variable on channel 1,
' shown as a time signal and a spectrum. Events raised by BVSer are passed through Invoke to
' matching BVSer_D* methods, which update the controls. B_MedirStart sets the sample counts and
' rates, then calls FDOMedir. Each OnFdoFinish shows the samples and asks for another measurement
' while m_NumProm is below NB_Promedios. The flags m_Conectado and m_Midiendo, and the m_Fs and
' m_Variable of the current measurement, are shared between the button handlers and the event
' handlers.
Option Strict Off
Option Explicit On 
Imports Dalnolix.SelviLor.BvService
Imports Dalnolix.SelviLor.Test.BVTestService
Imports Dalnolix.SelviLor.Test.Entitys.Enums

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " Private Members "
#End Region

#Region " Main, Load and Unload "
    ''' <summary>
    ''' STAThread is required for Windows Forms message handling. The command-line arguments go to
    ''' the form's constructor, and Load reads them back through m_Args.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main(ByVal Arg() As String)
        Application.Run(New FormMain(Arg))
    End Sub
    ''' <summary>
    ''' Sets the default inputs before BVLoad fills the device list. Any command-line file is opened
    ''' last, once the form exists.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CB_Variable.SelectedIndex = 0
        ' Index 1 maps to Hanning in GetVentanaFromIndex.
        CB_Ventana.SelectedIndex = 1
        CB_Anl.SelectedIndex = 0
        CB_Fs.SelectedIndex = 0
        CB_FMax.SelectedIndex = 0
        ' Index 3 maps to 3200 lines in GetCantMuestras.
        CB_Lineas.SelectedIndex = 3
        IconsInit()
        IconStatusSet(BVIcon.Desconectado)
        ' The voltage argument is in thousandths of a volt, as in BVSer_DOnBateryStatus, so 8000
        ' means 8.00 V.
        IconBatterySet(0, 8000)
        BVLoad()
        ' A single argument is treated as a file path. The error message appears only if both
        ' BVTAbrir and then BVCAbrir fail, and DoEvents lets the form paint before the file is
        ' loaded.
        If Not m_Args Is Nothing Then
            If m_Args.Length = 1 Then
                Application.DoEvents()
                If Not BVTAbrir(m_Args(0)) Then
                    If Not BVCAbrir(m_Args(0)) Then MsgBox("No se puede abrir el archivo", MsgBoxStyle.Critical, "SelviLor Test")
                End If
            End If
        End If
    End Sub
    Private Sub FormMain_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Ends the device link when the window goes away, so the connection is not left open
        ' behind a closed form.
        BVSer.Disconnect()
    End Sub
    Private Sub FormMain_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The prompt appears only during a measurement. No and Cancel both keep the form open,
        ' because anything but Yes sets e.Cancel.
        If m_Midiendo = True Then
            If MsgBox("El SelviLor se encuentra midiendo" & vbNewLine & "¿Desea cerrar la aplicación de todas formas?", MsgBoxStyle.Exclamation Or _
             MsgBoxStyle.YesNoCancel, "SelviLor Test") <> MsgBoxResult.Yes Then
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub FormMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps P_Fdo at the fraction m_REsp of the free height, which is P_Medicion minus the
        ' splitter and a 4-pixel margin. For example, a height of 604 with a splitter of 4 and
        ' m_REsp 0.5 gives (604-4-4)*0.5 = 298.
        Me.P_Fdo.Size = New System.Drawing.Size(Me.P_Medicion.Width, m_REsp * (Me.P_Medicion.Height - Me.S_Vertical.Height - 4))
    End Sub
    Private Sub S_Vertical_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles S_Vertical.SplitterMoved
        ' Stores the new ratio after a drag, so the next resize keeps the same proportion instead
        ' of a fixed height.
        m_REsp = Me.P_Fdo.Height / (Me.P_Medicion.Height - Me.S_Vertical.Height - 4)
    End Sub
    Private Sub S_Vertical_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles S_Vertical.DoubleClick
        ' A double-click on the splitter resets it to an even split.
        m_REsp = 0.5!
        Me.P_Fdo.Size = New System.Drawing.Size(Me.P_Medicion.Width, m_REsp * (Me.P_Medicion.Height - Me.S_Vertical.Height - 4))
    End Sub
#End Region

#Region " SelviLor Config "
    ''' <summary>
    ''' Remembers the address of the current selection, or -1 if there is none, before the device
    ''' list dialog opens. After OK, BVLoad rebuilds the items, so the old selection is found again
    ''' by Direccion rather than by object identity.
    ''' </summary>
    Private Sub B_BVCfg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_BVCfg.Click
        Dim BVs As FormSelviLors
        Dim BVCfg As BVCfg
        Dim BVCfg2 As BVCfg
        Dim AddrAnt As Long
        BVs = New FormSelviLors
        AddrAnt = -1
        If Not Me.CB_SelviLors.SelectedItem Is Nothing Then
            BVCfg = DirectCast(Me.CB_SelviLors.SelectedItem, BVCfg)
            AddrAnt = BVCfg.Direccion
        End If
        If BVs.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.BVLoad()
            If AddrAnt >= 0 Then
                For Each BVCfg2 In Me.CB_SelviLors.Items
                    If BVCfg2.Direccion = AddrAnt Then
                        Me.CB_SelviLors.SelectedItem = BVCfg2
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the combo from SelviLors. If several entries are Predeterminado the last one wins,
    ''' with no default the first item is chosen, and an empty list leaves nothing selected.
    ''' </summary>
    Private Sub BVLoad()
        Dim BVCfg As BVCfg
        Me.CB_SelviLors.Items.Clear()
        For Each BVCfg In SelviLors
            Me.CB_SelviLors.Items.Add(BVCfg)
            If BVCfg.Predeterminado = True Then Me.CB_SelviLors.SelectedItem = BVCfg
        Next
        If Me.CB_SelviLors.SelectedItem Is Nothing Then
            If Me.CB_SelviLors.Items.Count > 0 Then Me.CB_SelviLors.SelectedItem = Me.CB_SelviLors.Items(0)
        End If
    End Sub
#End Region

#Region " SelviLor Conectar y Desconectar "
    ''' <summary>
    ''' Connection needs a selected device.
    ''' </summary>
    Private Sub B_Conectar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Conectar.Click
        Dim BVCfg As BVCfg
        If Me.CB_SelviLors.SelectedItem Is Nothing Then
            MsgBox("Seleccione un SelviLor para iniciar la conexión", MsgBoxStyle.Exclamation, "SelviLor Test")
            Exit Sub
        Else
            BVCfg = DirectCast(Me.CB_SelviLors.SelectedItem, BVCfg)
            ' When Connect returns True, every connection control is locked, including
            ' Desconectar, until BVSer_DOnConnected enables Desconectar. If it returns False, the
            ' UI is left unchanged.
            If Me.BVSer.Connect(BVCfg.Direccion, 5) Then
                Me.SBP_SelviLor.Text = BVCfg.Nombre
                Me.SBP_Addr.Text = Me.AddrToString(BVCfg.Direccion)
                Me.B_Conectar.Enabled = False
                Me.B_Desconectar.Enabled = False
                Me.B_BVCfg.Enabled = False
                Me.CB_SelviLors.Enabled = False
            End If
        End If
    End Sub
    Private Sub B_Desconectar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Desconectar.Click
        ' Disabling the button blocks a second click. The rest of the UI is reset only when the
        ' disconnect event arrives.
        Me.BVSer.Disconnect()
        Me.B_Desconectar.Enabled = False
    End Sub
#End Region

#Region " SelviLor On Connecting, Connected And Disconnected "
    ''' <summary>
    ''' Each BVSer event is forwarded to the UI thread through Invoke. If the window handle is gone,
    ''' for example during closing, Invoke throws and the empty Catch drops the event.
    ''' </summary>
    Private Sub BVSer_OnConnecting() Handles BVSer.OnConnecting
        Try
            Invoke(New DOnConnecting(AddressOf BVSer_DOnConnecting))
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BVSer_OnConnected() Handles BVSer.OnConnected
        Try
            Invoke(New DOnConnected(AddressOf BVSer_DOnConnected))
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BVSer_OnDisconnected(ByVal Causa As ECausaDes) Handles BVSer.OnDisconnected
        Try
            ' Invoke takes its arguments as an Object array, so the cause is passed inside one.
            Invoke(New DOnDisconnected(AddressOf BVSer_DOnDisconnected), New Object() {Causa})
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BVSer_DOnConnecting()
        IconStatusSet(BVIcon.Conectando)
    End Sub
    ''' <summary>
    ''' Enables configuration and sensor groups only once the link is up. A serial number of 0 is
    ''' shown as "Descalibrado" instead of a number.
    ''' </summary>
    Private Sub BVSer_DOnConnected()
        m_Conectado = True
        Me.B_Desconectar.Enabled = True
        Me.B_Conectar.Hide()
        Me.B_Desconectar.Show()
        Me.GB_Configuracion.Enabled = True
        Me.GB_Sensores.Enabled = True
        IconStatusSet(BVIcon.Conectado)
        If BVSer.NumeroDeSerie = 0 Then
            Me.SBP_SerialNumber.Text = "Descalibrado"
        Else
            Me.SBP_SerialNumber.Text = BVSer.NumeroDeSerie.ToString
        End If
    End Sub
    ''' <summary>
    ''' Each known cause gets its own message, and any other cause shows none. Every path then
    ''' returns the UI to the disconnected state.
    ''' </summary>
    Private Sub BVSer_DOnDisconnected(ByVal Causa As ECausaDes)
        If Causa = ECausaDes.EBVInit Then
            MsgBox("No se puede iniciar el SelviLor", MsgBoxStyle.Critical, "SelviLor Test")
        ElseIf Causa = ECausaDes.UserDisconect Then
            MsgBox("El SelviLor se ha desconectado", MsgBoxStyle.Critical, "SelviLor Test")
        ElseIf Causa = ECausaDes.ECxRemoto Then
            MsgBox("El SelviLor no responde a la conexión," & System.Environment.NewLine & _
                   "compruebe que el equipo se encuentre en standby", MsgBoxStyle.Exclamation, "SelviLor Test")
        ElseIf Causa = ECausaDes.ECxLocal Then
            MsgBox("La Pc no puede iniciar la conexión," & System.Environment.NewLine & _
                   "compruebe que la Radio BlueTooth este disponible", MsgBoxStyle.Exclamation, "SelviLor Test")
        ElseIf Causa = ECausaDes.ESystem Then
            MsgBox("Error de sistema", MsgBoxStyle.Critical, "SelviLor Test")
        End If
        m_Conectado = False
        Me.B_Conectar.Enabled = True
        Me.B_Conectar.Show()
        Me.B_Desconectar.Enabled = False
        Me.B_Desconectar.Hide()
        Me.B_BVCfg.Enabled = True
        Me.CB_SelviLors.Enabled = True
        Me.GB_Configuracion.Enabled = False
        Me.GB_Sensores.Enabled = False
        IconStatusSet(BVIcon.Desconectado)
    End Sub
    Private Sub BVSer_OnBateryStatus(ByVal Carga As Integer, ByVal Tension As Integer) Handles BVSer.OnBateryStatus
        Try
            Invoke(New DOnBateryStatus(AddressOf BVSer_DOnBateryStatus), New Object() {Carga, Tension})
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Tension arrives in thousandths of a volt, so 7450 is shown as "7.45 V".
    ''' </summary>
    Private Sub BVSer_DOnBateryStatus(ByVal Carga As Integer, ByVal Tension As Integer)
        Me.SBP_Carga.Text = Carga & "%"
        Me.SBP_Tension.Text = (Tension / 1000).ToString("F2") & " V"
        IconBatterySet(Carga, Tension)
    End Sub
    ''' <summary>
    ''' Formats the low 48 bits as 12 hex digits, most significant first, in colon-separated pairs.
    ''' Each Hex call gets a single nibble, so leading zeros are kept: &amp;H0012AB34CD56 becomes
    ''' "00:12:AB:34:CD:56". Bits above 47 are ignored.
    ''' </summary>
    Private Function AddrToString(ByVal Value As Long) As String

        Return Hex((Value >> 44) And 15) & Hex((Value >> 40) And 15) & ":" & Hex((Value >> 36) And 15) & Hex((Value >> 32) And 15) & _
                ":" & Hex((Value >> 28) And 15) & Hex((Value >> 24) And 15) & ":" & Hex((Value >> 20) And 15) & Hex((Value >> 16) And 15) & _
                ":" & Hex((Value >> 12) And 15) & Hex((Value >> 8) And 15) & ":" & Hex((Value >> 4) And 15) & Hex(Value And 15)

    End Function
#End Region

#Region " SelviLor Medir y Leer Espectro "
    Private Sub BVSer_OnSensorStatus(ByVal Pol1 As Single, ByVal Pol2 As Single, ByVal Pol3 As Single) Handles BVSer.OnSensorStatus
        Try
            Invoke(New DOnSensorStatus(AddressOf BVSer_DOnSensorStatus), New Object() {Pol1, Pol2, Pol3})
        Catch ex As Exception
        End Try
    End Sub
    Private Sub B_MedirStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_MedirStart.Click
        Dim Good As Boolean
        Dim CantMuestras As Integer
        ' Clears every length and rate for all three variables, so only the channel 1 settings
        ' chosen below take part in the measurement.
        BVSer.AclLen1 = 0
        BVSer.AclLen2 = 0
        BVSer.AclLen3 = 0
        BVSer.AclFs1 = Fs.Fs_24k
        BVSer.AclFs2 = Fs.Fs_24k
        BVSer.AclFs3 = Fs.Fs_24k
        BVSer.VelLen1 = 0
        BVSer.VelLen2 = 0
        BVSer.VelLen3 = 0
        BVSer.VelFs1 = Fs.Fs_24k
        BVSer.VelFs2 = Fs.Fs_24k
        BVSer.VelFs3 = Fs.Fs_24k
        BVSer.EnvLen1 = 0
        BVSer.EnvLen2 = 0
        BVSer.EnvLen3 = 0
        BVSer.EnvFs1 = Fs.Fs_24k
        BVSer.EnvFs2 = Fs.Fs_24k
        BVSer.EnvFs3 = Fs.Fs_24k
        ' In lines mode, the sample count comes from the line count and the rate is 24000/2^index
        ' of FMax, so index 2 gives 6000. In samples mode, the count and rate come from
        ' NB_Muestras and CB_Fs.
        If Me.CB_Anl.SelectedIndex = 0 Then
            CantMuestras = Me.GetCantMuestras(CB_Lineas.SelectedIndex)
            ' m_Fs is kept for BVSer_DOnFdoFinish, which scales the displays with it.
            m_Fs = 24000 / 2 ^ CB_FMax.SelectedIndex
        Else
            CantMuestras = NB_Muestras.Value
            m_Fs = 24000 / 2 ^ CB_Fs.SelectedIndex
        End If
        Select Case CB_Variable.SelectedIndex
            Case 0
                BVSer.AclLen1 = CantMuestras
                ' For indices 0 to 6, 24000/2^index gives exactly one of the rates listed in
                ' GetFs.
                BVSer.AclFs1 = GetFs(m_Fs)
            Case 1
                BVSer.VelLen1 = CantMuestras
                BVSer.VelFs1 = GetFs(m_Fs)
            Case 2
                BVSer.EnvLen1 = CantMuestras
                BVSer.EnvFs1 = GetFs(m_Fs)
        End Select
        ' The averaging count restarts before the first request, and BVSer_DOnFdoFinish compares
        ' it with NB_Promedios.
        m_NumProm = 0
        Good = BVSer.FDOMedir()
        ' The inputs are locked only if FDOMedir accepted the request, because BVSer_DOnFdoFinish
        ' reads CB_Variable, CB_Ventana and NB_Promedios again on every pass. m_Midiendo makes the
        ' closing prompt appear.
        If Good Then
            Me.B_Configurar.Enabled = False
            Me.B_MedirStart.Enabled = False
            Me.B_MedirStart.Hide()
            Me.CB_Variable.Enabled = False
            Me.CB_Anl.Enabled = False
            Me.CB_Fs.Enabled = False
            Me.CB_FMax.Enabled = False
            Me.NB_Muestras.Enabled = False
            Me.CB_Lineas.Enabled = False
            Me.CB_Ventana.Enabled = False
            Me.NB_Promedios.Enabled = False
            Me.B_MedirStop.Enabled = True
            Me.B_MedirStop.Show()
            m_Fecha = Now
            m_Midiendo = True
        End If
    End Sub
    Private Sub B_MedirStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_MedirStop.Click
        ' Only asks the device to stop. The controls are unlocked by the finish handler, not here.
        Me.BVSer.FDOStop()
    End Sub
    Private Sub BVSer_OnFdoFinish(ByVal FdoOk As Boolean) Handles BVSer.OnFdoFinish
        Try
            Invoke(New DOnFdoFinish(AddressOf BVSer_DOnFdoFinish), New Object() {FdoOk})
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads the channel 1 samples and overload flag of the selected variable. The characteristic
    ''' value is Rms for acceleration and velocity, and Pap for envelope.
    ''' </summary>
    Private Sub BVSer_DOnFdoFinish(ByVal FdoOk As Boolean)
        Dim Leyenda As String
        Dim Overload As Boolean
        Dim UnidadY As String
        Dim ValorCt As DiagramaDeFdo.EValorCart
        Dim Ventana As Dsp.EVentana
        Dim Muestras As Single()
        Ventana = GetVentanaFromIndex(CB_Ventana.SelectedIndex)
        Select Case CB_Variable.SelectedIndex
            Case 0
                Muestras = BVSer.AclMuestras1
                Overload = BVSer.AclOvf1
                ValorCt = DiagramaDeFdo.EValorCart.Rms
                m_Variable = Entitys.Enums.EMagnitud.Aceleracion
            Case 1
                Muestras = BVSer.VelMuestras1
                Overload = BVSer.VelOvf1
                ValorCt = DiagramaDeFdo.EValorCart.Rms
                m_Variable = Entitys.Enums.EMagnitud.Velocidad
            Case 2
                Muestras = BVSer.EnvMuestras1
                Overload = BVSer.EnvOvf1
                ValorCt = DiagramaDeFdo.EValorCart.Pap
                m_Variable = Entitys.Enums.EMagnitud.Envolvente
        End Select
        L_OverLoad.Visible = Overload
        Leyenda = GetLeyenda(m_Variable)
        UnidadY = GetUnidad(m_Variable)
        ' With no samples, nothing is drawn and no further measurement is requested.
        If Not Muestras Is Nothing Then
            ' The last argument tells the spectrum that averaging is on whenever more than one
            ' average is set.
            MostrarEspectro(Muestras, m_Fs, Leyenda, UnidadY, Ventana, Me.NB_Promedios.Value > 1)
            MostrarFdo(Muestras, m_Fs, Leyenda, UnidadY, ValorCt)
            ' Requests the next measurement while the averaging target is not reached, which keeps
            ' the loop running through this handler.
            If m_NumProm < Me.NB_Promedios.Value Then Me.BVSer.FDOMedir()
        End If
        ' Unlocks the inputs when the device reports failure or the averaging target is reached.
        ' Otherwise they stay locked for the next pass.
        If (Not FdoOk) Or (m_NumProm >= Me.NB_Promedios.Value) Then
            Me.B_Configurar.Enabled = True
            Me.B_MedirStart.Enabled = True
            Me.B_MedirStart.Show()
            Me.CB_Variable.Enabled = True
            Me.CB_Anl.Enabled = True
            Me.CB_Fs.Enabled = True
            Me.CB_FMax.Enabled = True
            Me.NB_Muestras.Enabled = True
            Me.CB_Lineas.Enabled = True
            Me.CB_Ventana.Enabled = True
            Me.NB_Promedios.Enabled = True
            Me.B_MedirStop.Enabled = False
            Me.B_MedirStop.Hide()
            m_Midiendo = False
        End If
    End Sub
    Private Sub BVSer_OnFdoStatus(ByVal PorcMedicion As Single, ByVal PorcTx As Single) Handles BVSer.OnFdoStatus
        Try
            Invoke(New DOnFdoStatus(AddressOf BVSer_DOnFdoStatus), New Object() {PorcMedicion, PorcTx})
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BVSer_DOnFdoStatus(ByVal PorcMedicion As Single, ByVal PorcTx As Single)
        ' Shows both progress percentages sent by the device, for the measurement and for the
        ' transfer.
        Me.PB_Medicion.Value = PorcMedicion
        Me.PB_Transmision.Value = PorcTx
    End Sub
    ''' <summary>
    ''' Maps the index to a line count that doubles from 400 up to 25600, so 3 gives 3200, and
    ''' converts that count to samples with Dsp.GetCantMuestras. An index outside 0 to 6 passes 0
    ''' lines.
    ''' </summary>
    Private Function GetCantMuestras(ByVal Value As Single) As Integer
        Dim Lineas As Integer
        Select Case Value
            Case 0
                Lineas = 400
            Case 1
                Lineas = 800
            Case 2
                Lineas = 1600
            Case 3
                Lineas = 3200
            Case 4
                Lineas = 6400
            Case 5
                Lineas = 12800
            Case 6
                Lineas = 25600
        End Select
        Return Dsp.GetCantMuestras(Lineas, 1, 0.8!, 0.2!)
    End Function
    Private Function GetFs(ByVal Value As Single) As Fs
        ' Select Case on a Single compares exactly, so any value outside the listed rates falls
        ' through to Fs_375.
        Select Case Value
            Case 24000
                Return Fs.Fs_24k
            Case 12000
                Return Fs.Fs_12k
            Case 6000
                Return Fs.Fs_6k
            Case 3000
                Return Fs.Fs_3k
            Case 1500
                Return Fs.Fs_1k5
            Case 750
                Return Fs.Fs_750
            Case Else
                Return Fs.Fs_375
        End Select
    End Function
    ''' <summary>
    ''' Any unknown index falls back to Hanning, the same window as the default index 1.
    ''' </summary>
    Private Function GetVentanaFromIndex(ByVal index As Integer) As Dsp.EVentana
        Select Case index
            Case 0
                Return Dsp.EVentana.Rectangular
            Case 1
                Return Dsp.EVentana.Hanning
            Case 2
                Return Dsp.EVentana.FlatTop
            Case Else
                Return Dsp.EVentana.Hanning
        End Select
    End Function
    ''' <summary>
    ''' Only the first sensor voltage is shown and checked. Outside 8 to 16 V the fault label
    ''' appears and the group grows to 64 pixels, and back in range it shrinks to 40. The Visible
    ''' checks stop the group from being resized on every update.
    ''' </summary>
    Private Sub BVSer_DOnSensorStatus(ByVal Pol1 As Single, ByVal Pol2 As Single, ByVal Pol3 As Single)
        Me.L_Pol1.Text = Pol1.ToString("F1") & " V"
        If Pol1 < 8 Or Pol1 > 16 Then
            If Me.L_FallaSensor.Visible = False Then
                Me.GB_Sensores.Size = New System.Drawing.Size(Me.GB_Sensores.Width, 64)
                Me.L_FallaSensor.Show()
            End If
        Else
            If Me.L_FallaSensor.Visible = True Then
                Me.GB_Sensores.Size = New System.Drawing.Size(Me.GB_Sensores.Width, 40)
                Me.L_FallaSensor.Hide()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the inputs that B_MedirStart reads in the matching mode: FMax and lines for index 0,
    ''' rate and sample count for index 1.
    ''' </summary>
    Private Sub CB_Anl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Anl.SelectedIndexChanged
        If Me.CB_Anl.SelectedIndex = 0 Then
            L_FMax.Show()
            Me.CB_FMax.Show()
            Me.L_Lineas.Show()
            Me.CB_Lineas.Show()
            Me.L_Fs.Hide()
            Me.CB_Fs.Hide()
            Me.L_CantMuestras.Hide()
            Me.NB_Muestras.Hide()
        ElseIf Me.CB_Anl.SelectedIndex = 1 Then
            Me.L_Fs.Show()
            Me.CB_Fs.Show()
            Me.L_CantMuestras.Show()
            Me.NB_Muestras.Show()
            L_FMax.Hide()
            Me.CB_FMax.Hide()
            Me.L_Lineas.Hide()
            Me.CB_Lineas.Hide()
        End If
    End Sub
#End Region

#Region " Configurar Ancho de Bandas "
    Private Sub B_Configurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Configurar.Click
        Dim CFG As FormCfg
        CFG = New FormCfg
        ' The dialog starts with the device's current values.
        CFG.Sensibilidad = Me.BVSer.Sensibilidad1
        CFG.VelFMin = Me.BVSer.VelFl
        CFG.EnvFInf = Me.BVSer.EnvFl
        CFG.EnvFSup = Me.BVSer.EnvFh
        If CFG.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.BVSer.Sensibilidad1 = CFG.Sensibilidad
            Me.BVSer.VelFl = CFG.VelFMin
            ' Derived settings are written along with the dialog values. VelFint is a tenth of
            ' VelFMin, so 10 gives 1, and EnvTa is 1000/EnvFInf, so 500 gives 2.
            Me.BVSer.VelFint = CFG.VelFMin / 10
            Me.BVSer.EnvFl = CFG.EnvFInf
            Me.BVSer.EnvFh = CFG.EnvFSup
            Me.BVSer.EnvTa = 1000 / CFG.EnvFInf
            Me.Cursor = Cursors.WaitCursor
            ' MedConfig runs on the UI thread, so the wait cursor is shown until it returns.
            Dim Config As Boolean = Me.BVSer.MedConfig()
            Me.Cursor = Cursors.Default
            If Not Config Then
                MsgBox("No se pudo configurar el SelviLor", MsgBoxStyle.Critical, "SelviLor Test")
            End If
        End If
    End Sub
#End Region

#Region " DiagramaDeFdo "
    ''' <summary>
    ''' The caller has already checked that X is not Nothing. The diagram's changes are grouped
    ''' between BeginUpdate and EndUpdate, and then it is repainted.
    ''' </summary>
    Private Sub MostrarFdo(ByVal X As Single(), ByVal Fs As Single, ByVal LeyendaY As String, ByVal UnidadY As String, ByVal ValorCt As DiagramaDeFdo.EValorCart)
        Me.DFdo.BeginUpdate()
        Me.DFdo.Muestras = X
        Me.DFdo.Fs = Fs
        ' The time span in seconds is the sample count divided by the rate, so 8192 samples at
        ' 6000 Hz span about 1.365 s. That span becomes the X range.
        Me.DFdo.Intervalo = X.Length / Me.DFdo.Fs
        Me.DFdo.Xmin = 0
        Me.DFdo.Xmax = Me.DFdo.Intervalo
        Me.DFdo.AjustarEjeX()
        Me.DFdo.AjustarEjeY()
        Me.DFdo.UnidadY = UnidadY
        Me.DFdo.LeyendaY = LeyendaY
        Me.DFdo.LeyendaX = "Tiempo"
        Me.DFdo.UnidadX = "seg"
        Me.DFdo.ValorCaracteristico = ValorCt
        Me.DFdo.EndUpdate()
        Me.DFdo.Refresh()
    End Sub
#End Region

#Region " DiagramaDeFdo Eventos "
    ''' <summary>
    ''' The pressed button is found by comparing references. Zoom to selection copies the selector
    ''' bounds into the axis limits and hides the selector.
    ''' </summary>
    Private Sub TB_Fdo_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TB_Fdo.ButtonClick
        Dim Btn As ToolBarButton
        Btn = e.Button
        If Me.TBB_Fdo_Selector Is Btn Then
            Me.DFdo.SelectorVisible = Not Me.DFdo.SelectorVisible
        ElseIf Me.TBB_Fdo_ZoomSelector Is Btn Then
            Me.DFdo.BeginUpdate()
            Me.DFdo.EjeXMin = Me.DFdo.SelectorX1
            Me.DFdo.EjeXMax = Me.DFdo.SelectorX2
            Me.DFdo.SelectorVisible = False
            Me.DFdo.EndUpdate()
            Me.DFdo.Refresh()
        ElseIf Me.TBB_Fdo_Autoescalar Is Btn Then
            Me.DFdo.BeginUpdate()
            Me.DFdo.AjustarEjeX()
            Me.DFdo.AjustarEjeY()
            Me.DFdo.EndUpdate()
            Me.DFdo.Refresh()
        ElseIf Me.TBB_Fdo_ZoomMenos Is Btn Then
            Me.DFdo.ZoomMenos()
        ElseIf Me.TBB_Fdo_ZoomMas Is Btn Then
            Me.DFdo.ZoomMas()
        ElseIf Me.TBB_Fdo_CursorPrincipal Is Btn Then
            Me.DFdo.CursorPpalVisible = Not Me.DFdo.CursorPpalVisible
        ElseIf Me.TBB_Fdo_CursorSecundario Is Btn Then
            Me.DFdo.CursorSecdVisible = Not Me.DFdo.CursorSecdVisible
        ElseIf Me.TBB_Fdo_CursorPeriodico Is Btn Then
            Me.DFdo.CursorPerdVisible = Not Me.DFdo.CursorPerdVisible
        ElseIf Me.TBB_Fdo_Escuchar Is Btn Then
            ' The same button starts or stops the sound, depending on whether sound is playing.
            If Me.DFdo.GenerandoSonido Then Me.DFdo.StopSonido() Else Me.DFdo.PlaySonido()
        End If
    End Sub
    ''' <summary>
    ''' Keeps each button's pushed state in step with the diagram, including changes the diagram
    ''' makes by itself.
    ''' </summary>
    Private Sub DFdo_OnCursorPerdVisibleChanged() Handles DFdo.OnCursorPerdVisibleChanged
        Me.TBB_Fdo_CursorPeriodico.Pushed = Me.DFdo.CursorPerdVisible
    End Sub
    Private Sub DFdo_OnCursorPpalVisibleChanged() Handles DFdo.OnCursorPpalVisibleChanged
        Me.TBB_Fdo_CursorPrincipal.Pushed = Me.DFdo.CursorPpalVisible
    End Sub
    Private Sub DFdo_OnCursorSecdVisibleChanged() Handles DFdo.OnCursorSecdVisibleChanged
        Me.TBB_Fdo_CursorSecundario.Pushed = Me.DFdo.CursorSecdVisible
    End Sub
    Private Sub DFdo_OnSelectorVisibleChanged() Handles DFdo.OnSelectorVisibleChanged
        Me.TBB_Fdo_Selector.Pushed = Me.DFdo.SelectorVisible
        ' Hiding the selector disables zoom to selection. It is enabled again only from
        ' OnSelectorMoved.
        If Not Me.DFdo.SelectorVisible Then
            Me.TBB_Fdo_ZoomSelector.Enabled = False
        End If
    End Sub
    Private Sub DFdo_OnSelectorMoved(ByVal Desde As Single, ByVal Hasta As Single) Handles DFdo.OnSelectorMoved
        ' While the selector is visible, GetFdoZoomEnable decides from the selected range whether
        ' zoom to selection is allowed.
        If Me.DFdo.SelectorVisible Then
            Me.TBB_Fdo_ZoomSelector.Enabled = GetFdoZoomEnable(Desde, Hasta)
        End If
    End Sub
#End Region

End Class
