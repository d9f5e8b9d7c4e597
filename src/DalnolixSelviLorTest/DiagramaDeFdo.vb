Imports System.Collections.Generic

Namespace Global.Controles.Espectro.Espectro

    ''' <summary>
    ''' Diagrama de forma de onda: una señal muestreada en función del tiempo, con selector, tres
    ''' cursores, tablas de referencia y reproducción como sonido.
    ''' </summary>
    Public Class DiagramaDeFdo
        Inherits Diagrama

#Region " Enumeraciones "
        ''' <summary>
        ''' The numbers mirror the base class's zone codes, because MousePosicion converts ZonaMouse
        ''' with a plain cast; a zone value with no member here, such as 4, still converts but has
        ''' no name.
        ''' </summary>
        Public Enum EMousePlace
            Ninguno = 0
            Grafico = 1
            EjeX = 2
            EjeY = 3
            Referencia = 5
        End Enum

        ''' <summary>
        ''' Selects both the computation in ValorCt and the label from NombreValorCt, so the General
        ''' and Selector tables always agree on which measure they show.
        ''' </summary>
        Public Enum EValorCart
            Rms = 0
            Pap = 1
        End Enum

        ''' <summary>
        ''' Handle ids that GetMarcas hands out and MoverMarca receives back; they start at
        ''' MARCA_PROPIA and count up by one, and MoverMarca casts the integer back to this type to
        ''' decide which field to move.
        ''' </summary>
        Private Enum Id
            Ppal = MARCA_PROPIA
            Secd
            PerdX
            PerdDelta
        End Enum
#End Region

