' Holds two helpers: a spin box that steps its value by powers of ten, and a tone player built on
' the Windows waveOut API. DecadaBox keeps the last accepted value in _Value and treats its text
' as live input. Value parses that text and falls back to _Value when the text is empty,
' unparsable or out of range, while the arrows and losing focus write a clamped value back through
' the setter. ClsSonido shares one device handle, header and unmanaged buffer across all
' instances: StartSound closes any earlier sound, opens the device, fills the buffer and loops it,
' and the winmm callback or StopSound raises On_SoundStop.
Imports System.Runtime.InteropServices

#Region "Componentes"
''' <summary>
''' Componente para setear una escala de década
''' </summary>
''' <remarks></remarks>
Friend Class DecadaBox
    Inherits UpDownBase

    ''' <summary>
    ''' Raised by the Value setter only when the stored value changes, and by OnTextBoxKeyDown on
    ''' every key down whether or not anything changed.
    ''' </summary>
    Public Event ValueChange(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' First character of the current culture's currency decimal separator, and the only separator
    ''' that the key filter and ValidText accept.
    ''' </summary>
    Private _DecimalSeparator As Char
    ''' <summary>
    ''' Bounds for Value: the setter clamps to them and the getter ignores typed text outside them.
    ''' The arrows stop at 1E-7 and 1E7, so with these defaults they never reach the minimum.
    ''' </summary>
    Private _Minimum As Decimal = 0.00000001D
    Private _Maximum As Decimal = 10000000D
    ' Starts at the minimum, not 0, whose logarithm the up and down buttons can't take.
    Private _Value As Decimal = _Minimum
    ''' <summary>
    ''' Last text that passed ValidText; OnTextBoxTextChanged restores it when an edit produces
    ''' invalid text.
    ''' </summary>
    Private m_Text As String

    Public Sub New()
        Me.Text() = ""
        _DecimalSeparator = Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator.Chars(0)
        ' Mono acomoda por Dock el cuadro de texto antes que los botones y los botones lo tapan (el
        ' texto alineado a la derecha no se ve); al frente se acomoda después de ellos.
        For Each C As Control In Controls
            If TypeOf C Is TextBox Then C.BringToFront() : Exit For
        Next
    End Sub

    Public Property Minimum() As Decimal
        Get
            Return Me._Minimum
        End Get
        Set(ByVal Value As Decimal)
            Me._Minimum = Value
        End Set
    End Property

    Public Property Maximum() As Decimal
        Get
            Return Me._Maximum
        End Get
        Set(ByVal Value As Decimal)
            Me._Maximum = Value
        End Set
    End Property

    Public Shadows Property Value() As Decimal
        Get
            If Me.Text().Length = 0 Then
                Return Me._Value
            End If
            Dim V As Decimal
            Try
                V = Convert.ToDecimal(Me.Text)
            Catch ex As Exception
                Return Me._Value
            End Try
            If V < Me._Minimum Or V > Me._Maximum Then
                Return Me._Value
            Else
                Return V
            End If
        End Get
        Set(ByVal Value As Decimal)
            ' Clamps before formatting, so the text always shows an in-range value (5E8 becomes
            ' 10000000); the text is rewritten on every set, but the event fires only when the
            ' stored value differs.
            If Value < Me._Minimum Then Value = _Minimum
            If Value > Me._Maximum Then Value = _Maximum
            Me.Text() = ValorToString(Value)
            If Me._Value <> Value Then
                Me._Value = Value
                RaiseEvent ValueChange(Me, New System.EventArgs)
            End If
        End Set
    End Property

    Public Overrides Sub DownButton()
        ' The arrows start from the current Value, which may be freshly typed text, and go through
        ' the setter so the result is clamped and the event raised.
        Me.Value = GetPreviusEscala(Me.Value)
    End Sub

    Public Overrides Sub UpButton()
        Me.Value = GetNextEscala(Me.Value)
    End Sub

    Protected Overrides Sub UpdateEditText()
        'Parsea un nuevo valor al textbox
        'no es necesario usar esto
    End Sub

    Private Sub DecadaBox_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        ' Round-trips through the getter and setter: valid typed text is stored and reformatted,
        ' while invalid or out-of-range text is replaced by the last stored value.
        Me.Value = Me.Value
    End Sub

    ''' <summary>
    ''' Digits and control keys such as Backspace pass, the separator and the minus pass only while
    ''' the text has none yet, and every other key is swallowed; ValidText still checks the
    ''' resulting text.
    ''' </summary>
    Protected Overrides Sub OnTextBoxKeyPress(ByVal source As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'permite ingresar números y un separador decimal
        If Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        ElseIf Me._DecimalSeparator.CompareTo(e.KeyChar) = 0 And Me.Text().IndexOf(Me._DecimalSeparator) = -1 Then
            e.Handled = False
        ElseIf CStr(e.KeyChar) = "-" And Me.Text().IndexOf("-") = -1 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Protected Overrides Sub OnTextBoxKeyDown(ByVal source As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' The keypad's decimal key is swallowed and replaced by a simulated press of the culture's
        ' separator, so it reaches OnTextBoxKeyPress as an accepted character.
        If e.KeyData = Keys.Decimal Then
            e.Handled = True
            SendKeys.Send(Me._DecimalSeparator)
        End If
        ' Fires before the key's character is inserted, so a handler reading Value here sees the
        ' text from before this keystroke.
        RaiseEvent ValueChange(Me, New System.EventArgs)
    End Sub

    Private Function GetNextEscala(ByVal ValorActual As Decimal) As Single
        ' Takes the decade rounded up, then one more. For example, 0.05 gives Ceiling(-1.30) + 1 =
        ' 0, so 1; 3 gives Ceiling(0.48) + 1 = 2, so 100; 1 gives 10. The exponent stops at 7.
        Dim NextValor As Integer = Math.Ceiling(Math.Log10(ValorActual)) + 1
        If NextValor > 7 Then NextValor = 7
        Return Math.Pow(10, NextValor)
    End Function

    Private Function GetPreviusEscala(ByVal ValorActual As Decimal) As Single
        ' Mirror of GetNextEscala: 3 gives Ceiling(0.48) - 1 = 0, so 1, and 1 gives -1, so 0.1;
        ' the exponent stops at -7.
        Dim NextValor As Integer = Math.Ceiling(Math.Log10(ValorActual)) - 1
        If NextValor < -7 Then NextValor = -7
        Return Math.Pow(10, NextValor)
    End Function

    Private Function ValorToString(ByVal Valor As Decimal) As String
        Dim AbsValor As Decimal = Math.Abs(Valor)
        ' Decimal keeps its scale, so 0.0100 would print its trailing zeros; below 1 they are
        ' trimmed to give 0.01, while values of 1 or more keep theirs.
        If AbsValor > 0 And AbsValor < 1 Then Return Valor.ToString.TrimEnd("0")
        Return Valor.ToString
    End Function

    Protected Overrides Sub OnTextBoxTextChanged(ByVal source As Object, ByVal e As System.EventArgs)
        'valida el contenido del textbox
        If ValidText(Me.Text) Then
            m_Text = Me.Text
        Else
            ' Setting Text raises this handler again, where the restored text passes and is
            ' stored.
            Me.Text = m_Text
        End If
    End Sub

    Private Function ValidText(ByVal S As String) As Boolean
        Dim HasSign As Boolean = False
        Dim HasDecimalSeparator As Boolean = False
        For Each C As Char In S
            If Char.IsNumber(C) Then
                'ok
            ElseIf CStr(C) = "-" Then
                If HasSign Then Return False
                HasSign = True
            ElseIf C = _DecimalSeparator Then
                If HasDecimalSeparator Then Return False
                HasDecimalSeparator = True
            Else
                Return False
            End If
            ' Runs after every character, so a minus passes only as the first character: "-5" is
            ' valid, "5-" is not.
            HasSign = True
        Next
        Return True
    End Function

End Class
#End Region

#Region "Sonido"
Friend Class ClsSonido
    Public Event On_SoundStart()
    Public Event On_SoundStop()

    Private Const CALLBACK_FUNCTION As Integer = &H30000
    Private Const CALLBACK_THREAD As Integer = &H20000
    Private Const WAVE_FORMAT_DIRECT As Integer = &H8
    Private Const WAVE_ALLOWSYNC As Integer = &H2
    Private Const MM_WOM_DONE As Integer = &H3BD
    Private Const MM_WOM_CLOSE As Integer = &H3BC
    Private Const MM_WOM_OPEN As Integer = &H3BB
    Private Const WAVE_FORMAT_QUERY As Integer = &H1
    Private Const WHDR_BEGINLOOP As Integer = &H4
    Private Const WHDR_ENDLOOP As Integer = &H8
    Private Const WAVE_MAPPER As Integer = -1
    Private Const MMSYSERR_NOERROR As Integer = &H0
    Private Const MMSYSERR_NODRIVER As Integer = 6
    Private Const WAVERR_BADFORMAT As Integer = 32

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure WaveHeader
        Public lpData As Integer
        Public dwBufferLength As Integer
        Public dwBytesRecorded As Integer
        Public dwUser As Integer
        Public dwFlags As Integer
        Public dwLoops As Integer
        Public lpNext As Integer
        Public reserved As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure WAVEFORMAT
        Public wFormatTag As Short
        Public nChannels As Short
        Public nSamplesPerSec As Integer
        Public nAvgBytesPerSec As Integer
        Public nBlockAlign As Short
        Public wBitsPerSample As Short
        Public cbSize As Short
    End Structure

#Region "Inicializo el sonido"
    '----Inicializo el sonido----------------------------------------------------
    Private Declare Function waveOutOpen Lib "winmm.dll" _
        (ByRef lphWaveOut As Integer, ByVal uDeviceID As Integer, _
        ByRef lpFormat As WAVEFORMAT, ByVal dwCallback As DwaveOutProc, _
        ByVal dwInstance As Integer, _
        ByVal dwFlags As Integer) As Integer
    Private Declare Function waveOutClose Lib "winmm.dll" _
        (ByVal hWaveOut As Integer) As Integer


    Private Declare Function waveOutPrepareHeader Lib "winmm.dll" _
        (ByVal hWaveOut As Integer, ByRef lpWaveOutHdr As WaveHeader, _
        ByVal uSize As Integer) As Integer
    Private Declare Function waveOutUnprepareHeader Lib "winmm.dll" _
        (ByVal hWaveOut As Integer, _
        ByRef lpWaveOutHdr As WaveHeader, ByVal uSize As Integer) As Integer

    Private Declare Function waveOutWrite Lib "winmm.dll" _
        (ByVal hWaveOut As Integer, ByRef lpWaveOutHdr As WaveHeader, _
        ByVal uSize As Integer) As Integer
    Private Declare Function waveOutPause Lib "winmm.dll" _
        (ByVal hwo As Integer) As Integer
    Private Declare Function waveOutReset Lib "winmm.dll" _
        (ByVal hwo As Integer) As Integer
    Private Declare Function waveOutGetErrorTextA Lib "winmm.dll" _
        (ByVal mmrError As Integer, ByVal Text As String, _
        ByVal cchText As Integer) As Integer
    Private Declare Function waveOutRestart Lib "winmm.dll" _
        (ByVal hwo As Integer) As Integer
#End Region

    ''' <summary>
    ''' Shared across instances: Id is the open device handle (0 means none), hdr describes the
    ''' queued buffer and p owns its unmanaged memory; CerrarOnda releases all three.
    ''' </summary>
    Private Shared Id As Integer = 0
    Private Shared hdr As WaveHeader
    Private Shared p As IntPtr = IntPtr.Zero

    Private Delegate Function DwaveOutProc(ByVal hwo As Integer, ByVal uMsg As Integer, ByVal dwInstance As Integer, ByVal dwParam1 As Integer, ByVal dwParam2 As Integer) As Integer
    ''' <summary>
    ''' Held in a field so the delegate stays referenced while winmm keeps its function pointer; a
    ''' temporary delegate could be collected while the device still calls it.
    ''' </summary>
    Private CallBack As DwaveOutProc = AddressOf waveOutProc
    Public Shared Function SoportaFormato(ByVal Fs As Integer) As Boolean
        ' This local shadows the shared handle, so a query never touches the open device.
        Dim Id As Integer
        Dim wf As New WAVEFORMAT
        wf.wFormatTag = 1
        wf.nChannels = 1
        wf.nSamplesPerSec = Fs
        wf.nAvgBytesPerSec = 2 * Fs
        wf.nBlockAlign = 2
        wf.wBitsPerSample = 16
        wf.cbSize = 0
        ' WAVE_FORMAT_QUERY asks the mapper whether it could open this 16-bit mono PCM format
        ' without opening a device; for Fs = 44100 that is 2 bytes per block and 88200 bytes per
        ' second.
        If waveOutOpen(Id, WAVE_MAPPER, wf, Nothing, 0, WAVE_FORMAT_QUERY) <> MMSYSERR_NOERROR Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Function AbrirOnda(ByVal Fs As Integer) As Boolean
        Dim wf As WAVEFORMAT
        wf = New WAVEFORMAT
        wf.wFormatTag = 1
        wf.nChannels = 1
        wf.nSamplesPerSec = Fs
        wf.nAvgBytesPerSec = 2 * Fs
        wf.nBlockAlign = 2
        wf.wBitsPerSample = 16
        wf.cbSize = 0
        ' Writes the new handle into the shared Id and registers CallBack, so waveOutProc receives
        ' this device's messages.
        If waveOutOpen(Id, WAVE_MAPPER, wf, CallBack, 0, _
            CALLBACK_FUNCTION) <> MMSYSERR_NOERROR Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Order matters: reset the device, which returns the queued buffer (a paused one too), so that
    ''' unprepare and close succeed, then free the buffer it was reading. Id = 0 marks it closed,
    ''' before the reset, so the MM_WOM_DONE of the returned buffer is not taken for the end of a sound.
    ''' </summary>
    Private Shared Sub CerrarOnda()
        If Id = 0 Then Exit Sub
        Dim hwo As Integer = Id
        Id = 0
        waveOutReset(hwo)
        waveOutUnprepareHeader(hwo, hdr, Marshal.SizeOf(hdr))
        waveOutClose(hwo)
        If Not p = IntPtr.Zero Then
            Marshal.FreeHGlobal(p)
            p = IntPtr.Zero
        End If
    End Sub
    Private Function waveOutProc(ByVal hwo As Integer, _
         ByVal uMsg As Integer, ByVal dwInstance As Integer, _
         ByVal dwParam1 As Integer, ByVal dwParam2 As Integer) As Integer
        ' MM_WOM_DONE arrives once every loop of the buffer has played, or when CerrarOnda resets
        ' a device that is no longer Id. It comes on a winmm thread, so handlers must marshal to
        ' the UI.
        If uMsg = MM_WOM_DONE And hwo = Id Then
            RaiseEvent On_SoundStop()
        End If
    End Function
    Private Shared IsPlaying As Boolean = False
    Public Sub StartSound(ByVal Datos As Single(), ByVal Fs As Integer, ByVal AutoVolumen As Boolean)

        ' An earlier sound from any instance is stopped and freed first, since the handle and
        ' buffer are shared.
        CerrarOnda()
        If AbrirOnda(Fs) = False Then Exit Sub


        Dim J As Integer, N As Integer

        ' Datos must not be empty: N sizes the buffer and divides the loop count.
        N = Datos.Length
        ' Without AutoVolumen K stays 1, so samples must already lie within the Short range or
        ' CShort throws.
        Dim K As Single = 1
        If AutoVolumen Then
            Dim Valor As Single = 0, PValor As Single
            For Each PValor In Datos
                If Valor < Math.Abs(PValor) Then
                    Valor = Math.Abs(PValor)
                End If
            Next
            ' Scales the peak sample to 32767, the largest Short. A silent record keeps K = 1.
            If Valor > 0 Then K = 32767.0F / Valor
        End If

        Dim Signal(N - 1) As Short

        J = 0
        For Each Valor As Single In Datos
            ' CShort rounds to the nearest integer; with AutoVolumen a peak of 0.5 gives K = 65534
            ' and maps to 32767.
            Signal(J) = CShort(Valor * K)
            J += 1
        Next

        ' Two bytes per 16-bit sample; the memory stays owned by p until CerrarOnda frees it,
        ' because the device reads it while playing.
        p = Marshal.AllocHGlobal(N * 2)
        Marshal.Copy(Signal, 0, p, N)

        hdr = New WaveHeader
        hdr.dwBufferLength = N * 2
        hdr.lpData = p.ToInt32

        hdr.dwFlags = WHDR_ENDLOOP Or WHDR_BEGINLOOP
        ' Enough loops of the buffer to last about 10 seconds: Fs = 44100 and N = 4410 give 100
        ' loops, while Fs = 8000 and N = 3000 round 26.67 up to 27.
        hdr.dwLoops = Math.Ceiling((10 * Fs) / N)

        waveOutPrepareHeader(Id, hdr, Marshal.SizeOf(hdr))
        waveOutWrite(Id, hdr, Marshal.SizeOf(hdr))

        RaiseEvent On_SoundStart()
    End Sub

    Public Sub StopSound()
        If Id = 0 Then Exit Sub
        ' Pausing keeps the buffer queued and the device open without returning the buffer, so no
        ' MM_WOM_DONE follows and the stop event is raised here; the next StartSound closes the
        ' device through CerrarOnda.
        waveOutPause(Id)
        RaiseEvent On_SoundStop()
    End Sub

End Class
#End Region
