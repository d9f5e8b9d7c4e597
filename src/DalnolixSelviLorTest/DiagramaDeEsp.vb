Imports System.Collections.Generic

Namespace Global.Controles.Espectro.Espectro

    ''' <summary>
    ''' Diagrama de espectro: amplitudes de líneas equiespaciadas de 0 a Fmax, con eje de
    ''' frecuencia en Hz o CPM, eje de órdenes, escala lineal o logarítmica, espectro de
    ''' referencia, cursores, etiquetas y tablas de referencia.
    ''' </summary>
    Public Class DiagramaDeEsp
        Inherits Diagrama

#Region " Enumeraciones "
        ''' <summary>
        ''' Members are converted to and from ZonaMouse by their numeric value in MousePosicion, so
        ''' the numbers here must match the zone numbers.
        ''' </summary>
        Public Enum EMousePlace
            Ninguno = 0
            Grafico = 1
            EjeFrec = 2
            EjeY = 3
            EjeOrden = 4
            Referencia = 5
        End Enum

        ''' <summary>
        ''' Logaritmica is applied only while EjeYLogMin &gt; 0 and EjeYLogMax &gt; EjeYLogMin (see
        ''' Logaritmica()). Otherwise YaPixel, PixelAY and MarcasY keep using the linear mapping
        ''' against EjeYMax.
        ''' </summary>
        Public Enum EscAmp
            Lineal = 0
            Logaritmica = 1
        End Enum

        ''' <summary>
        ''' Frequencies are always stored and compared in Hz. Cpm only changes the displayed numbers
        ''' and unit, through FactorX (×60) and GetUnidadFrec.
        ''' </summary>
        Public Enum UndFrec
            Hz = 0
            Cpm = 1
        End Enum

        ''' <summary>
        ''' Marker ids count up from MARCA_PROPIA. GetMarcas hands them out and MoverMarca casts the
        ''' integer back, so the two must keep using the same members.
        ''' </summary>
        Private Enum Id
            Cursor = MARCA_PROPIA
            Arm
            BandasFrec
            BandasDelta
            PicosNivel
        End Enum
#End Region