#Region " Campos "
        ''' <summary>
        ''' Sample i lies at time Xmin + i/Fs; Indices, ValorEn and DibujarSerie all rely on that
        ''' mapping.
        ''' </summary>
        Private m_Muestras As Single()
        ''' <summary>
        ''' Sample rate in Hz; when it is zero or negative, the series is not drawn and ValorCt and
        ''' ValorEn return NaN.
        ''' </summary>
        Private m_Fs As Single
        ''' <summary>
        ''' Only displayed in the General table; no computation uses it, so it can disagree with
        ''' Length/Fs.
        ''' </summary>
        Private m_Intervalo As Single = 1
        Private m_Xmin As Single
        ''' <summary>
        ''' Read only by AjustarEjeX; sample positions depend on Xmin and Fs, not on this value.
        ''' </summary>
        Private m_Xmax As Single
        Private m_Triggers As Single()
        Private m_TriggersVisible As Boolean
        Private m_ValorCt As EValorCart = EValorCart.Rms
        ''' <summary>
        ''' The visible time window, 0 to 1 by default; the view overrides, every cursor default and
        ''' the Indices range for AjustarEjeY all come from these two fields.
        ''' </summary>
        Private m_EjeXMin As Single = 0
        Private m_EjeXMax As Single = 1
        Private m_LeyendaX As String
        Private m_UnidadX As String

        Private m_CursorPpalVisible As Boolean
        Private m_CursorPpalX As Single
        Private m_CursorSecdVisible As Boolean
        Private m_CursorSecdX As Single
        Private m_CursorPerdVisible As Boolean
        Private m_CursorPerdX As Single
        ''' <summary>
        ''' When the periodic cursor is shown, this is reset to a tenth of the view width if it is
        ''' not in (0, view width].
        ''' </summary>
        Private m_CursorPerdDelta As Single = 0.02F

        Private m_TituloRefCursorPeriodico As String

        ''' <summary>
        ''' Declared WithEvents so the Handles clauses below receive its start and stop
        ''' notifications.
        ''' </summary>
        Private WithEvents m_Sonido As New Global.Dalnolix.SelviLor.Test.ClsSonido
        ''' <summary>
        ''' Changed only in SonidoIniciado and SonidoDetenido, which EnHilo runs on the control's
        ''' thread.
        ''' </summary>
        Private m_GenerandoSonido As Boolean
#End Region

#Region " Eventos "
        Public Event MuestrasChanged()
        Public Event OnCursorPpalVisibleChanged()
        Public Event OnCursorSecdVisibleChanged()
        Public Event OnCursorPerdVisibleChanged()
        Public Event OnSoundStart()
        Public Event OnSoundStop()
#End Region

#Region " Datos "
        Public Property Muestras() As Single()
            Get
                Return m_Muestras
            End Get
            Set(ByVal Value As Single())
                ' Neither the view nor EjeYMax is adjusted, so callers usually follow with
                ' AjustarEjeX or AjustarEjeY; MuestrasChanged fires before the redraw.
                m_Muestras = Value
                RaiseEvent MuestrasChanged()
                Redibujar()
            End Set
        End Property

        Public Property Fs() As Single
            Get
                Return m_Fs
            End Get
            Set(ByVal Value As Single)
                m_Fs = Value
                Redibujar()
            End Set
        End Property

        ''' <summary>Duración del registro, en segundos.</summary>
        Public Property Intervalo() As Single
            Get
                Return m_Intervalo
            End Get
            Set(ByVal Value As Single)
                m_Intervalo = Value
                Redibujar()
            End Set
        End Property

        Public Property Xmin() As Single
            Get
                Return m_Xmin
            End Get
            Set(ByVal Value As Single)
                m_Xmin = Value
                Redibujar()
            End Set
        End Property

        Public Property Xmax() As Single
            Get
                Return m_Xmax
            End Get
            Set(ByVal Value As Single)
                m_Xmax = Value
                Redibujar()
            End Set
        End Property

        Public Property Triggers() As Single()
            Get
                Return m_Triggers
            End Get
            Set(ByVal Value As Single())
                m_Triggers = Value
                Redibujar()
            End Set
        End Property

        Public Property TriggersVisible() As Boolean
            Get
                Return m_TriggersVisible
            End Get
            Set(ByVal Value As Boolean)
                m_TriggersVisible = Value
                Redibujar()
            End Set
        End Property

        ''' <summary>El valor que dan las tablas para la señal: RMS o pico a pico.</summary>
        Public Property ValorCaracteristico() As EValorCart
            Get
                Return m_ValorCt
            End Get
            Set(ByVal Value As EValorCart)
                m_ValorCt = Value
                Redibujar()
            End Set
        End Property
#End Region

#Region " Vista "
        Public Property EjeXMin() As Single
            Get
                Return m_EjeXMin
            End Get
            Set(ByVal Value As Single)
                m_EjeXMin = Value
                Redibujar()
            End Set
        End Property

        Public Property EjeXMax() As Single
            Get
                Return m_EjeXMax
            End Get
            Set(ByVal Value As Single)
                m_EjeXMax = Value
                Redibujar()
            End Set
        End Property

        Public Property LeyendaX() As String
            Get
                Return m_LeyendaX
            End Get
            Set(ByVal Value As String)
                m_LeyendaX = Value
                Redibujar()
            End Set
        End Property

        Public Property UnidadX() As String
            Get
                Return m_UnidadX
            End Get
            Set(ByVal Value As String)
                m_UnidadX = Value
                Redibujar()
            End Set
        End Property

        ''' <summary>La vista pasa a ser toda la extensión de los datos.</summary>
        Public Sub AjustarEjeX()
            ' Copies the data range into the view fields directly and redraws once, instead of
            ' going through EjeXMin and EjeXMax, which would redraw twice.
            m_EjeXMin = m_Xmin
            m_EjeXMax = m_Xmax
            Redibujar()
        End Sub

        ''' <summary>
        ''' EjeYMax pasa a ser el mayor |muestra| de la vista, redondeado hacia arriba a un valor
        ''' legible.
        ''' </summary>
        Public Sub AjustarEjeY()
            If Not AjustarEjeYEnable() Then Return
            Dim i0 As Integer, i1 As Integer
            ' Scans only the samples inside the view; for example, with Xmin 0 and Fs 1000, a view
            ' of 0.1 to 0.2 scans samples 100 to 200.
            Indices(m_EjeXMin, m_EjeXMax, i0, i1)
            Dim Max As Single = 0
            ' If the view lies wholly outside the data, i1 is less than i0, the loop does not run
            ' and Max stays 0.
            For i As Integer = i0 To i1
                Max = Math.Max(Max, Math.Abs(m_Muestras(i)))
            Next
            ' When the window is silent or empty, EjeYMax is left unchanged, which avoids a zero
            ' scale.
            If Max > 0 Then EjeYMax = Redondear(Max)
        End Sub

        Public Function AjustarEjeYEnable() As Boolean
            Return m_Muestras IsNot Nothing AndAlso m_Muestras.Length > 0
        End Function

        ''' <summary>Tiempo entre muestras.</summary>
        Public Function GetDeltaX() As Single
            ' Single division, so an Fs of zero yields positive infinity rather than an exception.
            Return 1 / m_Fs
        End Function

        ''' <summary>Dónde estuvo el mouse por última vez (EMousePlace tiene los valores de Zona).</summary>
        Public ReadOnly Property MousePosicion() As EMousePlace
            Get
                Return CType(ZonaMouse, EMousePlace)
            End Get
        End Property
