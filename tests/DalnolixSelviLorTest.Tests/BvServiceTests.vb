Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports Dalnolix.SelviLor
Imports Dalnolix.SelviLor.BvService

Namespace Dalnolix.SelviLor.Test.Tests

    ''' <summary>
    ''' BvService contra el stand-in del SelviLor (stubs/selvilor) a través de los stand-ins de
    ''' Bluetooth y Winsock. SELVILOR_RADIO es del proceso: las clases que lo cambian
    ''' comparten la colección "Radio Bluetooth" y no corren a la vez.
    ''' </summary>
    <Collection("Radio Bluetooth")>
    Public Class BvServiceTests
        Implements IDisposable

        Private Const Addr As Long = &H12A1B2C3D4L
        Private ReadOnly m_Radio As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Private ReadOnly m_Cfg As String = Path.Combine(m_Radio, "selvilor.cfg")
        Private m_Proc As Process
        Private WithEvents BVSer As New BvService()
        Private ReadOnly m_Evento As New AutoResetEvent(False)
        Private m_Causa As ECausaDes = CType(-1, ECausaDes)
        Private m_FdoOk As Boolean
        Private m_TensionMal As Boolean

        ''' <summary>
        ''' Arranca el stand-in en un directorio de radio propio; su primera línea dice que ya se registró.
        ''' </summary>
        Private Sub Arrancar(ByVal ParamArray Opciones As String())
            Directory.CreateDirectory(m_Radio)
            File.WriteAllText(m_Cfg, "")
            Environment.SetEnvironmentVariable("SELVILOR_RADIO", m_Radio)
            Dim Dir As String = AppDomain.CurrentDomain.BaseDirectory
            Do Until File.Exists(Path.Combine(Dir, "stubs", "selvilor", "selvilor.py"))
                Dir = Path.GetDirectoryName(Dir.TrimEnd(Path.DirectorySeparatorChar))
            Loop
            Dim Args As String = """" & Path.Combine(Dir, "stubs", "selvilor", "selvilor.py") & """ --radio """ & m_Radio &
                """ --config """ & m_Cfg & """ --direccion 0012A1B2C3D4 --serie 4711 " & String.Join(" ", Opciones)
            m_Proc = Process.Start(New ProcessStartInfo("python3", Args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            m_Proc.StandardOutput.ReadLine()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            BVSer.Disconnect()
            If m_Proc IsNot Nothing Then m_Proc.Kill()
            If Directory.Exists(m_Radio) Then Directory.Delete(m_Radio, True)
        End Sub

        Private Sub BVSer_OnConnected() Handles BVSer.OnConnected
            m_Evento.Set()
        End Sub

        Private Sub BVSer_OnDisconnected(ByVal Causa As ECausaDes) Handles BVSer.OnDisconnected
            m_Causa = Causa
            m_Evento.Set()
        End Sub

        Private Sub BVSer_OnBateryStatus(ByVal Carga As Integer, ByVal Tension As Integer) Handles BVSer.OnBateryStatus
            If Tension <> 7900 Then m_TensionMal = True
        End Sub

        Private Sub BVSer_OnFdoFinish(ByVal FdoOk As Boolean) Handles BVSer.OnFdoFinish
            m_FdoOk = FdoOk
            m_Evento.Set()
        End Sub

        Private Sub Conectar(Optional ByVal Direccion As Long = Addr)
            Assert.True(BVSer.Connect(Direccion, 5))
            Assert.True(m_Evento.WaitOne(10000))
        End Sub

        ''' <summary>
        ''' Mide Len muestras de la magnitud Mag (0 aceleración, 1 velocidad) del canal 1.
        ''' </summary>
        Private Function Medir(ByVal Mag As Integer, ByVal Len As Integer, ByVal Rate As Fs) As Boolean
            BVSer.AclLen1 = If(Mag = 0, Len, 0)
            BVSer.AclFs1 = Rate
            BVSer.VelLen1 = If(Mag = 1, Len, 0)
            BVSer.VelFs1 = Rate
            Assert.True(BVSer.FDOMedir())
            Assert.True(m_Evento.WaitOne(30000))
            Return m_FdoOk
        End Function

        ''' <summary>
        ''' La frecuencia y el valor (RMS, como lo da Dsp) de la línea más alta del espectro.
        ''' </summary>
        Private Shared Function Pico(ByVal X As Single(), ByVal Lineas As Integer, ByVal Fs As Single, ByRef Valor As Single) As Single
            Dim FMax, Fw As Single
            Dim E As Single() = Dsp.GetEspectro(X, Lineas, Fs, FMax, Fw)
            Dim K As Integer = 1
            For i As Integer = 1 To E.Length - 1
                If E(i) > E(K) Then K = i
            Next
            Valor = E(K)
            Return K * FMax / (E.Length - 1)
        End Function

        <Fact>
        Public Sub Conecta_y_mide_el_tono_del_SelviLor()
            Arrancar("--tonos", "1000:2", "--ruido", "0.001")
            Conectar()
            Assert.Equal(4711, BVSer.NumeroDeSerie)
            Assert.Equal("SelviLor", BVSer.Ident.Nombre)

            Dim A As Single
            Assert.True(Medir(0, Dsp.GetCantMuestras(400), Fs.Fs_6k))
            Dim X As Single() = BVSer.AclMuestras1
            Assert.Equal(Dsp.GetCantMuestras(400), X.Length)
            Assert.InRange(Pico(X, 400, 6000, A), 1000 - 7.5F, 1000 + 7.5F)
            Assert.InRange(A, 1.1F, 1.5F)
            Assert.False(BVSer.AclOvf1)

            ' La tasa más baja, 93,75 Hz (24 kHz / 256).
            File.WriteAllText(m_Cfg, "tonos = 10:1" & vbLf)
            Assert.True(Medir(0, Dsp.GetCantMuestras(100), Fs.Fs_93_75))
            Assert.InRange(Pico(BVSer.AclMuestras1, 100, 93.75, A), 9, 11)

            ' Más de 80 g desborda la entrada. Cinco promedios caben en las 10001 muestras.
            File.WriteAllText(m_Cfg, "tonos = 1000:100" & vbLf)
            Assert.True(Medir(0, 10001, Fs.Fs_24k))
            Assert.True(BVSer.AclOvf1)
            Dim FMax, Fw As Single
            Assert.NotNull(Dsp.GetEspectro(BVSer.AclMuestras1, 24000, FMax, Fw, Dsp.EVentana.Hanning, 5))

            ' Una muestra más de las que caben en la memoria libre no se mide.
            BVSer.AclLen1 = BVSer.MaxMuestras + 1
            Assert.False(BVSer.FDOMedir())

            ' FDOStop corta una captura larga (65536 muestras a 750 Hz, 87 s).
            BVSer.AclLen1 = 65536
            BVSer.AclFs1 = Fs.Fs_750
            Assert.True(BVSer.FDOMedir())
            Thread.Sleep(500)
            BVSer.FDOStop()
            Assert.True(m_Evento.WaitOne(3000))
            Assert.False(m_FdoOk)
        End Sub

        <Fact>
        Public Sub MedConfig_llega_al_SelviLor()
            Arrancar("--tonos", "100:1", "--ruido", "0.001")
            Assert.False(BVSer.MedConfig())
            Conectar()
            Dim V As Single
            ' 1 g a 100 Hz son 9810 / (2 pi 100) = 15.6 mm/s de pico.
            Assert.True(Medir(1, Dsp.GetCantMuestras(400), Fs.Fs_3k))
            Assert.InRange(Pico(BVSer.VelMuestras1, 400, 3000, V), 96, 104)
            Assert.InRange(V, 15.6F / Math.Sqrt(2) * 0.85F, 15.6F / Math.Sqrt(2) * 1.05F)

            ' Un pasaaltos de velocidad en 1000 Hz deja el tono de 100 Hz en un centésimo.
            BVSer.VelFl = 1000
            BVSer.VelFint = 100
            Assert.True(BVSer.MedConfig())
            Assert.True(Medir(1, Dsp.GetCantMuestras(400), Fs.Fs_3k))
            Dim V2 As Single
            Pico(BVSer.VelMuestras1, 400, 3000, V2)
            Assert.InRange(V2, 0, V / 50)
        End Sub

        <Fact>
        Public Sub Un_marco_que_falla_no_descompasa_el_enlace()
            Arrancar()
            Conectar()
            ' Las señales con que el recolector de Mono detiene los hilos no cortan una lectura.
            Dim Recolectando As Boolean = True
            Dim Recolector As New Thread(Sub()
                                             Do While Recolectando
                                                 GC.Collect()
                                                 Thread.Sleep(20)
                                             Loop
                                         End Sub) With {.IsBackground = True}
            Recolector.Start()
            For i As Integer = 1 To 8
                Assert.True(Medir(0, 1024, Fs.Fs_24k))
            Next
            Recolectando = False

            ' El SelviLor calla más que la espera de un marco y luego contesta tarde: el enlace se
            ' corta, y la respuesta tardía no se lee como la del marco siguiente.
            BVSer.AclLen1 = 65536
            BVSer.AclFs1 = Fs.Fs_750
            Assert.True(BVSer.FDOMedir())
            Thread.Sleep(300)
            Process.Start("kill", "-STOP " & m_Proc.Id).WaitForExit()
            Thread.Sleep(2500)
            Process.Start("kill", "-CONT " & m_Proc.Id).WaitForExit()
            Assert.True(SpinWait.SpinUntil(Function() m_Causa = ECausaDes.EBVKeepAlive And Not m_FdoOk, 10000))
            Assert.False(m_TensionMal)
        End Sub

        <Fact>
        Public Sub FormBuscar_lista_el_SelviLor_de_la_radio()
            Arrancar()
            Using F As New FormBuscar()
                Dim Handle As IntPtr = F.Handle
                Assert.True(F.Search())
                Dim Item As ListViewItem = Assert.Single(DirectCast(F.Controls.Find("LV_SelviLors", True)(0), ListView).Items.Cast(Of ListViewItem))
                Assert.Equal({"SelviLor", "00:12:A1:B2:C3:D4"}, {Item.Text, Item.SubItems(1).Text})
                ' Buscar deja la ventana lista desde el hilo de la interfaz, como lo exige la
                ' verificación de llamadas entre hilos (la del depurador).
                Control.CheckForIllegalCrossThreadCalls = True
                Try
                    F.Buscar()
                    Dim B_Buscar As Button = DirectCast(F.Controls.Find("B_Buscar", True)(0), Button)
                    Assert.True(SpinWait.SpinUntil(Function()
                                                       Application.DoEvents()
                                                       Return B_Buscar.Enabled
                                                   End Function, 10000))
                Finally
                    Control.CheckForIllegalCrossThreadCalls = False
                End Try
                ' Sin radio Bluetooth en esta PC.
                Environment.SetEnvironmentVariable("SELVILOR_RADIO", Path.Combine(m_Radio, "no"))
                Assert.False(F.Search())
            End Using
        End Sub

        <Fact>
        Public Sub Causas_de_desconexion()
            Arrancar()
            ' Una dirección que nadie tiene no responde.
            Conectar(Addr + 1)
            Assert.Equal(ECausaDes.ECxRemoto, m_Causa)

            Conectar()
            BVSer.Disconnect()
            Assert.True(m_Evento.WaitOne(5000))
            Assert.Equal(ECausaDes.UserDisconect, m_Causa)

            ' El SelviLor deja de responder estando conectado.
            Conectar()
            File.WriteAllText(m_Cfg, "mudo = 1" & vbLf)
            Assert.True(m_Evento.WaitOne(10000))
            Assert.Equal(ECausaDes.EBVKeepAlive, m_Causa)

            ' Acepta el enlace pero no arranca.
            Conectar()
            Assert.Equal(ECausaDes.EBVInit, m_Causa)

            ' Sin radio Bluetooth en esta PC.
            Environment.SetEnvironmentVariable("SELVILOR_RADIO", Path.Combine(m_Radio, "no"))
            Conectar()
            Assert.Equal(ECausaDes.ECxLocal, m_Causa)
        End Sub

    End Class

End Namespace