#Region " Etiquetas "
        ''' <summary>
        ''' Una etiqueta del espectro. El diagrama la ubica en GetFrecuencia (no la ubica si es
        ''' negativa), escribe allí su Nombre y le asigna en Valor la amplitud del espectro.
        ''' </summary>
        Public MustInherit Class Etiqueta
            ''' <summary>
            ''' Gets whether Rpm is positive, plus Rpm itself, so a label can depend on running
            ''' speed. It returns a frequency in Hz; a negative result means the label is not placed
            ''' or listed.
            ''' </summary>
            Public MustOverride Function GetFrecuencia(ByVal RpmValida As Boolean, ByVal Rpm As Single) As Single
            Public MustOverride ReadOnly Property Nombre() As String
            ''' <summary>
            ''' UbicarEtiquetas overwrites this on every pass, for drawing and for tables alike. It
            ''' gets the amplitude of the nearest line, or 0 when there are no lines or the
            ''' frequency falls outside the spectrum.
            ''' </summary>
            Public MustOverride Property Valor() As Single
        End Class

        ''' <summary>
        ''' Las etiquetas del diagrama; Add y Clear se avisan al diagrama.
        ''' </summary>
        Public Class ColeccionEtiquetas
            Inherits System.Collections.ObjectModel.Collection(Of Etiqueta)

            ''' <summary>
            ''' The diagram that owns this collection; it is set once in the constructor and
            ''' notified after each insertion or clear.
            ''' </summary>
            Private m_Diagrama As DiagramaDeEsp

            Friend Sub New(ByVal Diagrama As DiagramaDeEsp)
                m_Diagrama = Diagrama
            End Sub

            ''' <summary>
            ''' Both Add and Insert reach this override. The notification comes after the base
            ''' insert, so Count already includes the new item when EtiquetasCambiaron reads it.
            ''' </summary>
            Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Etiqueta)
                MyBase.InsertItem(index, item)
                m_Diagrama.EtiquetasCambiaron()
            End Sub

            ''' <summary>
            ''' After clearing, Count is 0, so EtiquetasCambiaron turns EtiquetasEnable off and
            ''' raises its event if it was on.
            ''' </summary>
            Protected Overrides Sub ClearItems()
                MyBase.ClearItems()
                m_Diagrama.EtiquetasCambiaron()
            End Sub
        End Class
#End Region

#Region " Campos "
        ''' <summary>
        ''' Line i sits at i·Fmax/(Length−1) Hz, so the first line is 0 Hz and the last is Fmax.
        ''' Arrays with fewer than two lines count as no data (HayLineas).
        ''' </summary>
        Private m_Lineas As Single()
        ''' <summary>
        ''' The frequency of the last line, in Hz. Setting it does not move the view; AjustarEjeF
        ''' does that.
        ''' </summary>
        Private m_Fmax As Single
        Private m_Fw As Single
        ''' <summary>
        ''' A positive value enables the orders axis, the Orden row in the cursor table and the Rpm
        ''' row. It is also passed to every label's GetFrecuencia.
        ''' </summary>
        Private m_Rpm As Single
        ''' <summary>
        ''' The reference spectrum has its own spacing, RefFmax/(Length−1). It is drawn and used by
        ''' the axis adjustments only when RefVisible is set and it has at least two lines.
        ''' </summary>
        Private m_RefLineas As Single()
        Private m_RefFmax As Single
        Private m_RefNombre As String
        Private m_RefVisible As Boolean

        ''' <summary>
        ''' The view range, in Hz, regardless of UnidadF. It stays at 0–9999 until a setter or
        ''' AjustarEjeF changes it.
        ''' </summary>
        Private m_FrecInf As Single = 0
        Private m_FrecSup As Single = 9999
        ''' <summary>
        ''' The default logarithmic range, 0.001 to 100, spans five decades. AjustarEjeY keeps
        ''' whatever decade count is current.
        ''' </summary>
        Private m_EjeYLogMax As Single = 100
        Private m_EjeYLogMin As Single = 0.001F
        Private m_EscalaAmp As EscAmp = EscAmp.Lineal
        Private m_UnidadF As UndFrec = UndFrec.Hz
        ''' <summary>
        ''' The upper orders axis needs both this flag and a positive Rpm (EjeSupVisible).
        ''' </summary>
        Private m_OrdenVisible As Boolean

        ''' <summary>
        ''' All cursor frequencies are in Hz, and none is clamped to the view or to the spectrum.
        ''' </summary>
        Private m_CursorVisible As Boolean
        Private m_CursorFrec As Single
        Private m_CursorArmVisible As Boolean
        Private m_CursorArmFrec As Single
        Private m_CursorBandasVisible As Boolean
        Private m_CursorBandasFrec As Single
        ''' <summary>
        ''' The default spacing is 100 Hz. Showing the band cursor resets it when it is not in the
        ''' range (0, half the view width].
        ''' </summary>
        Private m_CursorBandasDelta As Single = 100
        Private m_CursorPicosVisible As Boolean
        ''' <summary>
        ''' The level is in amplitude units. When the peaks cursor is shown with a level ≤ 0 or
        ''' above the axis top, the level becomes a quarter of TopeY.
        ''' </summary>
        Private m_CursorPicosNivel As Single
        ''' <summary>
        ''' The last value reported through AjustarCursorEnableChanged, so the event fires only when
        ''' the computed value flips.
        ''' </summary>
        Private m_AjustarCursorEnable As Boolean

        Private m_Etiquetas As ColeccionEtiquetas
        ''' <summary>
        ''' EtiquetasVisibles is the user's toggle. EtiquetasEnable only tracks whether the
        ''' collection is non-empty.
        ''' </summary>
        Private m_EtiquetasVisibles As Boolean
        Private m_EtiquetasEnable As Boolean

        ''' <summary>
        ''' A Nothing title makes GetTablas use its built-in default title for that table.
        ''' </summary>
        Private m_TituloRefCursorArm As String
        Private m_TituloRefCursorBandas As String
        Private m_TituloRefCursorPicos As String
        Private m_TituloRefEtiquetas As String

        ' Armónicas y picos que se marcan y listan, y bandas laterales a cada lado.
        Private Const MAX_FILAS As Integer = 10
        Private Const MAX_BANDAS As Integer = 3
#End Region

#Region " Eventos "
        ''' <summary>
        ''' LineasChanged fires on every assignment. The other property events come from setters
        ''' that return early on an unchanged value, so those fire only on a real change.
        ''' </summary>
        Public Event LineasChanged()
        Public Event RpmChanged()
        Public Event OrdenVisibleChanged()
        Public Event EscalaDeAmplitudChanged()
        Public Event UnidadDeFrecuenciaChanged()
        Public Event OnCursorVisibleChanged()
        Public Event OnCursorArmVisibleChanged()
        Public Event OnCursorBandasVisibleChanged()
        Public Event OnCursorPicosVisibleChanged()
        Public Event AjustarCursorEnableChanged()
        Public Event OnEtiquetasEnableChanged()
        Public Event OnEtiquetasVisiblesChange()
#End Region

        ''' <summary>
        ''' The collection receives Me so that its Add and Clear calls can reach EtiquetasCambiaron.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            m_Etiquetas = New ColeccionEtiquetas(Me)
        End Sub

#Region " Datos "
        ''' <summary>
        ''' The setter keeps the caller's array reference. Later edits to its elements show up on
        ''' the next drawing without raising LineasChanged.
        ''' </summary>
        Public Property Lineas() As Single()
            Get
                Return m_Lineas
            End Get
            Set(ByVal Value As Single())
                m_Lineas = Value
                RaiseEvent LineasChanged()
                ' AjustarCursorEnable depends on HayLineas, so it is re-checked after each
                ' replacement of the data.
                RevisarAjustarCursorEnable()
                Redibujar()
            End Set
        End Property

        Public Property Fmax() As Single
            Get
                Return m_Fmax
            End Get
            Set(ByVal Value As Single)
                m_Fmax = Value
                Redibujar()
            End Set
        End Property

        ''' <summary>Factor de la ventana: el RMS sobre líneas es sqrt(Σ línea²)/Fw.</summary>
        Public Property Fw() As Single
            Get
                Return m_Fw
            End Get
            Set(ByVal Value As Single)
                m_Fw = Value
                Redibujar()
            End Set
        End Property

        Public Property Rpm() As Single
            Get
                Return m_Rpm
            End Get
            Set(ByVal Value As Single)
                ' Assigning the same speed returns here, without raising RpmChanged or calling
                ' Redibujar.
                If Value = m_Rpm Then Return
                m_Rpm = Value
                RaiseEvent RpmChanged()
                Redibujar()
            End Set
        End Property

        Public Property RefLineas() As Single()
            Get
                Return m_RefLineas
            End Get
            Set(ByVal Value As Single())
                m_RefLineas = Value
                Redibujar()
            End Set
        End Property

        Public Property RefFmax() As Single
            Get
                Return m_RefFmax
            End Get
            Set(ByVal Value As Single)
                m_RefFmax = Value
                Redibujar()
            End Set
        End Property

        Public Property RefNombre() As String
            Get
                Return m_RefNombre
            End Get
            Set(ByVal Value As String)
                m_RefNombre = Value
                Redibujar()
            End Set
        End Property

        ''' <summary>
        ''' This flag also gates HayReferencia, so a hidden reference is left out of AjustarEjeF,
        ''' AjustarEjeY and the Referencia table row.
        ''' </summary>
        Public Property RefVisible() As Boolean
            Get
                Return m_RefVisible
            End Get
            Set(ByVal Value As Boolean)
                m_RefVisible = Value
                Redibujar()
            End Set
        End Property
#End Region

#Region " Vista "
        ''' <summary>Límite inferior del eje de frecuencia, en Hz.</summary>
        Public Property FrecInf() As Single
            Get
                Return m_FrecInf
            End Get
            Set(ByVal Value As Single)
                ' The setter stores the value without checking it against FrecSup. VistaXMin
                ' returns the stored value.
                m_FrecInf = Value
                Redibujar()
            End Set
        End Property

        ''' <summary>Límite superior del eje de frecuencia, en Hz.</summary>
        Public Property FrecSup() As Single
            Get
                Return m_FrecSup
            End Get
            Set(ByVal Value As Single)
                m_FrecSup = Value
                Redibujar()
            End Set
        End Property

        Public Property EjeYLogMax() As Single
            Get
                Return m_EjeYLogMax
            End Get
            Set(ByVal Value As Single)
                m_EjeYLogMax = Value
                Redibujar()
            End Set
        End Property

        Public Property EjeYLogMin() As Single
            Get
                Return m_EjeYLogMin
            End Get
            Set(ByVal Value As Single)
                m_EjeYLogMin = Value
                Redibujar()
            End Set
        End Property

        Public Property EscalaAmp() As EscAmp
            Get
                Return m_EscalaAmp
            End Get
            Set(ByVal Value As EscAmp)
                If Value = m_EscalaAmp Then Return
                m_EscalaAmp = Value
                RaiseEvent EscalaDeAmplitudChanged()
                Redibujar()
            End Set
        End Property

        Public Property UnidadF() As UndFrec
            Get
                Return m_UnidadF
            End Get
            Set(ByVal Value As UndFrec)
                If Value = m_UnidadF Then Return
                m_UnidadF = Value
                RaiseEvent UnidadDeFrecuenciaChanged()
                Redibujar()
            End Set
        End Property

        Public Property OrdenVisible() As Boolean
            Get
                Return m_OrdenVisible
            End Get
            Set(ByVal Value As Boolean)
                If Value = m_OrdenVisible Then Return
                m_OrdenVisible = Value
                RaiseEvent OrdenVisibleChanged()
                Redibujar()
            End Set
        End Property

        ''' <summary>El eje de frecuencia abarca los datos, y la referencia cuando se muestra.</summary>
        Public Sub AjustarEjeF()
            ' Takes the larger of Fmax and (if the reference is shown) RefFmax. For example, Fmax
            ' 1000 with a shown reference of RefFmax 2000 gives a view of 0–2000 Hz.
            Dim Sup As Single = 0
            If HayLineas() Then Sup = m_Fmax
            If HayReferencia() Then Sup = Math.Max(Sup, m_RefFmax)
            ' With neither data nor a shown reference, Sup stays 0 and the view is left unchanged.
            If Sup <= 0 Then Return
            m_FrecInf = 0
            m_FrecSup = Sup
            Redibujar()
        End Sub

        ''' <summary>
        ''' Ajusta las dos escalas de amplitud a la mayor línea de la vista: la lineal a un valor
        ''' legible y la logarítmica a la década superior, conservando su cantidad de décadas.
        ''' </summary>
        Public Sub AjustarEjeY()
            ' MaximoEn looks only at lines inside the current view, so zooming in before calling
            ' this rescales to the visible peaks.
            Dim Max As Single = 0
            If HayLineas() Then Max = MaximoEn(m_Lineas, m_Fmax)
            If HayReferencia() Then Max = Math.Max(Max, MaximoEn(m_RefLineas, m_RefFmax))
            If Max <= 0 Then Return
            EjeYMax = Redondear(Max)
            ' Keeps the current decade count: the default 0.001–100 gives round(log10(100000)) =
            ' 5. A count of 1 is used when the log range is not usable.
            Dim Decadas As Integer = 1
            If m_EjeYLogMin > 0 AndAlso m_EjeYLogMax > m_EjeYLogMin Then
                Decadas = Math.Max(1, CInt(Math.Round(Math.Log10(m_EjeYLogMax / m_EjeYLogMin))))
            End If
            ' Takes the next power of ten at or above Max. For Max 3.2, log10 is 0.505, which
            ' rounds up to 1, so the top is 10 and the bottom is 10/10^5 = 0.0001. The small
            ' epsilon keeps an exact power such as 10 from becoming 100 through rounding noise in
            ' Log10.
            m_EjeYLogMax = CSng(Math.Pow(10, Math.Ceiling(Math.Log10(Max) - 0.000001)))
            m_EjeYLogMin = CSng(m_EjeYLogMax / Math.Pow(10, Decadas))
            Redibujar()
        End Sub

        ''' <summary>
        ''' True whenever there is data to scan, even if every visible line is 0 and AjustarEjeY
        ''' then returns without changes.
        ''' </summary>
        Public Function AjustarEjeYEnable() As Boolean
            Return HayLineas() OrElse HayReferencia()
        End Function

        ''' <summary>En escala logarítmica el zoom cambia el tope en una década.</summary>
        Public Overrides Sub ZoomMas()
            ' Linear zoom is left to the base class. On a logarithmic axis, the top drops one
            ' decade only while it stays above the bottom: with the bottom at 0.1 and the top at
            ' 1, nothing changes.
            If m_EscalaAmp = EscAmp.Lineal Then
                MyBase.ZoomMas()
            ElseIf m_EjeYLogMax / 10 > m_EjeYLogMin Then
                ' Goes through the property so that Redibujar is called. The bottom stays fixed,
                ' so each step removes one decade.
                EjeYLogMax = m_EjeYLogMax / 10
            End If
        End Sub

        Public Overrides Sub ZoomMenos()
            If m_EscalaAmp = EscAmp.Lineal Then
                MyBase.ZoomMenos()
            Else
                ' The top has no upper limit here. Each call adds one decade above a fixed bottom.
                EjeYLogMax = m_EjeYLogMax * 10
            End If
        End Sub

        Public Function GetUnidadFrec() As String
            If m_UnidadF = UndFrec.Cpm Then Return "CPM"
            Return "Hz"
        End Function

        Public Function GetUnidadAmp() As String
            ' UnidadY may be Nothing; callers get an empty string instead.
            Return If(UnidadY, "")
        End Function

        ''' <summary>Dónde estuvo el mouse por última vez (EMousePlace tiene los valores de Zona).</summary>
        Public ReadOnly Property MousePosicion() As EMousePlace
            Get
                Return CType(ZonaMouse, EMousePlace)
            End Get
        End Property
#End Region

#Region " Herramientas "
        ''' <summary>
        ''' Both selector bounds come straight from the base class's Sel1 and Sel2, the same values
        ''' GetTablas uses for the Selector table and its RMS banda.
        ''' </summary>
        Public ReadOnly Property SelectorFinf() As Single
            Get
                Return Sel1
            End Get
        End Property

        Public ReadOnly Property SelectorFsup() As Single
            Get
                Return Sel2
            End Get
        End Property

        Public Property CursorVisible() As Boolean
            Get
                Return m_CursorVisible
            End Get
            Set(ByVal Value As Boolean)
                If Value = m_CursorVisible Then Return
                m_CursorVisible = Value
                ' The stored frequency is passed through EnVista only when the cursor is switched
                ' on. Setting CursorFrec directly skips this.
                If Value Then m_CursorFrec = EnVista(m_CursorFrec, 1 / 3)
                RaiseEvent OnCursorVisibleChanged()
                ' Cursor visibility is one of the two inputs to AjustarCursorEnable.
                RevisarAjustarCursorEnable()
                Redibujar()
            End Set
        End Property

        Public Property CursorFrec() As Single
            Get
                Return m_CursorFrec
            End Get
            Set(ByVal Value As Single)
                ' There is no clamping. A frequency outside the spectrum makes AmplitudEn return
                ' NaN for the Amplitud row.
                m_CursorFrec = Value
                Redibujar()
            End Set
        End Property

        Public Property CursorArmVisible() As Boolean
            Get
                Return m_CursorArmVisible
            End Get
            Set(ByVal Value As Boolean)
                If Value = m_CursorArmVisible Then Return
                m_CursorArmVisible = Value
                If Value Then m_CursorArmFrec = EnVista(m_CursorArmFrec, 0.1)
                RaiseEvent OnCursorArmVisibleChanged()
                Redibujar()
            End Set
        End Property

        ''' <summary>Fundamental del cursor de armónicas: marca k·f.</summary>
        Public Property CursorArmFrec() As Single
            Get
                Return m_CursorArmFrec
            End Get
            Set(ByVal Value As Single)
                ' Zero or negative values are stored, but GetTablas then omits the harmonics
                ' table. Dragging in MoverMarca refuses them.
                m_CursorArmFrec = Value
                Redibujar()
            End Set
        End Property

        Public Property CursorBandasVisible() As Boolean
            Get
                Return m_CursorBandasVisible
            End Get
            Set(ByVal Value As Boolean)
                If Value = m_CursorBandasVisible Then Return
                m_CursorBandasVisible = Value
                If Value Then
                    m_CursorBandasFrec = EnVista(m_CursorBandasFrec, 0.5)
                    ' With a 0–1000 Hz view, a stored delta of 600 exceeds half the width (500)
                    ' and is replaced by 1000/20 = 50.
                    If m_CursorBandasDelta <= 0 OrElse m_CursorBandasDelta > (m_FrecSup - m_FrecInf) / 2 Then
                        m_CursorBandasDelta = (m_FrecSup - m_FrecInf) / 20
                    End If
                End If
                RaiseEvent OnCursorBandasVisibleChanged()
                Redibujar()
            End Set
        End Property

        ''' <summary>Centro del cursor de bandas laterales: marca f ± k·Delta.</summary>
        Public Property CursorBandasFrec() As Single
            Get
                Return m_CursorBandasFrec
            End Get
            Set(ByVal Value As Single)
                m_CursorBandasFrec = Value
                Redibujar()
            End Set
        End Property

        Public Property CursorBandasDelta() As Single
            Get
                Return m_CursorBandasDelta
            End Get
            Set(ByVal Value As Single)
                m_CursorBandasDelta = Value
                Redibujar()
            End Set
        End Property

        Public Property CursorPicosVisible() As Boolean
            Get
                Return m_CursorPicosVisible
            End Get
            Set(ByVal Value As Boolean)
                If Value = m_CursorPicosVisible Then Return
                m_CursorPicosVisible = Value
                ' With a linear axis topped at 8, an unset level becomes 2.
                If Value AndAlso (m_CursorPicosNivel <= 0 OrElse m_CursorPicosNivel > TopeY()) Then
                    m_CursorPicosNivel = TopeY() / 4
                End If
                RaiseEvent OnCursorPicosVisibleChanged()
                Redibujar()
            End Set
        End Property

        ''' <summary>Nivel del cursor de picos: marca los máximos locales por encima.</summary>
        Public Property CursorPicosNivel() As Single
            Get
                Return m_CursorPicosNivel
            End Get
            Set(ByVal Value As Single)
                m_CursorPicosNivel = Value
                Redibujar()
            End Set
        End Property

        ''' <summary>Se puede buscar el máximo cuando el cursor se ve y hay líneas.</summary>
        Public ReadOnly Property AjustarCursorEnable() As Boolean
            Get
                Return m_CursorVisible AndAlso HayLineas()
            End Get
        End Property

        Private Sub RevisarAjustarCursorEnable()
            ' Compares the freshly computed value with the last reported one, so callers can
            ' invoke this after any change without raising duplicate events.
            If AjustarCursorEnable = m_AjustarCursorEnable Then Return
            m_AjustarCursorEnable = AjustarCursorEnable
            RaiseEvent AjustarCursorEnableChanged()
        End Sub

        ''' <summary>
        ''' Lleva el cursor al máximo cercano: a la línea mayor a menos de media división de la
        ''' vista, y desde ella otra vez, hasta que la mayor sea la misma; así los pequeños máximos
        ''' del ruido no lo detienen. Entre líneas iguales queda la más cercana.
        ''' </summary>
        Public Sub AjustarCursor()
            If Not AjustarCursorEnable Then Return
            Dim L As Single() = m_Lineas
            ' k is half an axis division, measured in lines. For a 0–1000 Hz view with 10
            ' divisions and a 1.25 Hz spacing, k = 1000/10/2/1.25 = 40 lines to each side.
            Dim k As Integer = Math.Max(1, CInt((m_FrecSup - m_FrecInf) / Grafico.DivisionesX / 2 / DeltaF()))
            ' The starting index is the line nearest the cursor, clamped to the array, so a cursor
            ' left of 0 or beyond Fmax starts at an end line.
            Dim i As Integer = Math.Max(0, Math.Min(L.Length - 1, Indice(m_CursorFrec)))
            Do
                Dim j As Integer = i
                For m As Integer = Math.Max(0, i - k) To Math.Min(L.Length - 1, i + k)
                    ' j leaves i only for a strictly larger value, and among equal larger values
                    ' the one nearest i wins. Each step therefore raises the amplitude, so the
                    ' loop ends.
                    If L(m) > L(j) OrElse (L(m) = L(j) AndAlso Math.Abs(m - i) < Math.Abs(j - i)) Then j = m
                Next
                If j = i Then Exit Do
                i = j
            Loop
            ' Goes through the property, so the cursor snaps exactly onto the frequency of line i
            ' and Redibujar is called.
            CursorFrec = CSng(i * DeltaF())
        End Sub

        Public ReadOnly Property Etiquetas() As ColeccionEtiquetas
            Get
                Return m_Etiquetas
            End Get
        End Property

        Public Property EtiquetasVisibles() As Boolean
            Get
                Return m_EtiquetasVisibles
            End Get
            Set(ByVal Value As Boolean)
                If Value = m_EtiquetasVisibles Then Return
                m_EtiquetasVisibles = Value
                RaiseEvent OnEtiquetasVisiblesChange()
                Redibujar()
            End Set
        End Property

        ''' <summary>Hay etiquetas para mostrar.</summary>
        Public ReadOnly Property EtiquetasEnable() As Boolean
            Get
                Return m_EtiquetasEnable
            End Get
        End Property

        Friend Sub EtiquetasCambiaron()
            ' The event fires only when the collection crosses between empty and non-empty.
            ' Redibujar is called on every change.
            If (m_Etiquetas.Count > 0) <> m_EtiquetasEnable Then
                m_EtiquetasEnable = m_Etiquetas.Count > 0
                RaiseEvent OnEtiquetasEnableChanged()
            End If
            Redibujar()
        End Sub

        Public Property TituloRefCursorArm() As String
            Get
                Return m_TituloRefCursorArm
            End Get
            Set(ByVal Value As String)
                m_TituloRefCursorArm = Value
                Redibujar()
            End Set
        End Property

        Public Property TituloRefCursorBandas() As String
            Get
                Return m_TituloRefCursorBandas
            End Get
            Set(ByVal Value As String)
                m_TituloRefCursorBandas = Value
                Redibujar()
            End Set
        End Property

        Public Property TituloRefCursorPicos() As String
            Get
                Return m_TituloRefCursorPicos
            End Get
            Set(ByVal Value As String)
                m_TituloRefCursorPicos = Value
                Redibujar()
            End Set
        End Property

        Public Property TituloRefEtiquetas() As String
            Get
                Return m_TituloRefEtiquetas
            End Get
            Set(ByVal Value As String)
                m_TituloRefEtiquetas = Value
                Redibujar()
            End Set
        End Property
#End Region

#Region " Cálculos "
        Private Function HayLineas() As Boolean
            ' At least two lines are required because the spacing divides Fmax by Length−1.
            Return m_Lineas IsNot Nothing AndAlso m_Lineas.Length > 1
        End Function

        Private Function HayReferencia() As Boolean
            Return m_RefVisible AndAlso m_RefLineas IsNot Nothing AndAlso m_RefLineas.Length > 1
        End Function

        ''' <summary>Separación entre líneas, en Hz.</summary>
        Private Function DeltaF() As Double
            ' Example: Fmax 1000 Hz with 401 lines gives 1000/400 = 2.5 Hz.
            If Not HayLineas() Then Return 0
            Return m_Fmax / (m_Lineas.Length - 1)
        End Function

        Private Function Indice(ByVal F As Double) As Integer
            Dim Df As Double = DeltaF()
            If Df <= 0 Then Return -1
            ' Rounds to the nearest line: 6.3 Hz at 2.5 Hz spacing is 2.52, so index 3. An exact
            ' half uses Math.Round's default to-even rule, so 1.25 Hz gives index 0.
            Return CInt(Math.Round(F / Df))
        End Function

        ''' <summary>Amplitud de la línea más cercana a F, o NaN fuera del espectro.</summary>
        Private Function AmplitudEn(ByVal F As Double) As Double
            Dim i As Integer = Indice(F)
            ' Without lines Indice returns −1, so the array is never indexed. Negative frequencies
            ' and those past Fmax also give NaN.
            If i < 0 OrElse i >= m_Lineas.Length Then Return Double.NaN
            Return m_Lineas(i)
        End Function

        ''' <summary>
        ''' Computes its own spacing from Fm, so the same code serves both the data and the
        ''' reference spectrum.
        ''' </summary>
        Private Function MaximoEn(ByVal L As Single(), ByVal Fm As Single) As Single
            Dim Df As Double = Fm / (L.Length - 1)
            Dim Max As Single = 0
            For i As Integer = 0 To L.Length - 1
                ' Includes lines up to half a spacing beyond each view edge, so the line nearest
                ' the border counts. Max starts at 0, so all-negative data yields 0.
                If i * Df >= m_FrecInf - Df / 2 AndAlso i * Df <= m_FrecSup + Df / 2 Then Max = Math.Max(Max, L(i))
            Next
            Return Max
        End Function

        ''' <summary>RMS de las líneas entre Desde y Hasta: sqrt(Σ línea²)/Fw.</summary>
        Private Function RmsBanda(ByVal Desde As Double, ByVal Hasta As Double) As Double
            If Not HayLineas() Then Return Double.NaN
            Dim Df As Double = DeltaF()
            Dim S As Double = 0
            For i As Integer = 0 To m_Lineas.Length - 1
                If i * Df >= Desde - Df / 2 AndAlso i * Df <= Hasta + Df / 2 Then S += CDbl(m_Lineas(i)) * m_Lineas(i)
            Next
            Return Math.Sqrt(S) / m_Fw
        End Function

        ''' <summary>Índices de los máximos locales por encima del nivel del cursor de picos.</summary>
        Private Function Picos() As List(Of Integer)
            Dim L As New List(Of Integer)
            If Not HayLineas() Then Return L
            ' The first and last lines are never peaks, since both neighbours are needed.
            For i As Integer = 1 To m_Lineas.Length - 2
                ' The left comparison is strict and the right is not, so a flat top of equal lines
                ' is counted once, at its leftmost line.
                If m_Lineas(i) > m_CursorPicosNivel AndAlso m_Lineas(i) > m_Lineas(i - 1) AndAlso m_Lineas(i) >= m_Lineas(i + 1) Then L.Add(i)
            Next
            Return L
        End Function

        ''' <summary>
        ''' Ubica las etiquetas: cada una en su frecuencia (sin ubicar si es negativa), con la
        ''' amplitud del espectro en Valor.
        ''' </summary>
        Private Function UbicarEtiquetas() As List(Of KeyValuePair(Of Etiqueta, Single))
            Dim L As New List(Of KeyValuePair(Of Etiqueta, Single))
            For Each E As Etiqueta In m_Etiquetas
                ' The Rpm > 0 flag tells the label whether the speed can be used.
                Dim F As Single = E.GetFrecuencia(m_Rpm > 0, m_Rpm)
                If F < 0 Then Continue For
                Dim A As Double = If(HayLineas(), AmplitudEn(F), Double.NaN)
                ' NaN (no data, or a frequency outside the spectrum) becomes 0, so Valor is always
                ' a number for drawing and tables.
                E.Valor = If(Double.IsNaN(A), 0, CSng(A))
                L.Add(New KeyValuePair(Of Etiqueta, Single)(E, F))
            Next
            Return L
        End Function

        Private Function TextoF(ByVal F As Double) As String
            ' Converts Hz to display units: 25 Hz shows as 1500 with CPM.
            Return ConUnidad(Num(F * FactorX), GetUnidadFrec())
        End Function

        Private Function TextoA(ByVal A As Double) As String
            Return ConUnidad(Num(A), UnidadY)
        End Function

        ''' <summary>Tope del eje de amplitud en la escala actual.</summary>
        Private Function TopeY() As Single
            ' Linear uses the base's EjeYMax; logarithmic uses EjeYLogMax. This is what
            ' CursorPicosVisible compares its level against.
            If m_EscalaAmp = EscAmp.Lineal Then Return EjeYMax
            Return m_EjeYLogMax
        End Function
#End Region

#Region " Dibujo y tablas "
        Protected Overrides ReadOnly Property VistaXMin() As Single
            Get
                Return m_FrecInf
            End Get
        End Property

        Protected Overrides ReadOnly Property VistaXMax() As Single
            Get
                Return m_FrecSup
            End Get
        End Property

        Private Function Logaritmica() As Boolean
            ' A usable log scale needs a positive bottom below the top. Otherwise every mapping
            ' falls back to linear, even with Logaritmica chosen.
            Return m_EscalaAmp = EscAmp.Logaritmica AndAlso m_EjeYLogMin > 0 AndAlso m_EjeYLogMax > m_EjeYLogMin
        End Function

        Protected Overrides Function YaPixel(ByVal V As Double) As Single
            Dim Fr As Double
            If Logaritmica() Then
                ' Zero, negative and below-range values are placed one pixel under the plot
                ' bottom, since their logarithm is undefined or out of range.
                If V <= m_EjeYLogMin Then Return RGrafico.Bottom + 1
                ' Fraction of the height on a log scale: with 0.001–100, V = 0.1 gives
                ' log10(100)/log10(100000) = 2/5 = 0.4.
                Fr = Math.Log10(V / m_EjeYLogMin) / Math.Log10(m_EjeYLogMax / m_EjeYLogMin)
            Else
                ' A non-positive linear top would divide by zero, so every value goes to the
                ' bottom.
                If EjeYMax <= 0 Then Return RGrafico.Bottom
                Fr = V / EjeYMax
            End If
            ' Huge amplitudes, or a small top, could give enormous pixel coordinates; the result
            ' is held within ±100000.
            Return CSng(Math.Max(-100000, Math.Min(100000, RGrafico.Bottom - Fr * RGrafico.Height)))
        End Function

        ''' <summary>Valor de Y en el pixel vertical P (la inversa de YaPixel).</summary>
        Private Function PixelAY(ByVal P As Single) As Single
            Dim Fr As Double = (RGrafico.Bottom - P) / RGrafico.Height
            ' Inverse of the log branch of YaPixel: a fraction of 0.4 with 0.001–100 gives
            ' 0.001·100000^0.4 = 0.1.
            If Logaritmica() Then Return CSng(m_EjeYLogMin * Math.Pow(m_EjeYLogMax / m_EjeYLogMin, Fr))
            Return CSng(Fr * EjeYMax)
        End Function

        Protected Overrides Function MarcasY() As List(Of MarcaEje)
            Dim L As New List(Of MarcaEje)
            If Logaritmica() Then
                ' One mark per power of ten inside the range; the epsilons keep exact powers at
                ' the ends. 0.001–100 gives D = −3 to 2, six marks.
                For D As Integer = CInt(Math.Ceiling(Math.Log10(m_EjeYLogMin) - 0.000001)) To CInt(Math.Floor(Math.Log10(m_EjeYLogMax) + 0.000001))
                    Dim V As Double = Math.Pow(10, D)
                    L.Add(New MarcaEje(V, NumEje(V, V)))
                Next
            Else
                ' DIVISIONES_Y+1 evenly spaced marks from 0 to EjeYMax, each formatted with the
                ' step as its precision reference.
                Dim Paso As Double = EjeYMax / DIVISIONES_Y
                For i As Integer = 0 To DIVISIONES_Y
                    L.Add(New MarcaEje(i * Paso, NumEje(i * Paso, Paso)))
                Next
            End If
            Return L
        End Function

        Protected Overrides ReadOnly Property FactorX() As Double
            Get
                ' 60 cycles per minute per Hz. Tick positions remain in Hz; only the shown numbers
                ' change.
                If m_UnidadF = UndFrec.Cpm Then Return 60
                Return 1
            End Get
        End Property

        Protected Overrides Function LeyendaEjeX() As String
            Return "Frecuencia [" & GetUnidadFrec() & "]"
        End Function

        Protected Overrides ReadOnly Property EjeSupVisible() As Boolean
            Get
                ' MarcasOrden divides by Rpm, and orders have no meaning without a speed, so the
                ' axis needs a positive Rpm.
                Return m_OrdenVisible AndAlso m_Rpm > 0
            End Get
        End Property

        ''' <summary>
        ''' Eje de órdenes (frecuencia ÷ Rpm/60) sobre el gráfico: en cada orden entero si caben,
        ''' si no en los múltiplos de un paso legible.
        ''' </summary>
        Protected Function MarcasOrden() As List(Of MarcaEje)
            ' One order is Rpm/60 Hz, so orders per Hz is 60/Rpm. At 1800 rpm an order is 30 Hz.
            Dim OrdenesPorHz As Double = 60 / m_Rpm
            Dim Paso As Double = 1
            Dim Ancho As Double = (m_FrecSup - m_FrecInf) * OrdenesPorHz
            ' At 1800 rpm a 0–300 Hz view spans 10 orders and keeps step 1 with 10 divisions. A
            ' 0–1000 Hz view spans 33.3 orders, which is more than 20, so the step becomes
            ' Redondear(3.33).
            If Ancho > 2 * Grafico.DivisionesX Then Paso = Redondear(Ancho / Grafico.DivisionesX)
            Return MarcasX(Paso, OrdenesPorHz, "X")
        End Function

        Protected Overrides Sub DibujarEjeSup(ByVal G As Graphics)
            DibujarMarcasX(G, MarcasOrden(), False)
        End Sub

        Protected Overrides Sub DibujarDatos(ByVal G As Graphics)
            ' Drawing order sets the layering: the selector first, the reference under the data,
            ' then labels, peaks and combs, and the cursor lines last so they stay on top.
            DibujarSelector(G)
            ' The reference uses its own spacing, so it can cover a different Fmax or line count
            ' than the data.
            If HayReferencia() Then DibujarSerie(G, m_RefLineas, 0, m_RefFmax / (m_RefLineas.Length - 1), Color.DarkGray)
            If HayLineas() Then DibujarSerie(G, m_Lineas, 0, DeltaF(), Color.Navy)

            If m_EtiquetasVisibles Then
                Dim Sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Far}
                For Each KV As KeyValuePair(Of Etiqueta, Single) In UbicarEtiquetas()
                    ' Labels outside the view are skipped here but still listed in the Etiquetas
                    ' table.
                    If KV.Value < m_FrecInf OrElse KV.Value > m_FrecSup Then Continue For
                    Dim X As Single = XaPixel(KV.Value)
                    ' A marker is raised 2 px above its amplitude. It is held at least 16 px below
                    ' the plot top so the name written above it stays inside the plot.
                    Dim Y As Single = Math.Max(RGrafico.Top + 16, YaPixel(KV.Key.Valor) - 2)
                    ' A downward triangle whose tip sits at Y; the name is drawn above it, centred
                    ' and bottom-aligned.
                    G.FillPolygon(Brushes.DarkViolet, New PointF() {New PointF(X - 3, Y - 5), New PointF(X + 3, Y - 5), New PointF(X, Y)})
                    G.DrawString(KV.Key.Nombre, FuenteEje, Brushes.DarkViolet, X, Y - 5, Sf)
                Next
            End If

            If m_CursorPicosVisible Then
                Using P As New Pen(Color.DarkOrange)
                    P.DashStyle = Drawing2D.DashStyle.Dash
                    ' A dashed horizontal line at the level, with a circle on each peak inside the
                    ' view.
                    Dim Y As Single = YaPixel(m_CursorPicosNivel)
                    G.DrawLine(P, RGrafico.Left, Y, RGrafico.Right, Y)
                    For Each i As Integer In Picos()
                        Dim F As Double = i * DeltaF()
                        If F >= m_FrecInf AndAlso F <= m_FrecSup Then
                            G.DrawEllipse(Pens.DarkOrange, XaPixel(F) - 3, YaPixel(m_Lineas(i)) - 3, 6, 6)
                        End If
                    Next
                End Using
            End If

            ' Both combs use the same ranges as their tables. Harmonics are multiples 1 to
            ' MAX_FILAS of CursorArmFrec from 0, and the bands are −MAX_BANDAS to +MAX_BANDAS
            ' deltas around the centre.
            If m_CursorArmVisible Then Peine(G, Color.Magenta, 0, m_CursorArmFrec, 1, MAX_FILAS)
            If m_CursorBandasVisible Then Peine(G, Color.DarkGreen, m_CursorBandasFrec, m_CursorBandasDelta, -MAX_BANDAS, MAX_BANDAS)
            ' LineaCursor receives the visibility flag, so both calls are made every time.
            LineaCursor(G, m_CursorBandasVisible, Color.DarkGreen, m_CursorBandasFrec)
            LineaCursor(G, m_CursorVisible, Color.Red, m_CursorFrec)
        End Sub

        Protected Overrides Function GetMarcas() As List(Of Marca)
            Dim L As New List(Of Marca)
            ' Every marker except the peaks level is an X pixel. The peaks level is flagged True
            ' and carries a Y pixel.
            If m_CursorVisible Then L.Add(New Marca(Id.Cursor, False, XaPixel(m_CursorFrec)))
            If m_CursorArmVisible Then L.Add(New Marca(Id.Arm, False, XaPixel(m_CursorArmFrec)))
            If m_CursorBandasVisible Then
                L.Add(New Marca(Id.BandasFrec, False, XaPixel(m_CursorBandasFrec)))
                ' The second band handle sits one delta right of the centre; dragging it sets the
                ' spacing.
                L.Add(New Marca(Id.BandasDelta, False, XaPixel(m_CursorBandasFrec + m_CursorBandasDelta)))
            End If
            If m_CursorPicosVisible Then L.Add(New Marca(Id.PicosNivel, True, YaPixel(m_CursorPicosNivel)))
            Return L
        End Function

        Protected Overrides Sub MoverMarca(ByVal IdMarca As Integer, ByVal X As Single, ByVal Y As Single)
            ' These writes go straight to the fields, so none of the property setters' events are
            ' raised here.
            Dim F As Single = PixelAX(X)
            Select Case CType(IdMarca, Id)
                Case Id.Cursor : m_CursorFrec = F
                ' A drag to 0 Hz or left of it is ignored, keeping the fundamental positive.
                Case Id.Arm : If F > 0 Then m_CursorArmFrec = F
                Case Id.BandasFrec : m_CursorBandasFrec = F
                ' The delta handle must stay right of the centre. With the centre at 100 Hz, a
                ' drag to 130 Hz gives a delta of 30.
                Case Id.BandasDelta : If F > m_CursorBandasFrec Then m_CursorBandasDelta = F - m_CursorBandasFrec
                ' The peaks level is converted from the vertical pixel with PixelAY, in the
                ' current scale.
                Case Id.PicosNivel : m_CursorPicosNivel = PixelAY(Y)
            End Select
        End Sub

        Protected Overrides Function GetTablas() As List(Of TablaRef)
            Dim L As New List(Of TablaRef)
            Dim Hay As Boolean = HayLineas()

            ' The general table is always produced. RMS global covers 0 to Fmax and shows NaN
            ' without data.
            Dim T As New TablaRef(If(TituloRefGeneral, "General"))
            If Nombre IsNot Nothing AndAlso Nombre.Length > 0 Then T.Agregar("Nombre", Nombre)
            T.Agregar("Fmax", TextoF(m_Fmax))
            T.Agregar("Líneas", If(m_Lineas Is Nothing, "0", m_Lineas.Length.ToString))
            If m_Rpm > 0 Then T.Agregar("Rpm", Num(m_Rpm))
            T.Agregar("RMS global", TextoA(If(Hay, RmsBanda(0, m_Fmax), Double.NaN)))
            If HayReferencia() AndAlso m_RefNombre IsNot Nothing Then T.Agregar("Referencia", m_RefNombre)
            L.Add(T)

            If m_CursorVisible Then
                T = New TablaRef(If(TituloRefCursor, "Cursor"))
                T.Agregar("Frecuencia", TextoF(m_CursorFrec))
                ' The order is the frequency divided by the order frequency: 45 Hz at 1800 rpm is
                ' 1.5X.
                If m_Rpm > 0 Then T.Agregar("Orden", ConUnidad(Num(m_CursorFrec / (m_Rpm / 60)), "X"))
                T.Agregar("Amplitud", TextoA(If(Hay, AmplitudEn(m_CursorFrec), Double.NaN)))
                L.Add(T)
            End If

            If m_CursorArmVisible AndAlso m_CursorArmFrec > 0 Then
                T = New TablaRef(If(m_TituloRefCursorArm, "Armónicas"))
                For k As Integer = 1 To MAX_FILAS
                    ' Rows stop past Fmax: with a 300 Hz fundamental and Fmax 1000, only 1X to 3X
                    ' are listed.
                    If k * m_CursorArmFrec > m_Fmax Then Exit For
                    T.Agregar(k & "X", TextoF(k * m_CursorArmFrec), TextoA(If(Hay, AmplitudEn(k * m_CursorArmFrec), Double.NaN)))
                Next
                L.Add(T)
            End If

            If m_CursorBandasVisible Then
                T = New TablaRef(If(m_TituloRefCursorBandas, "Bandas laterales"))
                T.Agregar("Δ", TextoF(m_CursorBandasDelta))
                For j As Integer = -MAX_BANDAS To MAX_BANDAS
                    Dim F As Double = m_CursorBandasFrec + j * m_CursorBandasDelta
                    ' Bands outside 0–Fmax are skipped: with the centre at 50 and a delta of 20,
                    ' −3 falls at −10 Hz and is left out.
                    If F < 0 OrElse F > m_Fmax Then Continue For
                    ' Positive steps are written "+1" to "+3"; zero and negatives use plain
                    ' ToString, so "0" and "-1".
                    T.Agregar(If(j > 0, "+" & j, j.ToString), TextoF(F), TextoA(If(Hay, AmplitudEn(F), Double.NaN)))
                Next
                L.Add(T)
            End If

            If m_CursorPicosVisible Then
                T = New TablaRef(If(m_TituloRefCursorPicos, "Picos"))
                T.Agregar("Nivel", TextoA(m_CursorPicosNivel))
                ' Los picos más altos de la vista, de mayor a menor.
                Dim P As List(Of Integer) = Picos().FindAll(Function(i) i * DeltaF() >= m_FrecInf AndAlso i * DeltaF() <= m_FrecSup)
                ' Sorts in descending amplitude; the loop then lists at most MAX_FILAS of them.
                P.Sort(Function(a, b) m_Lineas(b).CompareTo(m_Lineas(a)))
                For j As Integer = 0 To Math.Min(P.Count, MAX_FILAS) - 1
                    T.Agregar((j + 1).ToString, TextoF(P(j) * DeltaF()), TextoA(m_Lineas(P(j))))
                Next
                L.Add(T)
            End If

            If m_EtiquetasVisibles Then
                T = New TablaRef(If(m_TituloRefEtiquetas, "Etiquetas"))
                ' Labels with a negative frequency are absent, but those outside the view are
                ' still listed.
                For Each KV As KeyValuePair(Of Etiqueta, Single) In UbicarEtiquetas()
                    T.Agregar(KV.Key.Nombre, TextoF(KV.Value), TextoA(KV.Key.Valor))
                Next
                ' Sin etiquetas ubicadas no hay tabla (el botón que las oculta se deshabilita sin etiquetas).
                If T.Filas.Count > 0 Then L.Add(T)
            End If

            If SelectorVisible Then
                T = New TablaRef(If(TituloRefSelector, "Selector"))
                T.Agregar("Desde", TextoF(Sel1))
                T.Agregar("Hasta", TextoF(Sel2))
                ' The band RMS uses the same half-spacing margin as RmsBanda, between the base
                ' class's selector bounds.
                T.Agregar("RMS banda", TextoA(RmsBanda(Sel1, Sel2)))
                L.Add(T)
            End If
            Return L
        End Function
#End Region

    End Class

End Namespace