#End Region

#Region " Herramientas "
        Public ReadOnly Property SelectorX1() As Single
            Get
                Return Sel1
            End Get
        End Property

        Public ReadOnly Property SelectorX2() As Single
            Get
                Return Sel2
            End Get
        End Property

        Public Property CursorPpalVisible() As Boolean
            Get
                Return m_CursorPpalVisible
            End Get
            Set(ByVal Value As Boolean)
                ' Returning early keeps a repeated assignment from raising the event again or
                ' moving the cursor.
                If Value = m_CursorPpalVisible Then Return
                m_CursorPpalVisible = Value
                ' The position passes through EnVista only when the cursor becomes visible, so a
                ' hidden cursor keeps its last X until it is shown again.
                If Value Then m_CursorPpalX = EnVista(m_CursorPpalX, 1 / 3)
                RaiseEvent OnCursorPpalVisibleChanged()
                Redibujar()
            End Set
        End Property

        Public Property CursorPpalX() As Single
            Get
                Return m_CursorPpalX
            End Get
            Set(ByVal Value As Single)
                ' No clamping, so the cursor can sit outside the view or the data; the table then
                ' shows NaN as its value.
                m_CursorPpalX = Value
                Redibujar()
            End Set
        End Property

        Public Property CursorSecdVisible() As Boolean
            Get
                Return m_CursorSecdVisible
            End Get
            Set(ByVal Value As Boolean)
                If Value = m_CursorSecdVisible Then Return
                m_CursorSecdVisible = Value
                If Value Then m_CursorSecdX = EnVista(m_CursorSecdX, 2 / 3)
                RaiseEvent OnCursorSecdVisibleChanged()
                Redibujar()
            End Set
        End Property

        Public Property CursorSecdX() As Single
            Get
                Return m_CursorSecdX
            End Get
            Set(ByVal Value As Single)
                m_CursorSecdX = Value
                Redibujar()
            End Set
        End Property

        Public Property CursorPerdVisible() As Boolean
            Get
                Return m_CursorPerdVisible
            End Get
            Set(ByVal Value As Boolean)
                If Value = m_CursorPerdVisible Then Return
                m_CursorPerdVisible = Value
                If Value Then
                    ' Example of the reset below: with a view of 0 to 0.01, the stored 0.02
                    ' exceeds the width and becomes 0.001; with a view of 0 to 5, it stays 0.02.
                    m_CursorPerdX = EnVista(m_CursorPerdX, 0.1)
                    If m_CursorPerdDelta <= 0 OrElse m_CursorPerdDelta > m_EjeXMax - m_EjeXMin Then
                        m_CursorPerdDelta = (m_EjeXMax - m_EjeXMin) / 10
                    End If
                End If
                RaiseEvent OnCursorPerdVisibleChanged()
                Redibujar()
            End Set
        End Property

        Public Property CursorPerdX() As Single
            Get
                Return m_CursorPerdX
            End Get
            Set(ByVal Value As Single)
                m_CursorPerdX = Value
                Redibujar()
            End Set
        End Property

        ''' <summary>Período del cursor periódico: marca X + k·Delta.</summary>
        Public Property CursorPerdDelta() As Single
            Get
                Return m_CursorPerdDelta
            End Get
            Set(ByVal Value As Single)
                ' Not validated here; only the reset on becoming visible and the drag in
                ' MoverMarca keep it positive.
                m_CursorPerdDelta = Value
                Redibujar()
            End Set
        End Property

        Public Property TituloRefCursorPeriodico() As String
            Get
                Return m_TituloRefCursorPeriodico
            End Get
            Set(ByVal Value As String)
                m_TituloRefCursorPeriodico = Value
                Redibujar()
            End Set
        End Property
#End Region

#Region " Sonido "
        Public ReadOnly Property GenerandoSonido() As Boolean
            Get
                Return m_GenerandoSonido
            End Get
        End Property

        ''' <summary>
        ''' Reproduce las muestras a Fs con volumen automático, si la placa admite ese formato.
        ''' </summary>
        Public Sub PlaySonido()
            If Not AjustarEjeYEnable() Then Return
            ' CInt rounds Fs to the nearest integer, with halves going to even, so 44100.4 is
            ' checked and played as 44100; an unsupported rate returns silently and raises no
            ' event.
            If Not Global.Dalnolix.SelviLor.Test.ClsSonido.SoportaFormato(CInt(m_Fs)) Then Return
            ' The flag is not set here; it turns true only when the player reports On_SoundStart.
            m_Sonido.StartSound(m_Muestras, CInt(m_Fs), True)
        End Sub

        Public Sub StopSonido()
            ' StopSound is called only after the start notification has been handled; a stop
            ' request made before that is ignored.
            If m_GenerandoSonido Then m_Sonido.StopSound()
        End Sub

        Private Sub m_Sonido_On_SoundStart() Handles m_Sonido.On_SoundStart
            EnHilo(AddressOf SonidoIniciado)
        End Sub

        ''' <summary>
        ''' Both handlers route through EnHilo, so the flag and the public events are only touched
        ''' on the control's thread.
        ''' </summary>
        Private Sub m_Sonido_On_SoundStop() Handles m_Sonido.On_SoundStop
            ' Puede llegar desde un hilo de winmm.
            EnHilo(AddressOf SonidoDetenido)
        End Sub

        Private Sub EnHilo(ByVal M As MethodInvoker)
            ' BeginInvoke posts the call and returns at once, so the flag changes some time after
            ' the notification, not during it.
            If Me.InvokeRequired Then Me.BeginInvoke(M) Else M()
        End Sub

        Private Sub SonidoIniciado()
            m_GenerandoSonido = True
            RaiseEvent OnSoundStart()
        End Sub

        Private Sub SonidoDetenido()
            ' Guards against a duplicate stop notification, so OnSoundStop is raised at most once
            ' per start.
            If Not m_GenerandoSonido Then Return
            m_GenerandoSonido = False
            RaiseEvent OnSoundStop()
        End Sub
#End Region

#Region " Cálculos "
        ''' <summary>Índices de las muestras con tiempo entre Desde y Hasta.</summary>
        Private Sub Indices(ByVal Desde As Double, ByVal Hasta As Double, ByRef i0 As Integer, ByRef i1 As Integer)
            ' The ±0.000001 tolerance keeps times that land on a sample after float error; with
            ' Xmin 0 and Fs 1000, Desde 0.1 gives ceil(99.999999) = 100 and Hasta 0.2 gives
            ' floor(200.000001) = 200. The result is clamped to 0 and Length−1, and i1 can end
            ' below i0. The sample array must not be Nothing.
            i0 = CInt(Math.Max(0, Math.Ceiling((Desde - m_Xmin) * m_Fs - 0.000001)))
            i1 = CInt(Math.Min(m_Muestras.Length - 1, Math.Floor((Hasta - m_Xmin) * m_Fs + 0.000001)))
        End Sub

        ''' <summary>RMS o pico a pico (según ValorCaracteristico) de las muestras entre Desde y Hasta.</summary>
        Private Function ValorCt(ByVal Desde As Double, ByVal Hasta As Double) As Double
            If Not AjustarEjeYEnable() OrElse m_Fs <= 0 Then Return Double.NaN
            Dim i0 As Integer, i1 As Integer
            Indices(Desde, Hasta, i0, i1)
            ' A range that contains no sample yields NaN instead of dividing by zero.
            If i1 < i0 Then Return Double.NaN
            If m_ValorCt = EValorCart.Rms Then
                Dim S As Double = 0
                For i As Integer = i0 To i1
                    ' Squares are summed in Double to limit rounding on long records; for samples
                    ' 3 and −4, the result is sqrt((9+16)/2) ≈ 3.536.
                    S += CDbl(m_Muestras(i)) * m_Muestras(i)
                Next
                Return Math.Sqrt(S / (i1 - i0 + 1))
            Else
                ' Starting from the opposite extremes lets the first sample set both; for samples
                ' −1, 0.5 and 2, the result is 2 − (−1) = 3.
                Dim Mx As Single = Single.MinValue, Mn As Single = Single.MaxValue
                For i As Integer = i0 To i1
                    Mx = Math.Max(Mx, m_Muestras(i))
                    Mn = Math.Min(Mn, m_Muestras(i))
                Next
                Return Mx - Mn
            End If
        End Function

        ''' <summary>La muestra más cercana al instante X.</summary>
        Private Function ValorEn(ByVal X As Double) As Double
            If Not AjustarEjeYEnable() OrElse m_Fs <= 0 Then Return Double.NaN
            ' Math.Round rounds halves to even; with Xmin 0 and Fs 1000, X = 0.0025 gives 2.5,
            ' which becomes sample 2. Times outside the data give NaN on the next line.
            Dim i As Long = CLng(Math.Round((X - m_Xmin) * m_Fs))
            If i < 0 OrElse i >= m_Muestras.Length Then Return Double.NaN
            Return m_Muestras(CInt(i))
        End Function

        Private Function NombreValorCt() As String
            If m_ValorCt = EValorCart.Rms Then Return "RMS"
            Return "Pico a pico"
        End Function
#End Region

#Region " Dibujo y tablas "
        Protected Overrides ReadOnly Property VistaXMin() As Single
            Get
                Return m_EjeXMin
            End Get
        End Property

        Protected Overrides ReadOnly Property VistaXMax() As Single
            Get
                Return m_EjeXMax
            End Get
        End Property

        Protected Overrides Function YaPixel(ByVal V As Double) As Single
            ' A zero or negative scale puts every value on the vertical centre instead of dividing
            ' by zero.
            If EjeYMax <= 0 Then Return RGrafico.Top + RGrafico.Height / 2
            ' +EjeYMax maps to the top, 0 to the middle and −EjeYMax to the bottom; for example,
            ' with Top 10, Height 200, EjeYMax 2 and V = 1, the result is 10 + 100·0.5 = 60.
            Dim Y As Double = RGrafico.Top + RGrafico.Height / 2 * (1 - V / EjeYMax)
            ' Values far beyond the scale are limited to ±100000 pixels before conversion to
            ' Single for drawing.
            Return CSng(Math.Max(-100000, Math.Min(100000, Y)))
        End Function

        Protected Overrides Function MarcasY() As List(Of MarcaEje)
            Dim L As New List(Of MarcaEje)
            ' Produces DIVISIONES_Y + 1 marks evenly spaced from −EjeYMax to +EjeYMax inclusive,
            ' so the axis is symmetric about zero.
            Dim Paso As Double = 2 * EjeYMax / DIVISIONES_Y
            For i As Integer = 0 To DIVISIONES_Y
                Dim V As Double = -EjeYMax + i * Paso
                L.Add(New MarcaEje(V, NumEje(V, Paso)))
            Next
            Return L
        End Function

        Protected Overrides Function LeyendaEjeX() As String
            ' The unit is appended in brackets only when it is not empty; a Nothing legend counts
            ' as empty.
            If m_UnidadX Is Nothing OrElse m_UnidadX.Length = 0 Then Return If(m_LeyendaX, "")
            Return If(m_LeyendaX, "") & " [" & m_UnidadX & "]"
        End Function

        Protected Overrides Sub DibujarDatos(ByVal G As Graphics)
            ' Drawing order sets layering: the selector and zero line go underneath, then the
            ' series and triggers, and the red main cursor is drawn last so it ends up on top.
            DibujarSelector(G)
            Using P As New Pen(Color.Silver)
                G.DrawLine(P, RGrafico.Left, YaPixel(0), RGrafico.Right, YaPixel(0))
            End Using
            If m_Fs > 0 Then DibujarSerie(G, m_Muestras, m_Xmin, 1 / m_Fs, Color.Navy)

            If m_TriggersVisible AndAlso m_Triggers IsNot Nothing Then
                For Each T As Single In m_Triggers
                    ' Triggers outside the view are skipped; each visible one is marked by a small
                    ' triangle pointing down from the plot's top edge.
                    If T >= m_EjeXMin AndAlso T <= m_EjeXMax Then
                        Dim X As Single = XaPixel(T)
                        G.FillPolygon(Brushes.DarkOrange, New PointF() {New PointF(X - 4, RGrafico.Top), _
                                      New PointF(X + 4, RGrafico.Top), New PointF(X, RGrafico.Top + 6)})
                    End If
                Next
            End If

            If m_CursorPerdVisible Then Peine(G, Color.DarkGreen, m_CursorPerdX, m_CursorPerdDelta, 0, 10000)
            LineaCursor(G, m_CursorSecdVisible, Color.Blue, m_CursorSecdX)
            LineaCursor(G, m_CursorPpalVisible, Color.Red, m_CursorPpalX)
        End Sub

        Protected Overrides Function GetMarcas() As List(Of Marca)
            Dim L As New List(Of Marca)
            ' A handle is returned only for a visible cursor; the periodic cursor has two, with
            ' the second at X + Delta so that dragging it sets the period.
            If m_CursorPpalVisible Then L.Add(New Marca(Id.Ppal, False, XaPixel(m_CursorPpalX)))
            If m_CursorSecdVisible Then L.Add(New Marca(Id.Secd, False, XaPixel(m_CursorSecdX)))
            If m_CursorPerdVisible Then
                L.Add(New Marca(Id.PerdX, False, XaPixel(m_CursorPerdX)))
                L.Add(New Marca(Id.PerdDelta, False, XaPixel(m_CursorPerdX + m_CursorPerdDelta)))
            End If
            Return L
        End Function

        Protected Overrides Sub MoverMarca(ByVal IdMarca As Integer, ByVal X As Single, ByVal Y As Single)
            ' Only the horizontal pixel is used; each cursor is a vertical line, so Y is ignored.
            Dim V As Single = PixelAX(X)
            Select Case CType(IdMarca, Id)
                Case Id.Ppal : m_CursorPpalX = V
                Case Id.Secd : m_CursorSecdX = V
                Case Id.PerdX : m_CursorPerdX = V
                Case Id.PerdDelta
                    ' La segunda marca fija el período; no puede quedar antes de la primera.
                    If V > m_CursorPerdX Then m_CursorPerdDelta = V - m_CursorPerdX
            End Select
        End Sub

        Protected Overrides Function GetTablas() As List(Of TablaRef)
            Dim L As New List(Of TablaRef)
            Dim UX As String = m_UnidadX

            ' Each entry passes its value through Num and ConUnidad; the RMS or peak-to-peak entry
            ' covers the current view, not the whole record.
            Dim T As New TablaRef(If(TituloRefGeneral, "General"))
            If Nombre IsNot Nothing AndAlso Nombre.Length > 0 Then T.Agregar("Nombre", Nombre)
            T.Agregar("Fs", ConUnidad(Num(m_Fs), "Hz"))
            T.Agregar("Muestras", If(m_Muestras Is Nothing, "0", m_Muestras.Length.ToString))
            T.Agregar("Duración", ConUnidad(Num(m_Intervalo), UX))
            T.Agregar(NombreValorCt(), ConUnidad(Num(ValorCt(m_EjeXMin, m_EjeXMax)), UnidadY))
            L.Add(T)

            ' The cursor table appears if at least one of the two cursors is visible; Δt needs
            ' both.
            If m_CursorPpalVisible OrElse m_CursorSecdVisible Then
                T = New TablaRef(If(TituloRefCursor, "Cursores"))
                If m_CursorPpalVisible Then
                    T.Agregar("Cursor 1", ConUnidad(Num(m_CursorPpalX), UX), ConUnidad(Num(ValorEn(m_CursorPpalX)), UnidadY))
                End If
                If m_CursorSecdVisible Then
                    T.Agregar("Cursor 2", ConUnidad(Num(m_CursorSecdX), UX), ConUnidad(Num(ValorEn(m_CursorSecdX)), UnidadY))
                End If
                If m_CursorPpalVisible AndAlso m_CursorSecdVisible Then
                    ' The absolute value makes the order of the cursors irrelevant; when they
                    ' coincide, 1/Δt is a Double division by zero and gives positive infinity.
                    Dim Dt As Double = Math.Abs(m_CursorSecdX - m_CursorPpalX)
                    T.Agregar("Δt", ConUnidad(Num(Dt), UX))
                    T.Agregar("1/Δt", ConUnidad(Num(1 / Dt), "Hz"))
                End If
                L.Add(T)
            End If

            If m_CursorPerdVisible Then
                T = New TablaRef(If(m_TituloRefCursorPeriodico, "Cursor periódico"))
                T.Agregar("Período", ConUnidad(Num(m_CursorPerdDelta), UX))
                ' Frequency and cycles per minute both come from Delta; with Delta 0.5 s, they are
                ' 2 Hz and 120.
                T.Agregar("Frecuencia", ConUnidad(Num(1 / m_CursorPerdDelta), "Hz"))
                T.Agregar("Cpm", Num(60 / m_CursorPerdDelta))
                L.Add(T)
            End If

            If SelectorVisible Then
                T = New TablaRef(If(TituloRefSelector, "Selector"))
                T.Agregar("Desde", ConUnidad(Num(Sel1), UX))
                T.Agregar("Hasta", ConUnidad(Num(Sel2), UX))
                T.Agregar("Ancho", ConUnidad(Num(Sel2 - Sel1), UX))
                ' Uses the same measure as the General table, computed over the selector's Sel1 to
                ' Sel2 range through Indices.
                T.Agregar(NombreValorCt(), ConUnidad(Num(ValorCt(Sel1, Sel2)), UnidadY))
                L.Add(T)
            End If
            Return L
        End Function
#End Region

    End Class

End Namespace
