Imports System.Collections.Generic

Namespace Global.Controles.Espectro.Espectro

    ''' <summary>
    ''' Divisiones de la cuadrícula del gráfico a lo ancho.
    ''' </summary>
    Public Class PropiedadesGrafico
        ''' <summary>
        ''' MarcasEjeX divides the view width by this value and then rounds the step up, so there
        ''' are at most ten divisions across the chart.
        ''' </summary>
        Public ReadOnly DivisionesX As Integer = 10
    End Class

    ''' <summary>
    ''' Una tabla de referencia: un título y filas de celdas.
    ''' </summary>
    Public Class TablaRef
        Public Titulo As String
        ''' <summary>
        ''' Each row is its own array of cells, and rows may differ in length: AnchosColumnas widens
        ''' a column whenever any row reaches it, and DibujarTablas walks only the cells each row
        ''' has.
        ''' </summary>
        Public Filas As New List(Of String())

        Public Sub New(ByVal Titulo As String)
            Me.Titulo = Titulo
        End Sub

        Public Sub Agregar(ByVal ParamArray Celdas() As String)
            ' The array that is passed in is stored as a row as it stands.
            Filas.Add(Celdas)
        End Sub
    End Class

    ''' <summary>
    ''' Lo que comparten el diagrama de forma de onda y el de espectro: márgenes, ejes, cuadrícula,
    ''' arrastre de cursores, tablas de referencia, actualización agrupada, copia e impresión.
    ''' </summary>
    Public MustInherit Class Diagrama
        Inherits UserControl

#Region " Tipos "
        ' El EMousePlace de cada diagrama lleva estos mismos valores.
        Protected Enum Zona
            ''' <summary>
            ''' ZonaEn returns these values; Fuera is what it gives when the point lies in none of
            ''' the layout rectangles.
            ''' </summary>
            Fuera = 0
            Grafico = 1
            EjeX = 2
            EjeY = 3
            EjeSup = 4
            Referencia = 5
        End Enum

        ''' <summary>
        ''' Algo que se arrastra con el mouse: una línea vertical (en X) u horizontal (en Y).
        ''' </summary>
        Protected Structure Marca
            ''' <summary>
            ''' Id is what Mover and MoverMarca receive. Horizontal means the mark is a horizontal
            ''' line, so OnMouseDown measures the mouse's Y distance to Pixel instead of its X
            ''' distance.
            ''' </summary>
            Public Id As Integer
            Public Horizontal As Boolean
            Public Pixel As Single
            Public Sub New(ByVal Id As Integer, ByVal Horizontal As Boolean, ByVal Pixel As Single)
                Me.Id = Id
                Me.Horizontal = Horizontal
                Me.Pixel = Pixel
            End Sub
        End Structure

        ' Los bordes del selector; las marcas de cada diagrama siguen desde MARCA_PROPIA.
        Protected Const MARCA_SEL1 As Integer = 0
        Protected Const MARCA_SEL2 As Integer = 1
        ''' <summary>
        ''' Mover sends any Id greater than MARCA_SEL2 to the diagram's MoverMarca; m_Arrastre uses
        ''' -1 for "nothing dragged", so Ids must not be negative.
        ''' </summary>
        Protected Const MARCA_PROPIA As Integer = 2

        ' Divisiones de la cuadrícula a lo alto.
        Protected Const DIVISIONES_Y As Integer = 4

        Protected Structure MarcaEje
            ''' <summary>
            ''' Valor is in the axis's own units, which for X means view units. Texto is the label
            ''' that is drawn.
            ''' </summary>
            Public Valor As Double
            Public Texto As String
            Public Sub New(ByVal Valor As Double, ByVal Texto As String)
                Me.Valor = Valor
                Me.Texto = Texto
            End Sub
        End Structure
#End Region

#Region " Campos "
        Private m_Margen As Integer = 5
        Private m_LeyendaY As String
        Private m_UnidadY As String
        Private m_Nombre As String
        ''' <summary>
        ''' ZoomMas halves this value and ZoomMenos doubles it, so 10 goes to 5 and then back to 10.
        ''' </summary>
        Private m_EjeYMax As Single = 10
        Private m_Grafico As New PropiedadesGrafico
        ''' <summary>
        ''' A nesting counter: Redibujar invalidates only while it is zero.
        ''' </summary>
        Private m_Update As Integer

        Private m_SelVisible As Boolean
        ''' <summary>
        ''' The selector edges are in X units, not pixels; SetSelector, Mover and SelectorVisible
        ''' keep m_Sel1 no greater than m_Sel2.
        ''' </summary>
        Private m_Sel1 As Single
        Private m_Sel2 As Single

        Private m_TituloRefGeneral As String
        Private m_TituloRefCursor As String
        Private m_TituloRefSelector As String

        Private m_Zona As Zona = Zona.Fuera
        ''' <summary>
        ''' The Id of the mark being dragged, or -1 when no drag is in progress; OnMouseDown sets it
        ''' and OnMouseUp clears it.
        ''' </summary>
        Private m_Arrastre As Integer = -1

        ' Rectángulos de la última disposición (pantalla, impresión o imagen).
        Protected RGrafico As RectangleF
        Private REjeX As RectangleF
        Private REjeY As RectangleF
        Private REjeSup As RectangleF
        Private RRef As RectangleF
        ' Las tablas de referencia repartidas en columnas, y el ancho de cada columna.
        Private m_ColTablas As New List(Of List(Of TablaRef))
        Private m_AnchoCol As New List(Of Single)

        ' La de los ejes y las tablas, y la de los títulos de las tablas.
        Protected FuenteEje As New Font("Arial", 7.5F)
        Private FuenteTitulo As New Font("Arial", 7.5F, FontStyle.Bold)

        ''' <summary>
        ''' A shared Graphics on a 1×1 bitmap lets the screen layout be measured in mouse handlers,
        ''' where no paint Graphics exists.
        ''' </summary>
        Private Shared s_Medida As Graphics = Graphics.FromImage(New Bitmap(1, 1))
#End Region

        Public Event OnSelectorVisibleChanged()
        Public Event OnSelectorMoved(ByVal Desde As Single, ByVal Hasta As Single)

        Public Sub New()
            MyBase.New()
            ' Double buffering avoids flicker; ResizeRedraw repaints on resize, because the whole
            ' layout depends on the client size.
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or _
                        ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Me.BackColor = Color.White
        End Sub

#Region " Propiedades comunes "
        Public Property Margen() As Integer
            Get
                Return m_Margen
            End Get
            Set(ByVal Value As Integer)
                m_Margen = Value
                ' This setter and the others like it redraw through Redibujar, so they stay quiet
                ' between BeginUpdate and EndUpdate.
                Redibujar()
            End Set
        End Property

        Public Property LeyendaY() As String
            Get
                Return m_LeyendaY
            End Get
            Set(ByVal Value As String)
                m_LeyendaY = Value
                Redibujar()
            End Set
        End Property

        Public Property UnidadY() As String
            Get
                Return m_UnidadY
            End Get
            Set(ByVal Value As String)
                m_UnidadY = Value
                Redibujar()
            End Set
        End Property

        Public Property Nombre() As String
            Get
                Return m_Nombre
            End Get
            Set(ByVal Value As String)
                m_Nombre = Value
                Redibujar()
            End Set
        End Property

        Public Property EjeYMax() As Single
            Get
                Return m_EjeYMax
            End Get
            Set(ByVal Value As Single)
                m_EjeYMax = Value
                Redibujar()
            End Set
        End Property

        <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Grafico() As PropiedadesGrafico
            Get
                Return m_Grafico
            End Get
        End Property

        Public Property SelectorVisible() As Boolean
            Get
                Return m_SelVisible
            End Get
            Set(ByVal Value As Boolean)
                ' Returning early when the value is unchanged keeps OnSelectorVisibleChanged from
                ' firing for no change.
                If Value = m_SelVisible Then Return
                m_SelVisible = Value
                ' Un selector que se muestra fuera de la vista aparece en su cuarto central.
                If Value AndAlso Not (m_Sel1 >= VistaXMin AndAlso m_Sel2 <= VistaXMax AndAlso m_Sel1 < m_Sel2) Then
                    Dim A As Single = VistaXMax - VistaXMin
                    m_Sel1 = VistaXMin + A * 3 / 8
                    m_Sel2 = VistaXMin + A * 5 / 8
                End If
                RaiseEvent OnSelectorVisibleChanged()
                Redibujar()
            End Set
        End Property

        Protected ReadOnly Property Sel1() As Single
            Get
                Return m_Sel1
            End Get
        End Property

        Protected ReadOnly Property Sel2() As Single
            Get
                Return m_Sel2
            End Get
        End Property

        Public Sub SetSelector(ByVal Desde As Single, ByVal Hasta As Single)
            ' The edges are swapped so that m_Sel1 never exceeds m_Sel2. No OnSelectorMoved is
            ' raised here; Mover is the only place that raises it.
            If Desde > Hasta Then
                Dim T As Single = Desde : Desde = Hasta : Hasta = T
            End If
            m_Sel1 = Desde
            m_Sel2 = Hasta
            Redibujar()
        End Sub

        Protected ReadOnly Property ZonaMouse() As Zona
            Get
                Return m_Zona
            End Get
        End Property

        Public Property TituloRefGeneral() As String
            Get
                Return m_TituloRefGeneral
            End Get
            Set(ByVal Value As String)
                m_TituloRefGeneral = Value
                Redibujar()
            End Set
        End Property

        Public Property TituloRefCursor() As String
            Get
                Return m_TituloRefCursor
            End Get
            Set(ByVal Value As String)
                m_TituloRefCursor = Value
                Redibujar()
            End Set
        End Property

        Public Property TituloRefSelector() As String
            Get
                Return m_TituloRefSelector
            End Get
            Set(ByVal Value As String)
                m_TituloRefSelector = Value
                Redibujar()
            End Set
        End Property

        ''' <summary>Amplitud: EjeYMax a la mitad o al doble.</summary>
        Public Overridable Sub ZoomMas()
            ' Goes through the EjeYMax setter, so the diagram redraws unless an update is in
            ' progress.
            EjeYMax = EjeYMax / 2
        End Sub

        Public Overridable Sub ZoomMenos()
            EjeYMax = EjeYMax * 2
        End Sub

        ''' <summary>
        ''' Una posición fuera de la vista (o en su borde) se lleva a la fracción F de la vista.
        ''' </summary>
        Protected Function EnVista(ByVal X As Single, ByVal F As Single) As Single
            ' The test is strict, so a position exactly on VistaXMin or VistaXMax also moves; with
            ' a view of 0 to 100 and F = 0.25, both 100 and 150 become 25.
            If X > VistaXMin AndAlso X < VistaXMax Then Return X
            Return VistaXMin + F * (VistaXMax - VistaXMin)
        End Function
#End Region

#Region " Actualización "
        ''' <summary>
        ''' Entre BeginUpdate y EndUpdate los cambios no redibujan; quien llama luego hace Refresh.
        ''' </summary>
        Public Sub BeginUpdate()
            m_Update += 1
        End Sub

        Public Sub EndUpdate()
            ' The counter does not go below zero, and EndUpdate does not invalidate: the caller
            ' refreshes the control itself.
            If m_Update > 0 Then m_Update -= 1
        End Sub

        Protected Sub Redibujar()
            ' This is where every property change inside an update block is dropped instead of
            ' repainting.
            If m_Update = 0 Then Invalidate()
        End Sub
#End Region

#Region " Lo que cada diagrama define "
        ''' <summary>
        ''' The visible X range, which every pixel conversion, tick mark and series clipping is
        ''' measured against.
        ''' </summary>
        Protected MustOverride ReadOnly Property VistaXMin() As Single
        Protected MustOverride ReadOnly Property VistaXMax() As Single
        ''' <summary>Pixel vertical del valor V de Y, sobre RGrafico.</summary>
        Protected MustOverride Function YaPixel(ByVal V As Double) As Single
        Protected MustOverride Function MarcasY() As List(Of MarcaEje)
        Protected MustOverride Function LeyendaEjeX() As String
        Protected MustOverride Sub DibujarDatos(ByVal G As Graphics)
        Protected MustOverride Function GetTablas() As List(Of TablaRef)
        ''' <summary>Las marcas propias que se arrastran (Id desde MARCA_PROPIA); el selector lo agrega la base.</summary>
        Protected MustOverride Function GetMarcas() As List(Of Marca)
        Protected MustOverride Sub MoverMarca(ByVal Id As Integer, ByVal X As Single, ByVal Y As Single)

        ''' <summary>Unidades del texto del eje X por unidad de X (60 para CPM sobre Hz).</summary>
        Protected Overridable ReadOnly Property FactorX() As Double
            Get
                ' With a FactorX of 60, a view of 0 to 10 in X is labelled 0 to 600.
                Return 1
            End Get
        End Property

        Protected Overridable ReadOnly Property EjeSupVisible() As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overridable Sub DibujarEjeSup(ByVal G As Graphics)
        End Sub
#End Region

#Region " Coordenadas "
        Protected Function XaPixel(ByVal X As Double) As Single
            Dim A As Double = VistaXMax - VistaXMin
            ' An empty or reversed view maps everything to the left edge instead of dividing by
            ' zero or by a negative width.
            If A <= 0 Then Return RGrafico.Left
            ' With a view of 0 to 50, RGrafico.Left = 40 and Width = 500, X = 10 maps to 40 +
            ' 10·500/50 = 140.
            Return CSng(RGrafico.Left + (X - VistaXMin) * RGrafico.Width / A)
        End Function

        Protected Function PixelAX(ByVal P As Single) As Single
            ' This is the inverse of XaPixel; with the same numbers, pixel 140 gives back 10.
            ' Before the first layout the width is 0, which gives VistaXMin.
            If RGrafico.Width <= 0 Then Return VistaXMin
            Return CSng(VistaXMin + (P - RGrafico.Left) * (VistaXMax - VistaXMin) / RGrafico.Width)
        End Function

        ''' <summary>
        ''' Redondea hacia arriba a un valor legible: 1, 2, 2.5 o 5 por una potencia de diez.
        ''' </summary>
        Protected Shared Function Redondear(ByVal V As Double) As Double
            ' A zero, negative or non-finite input gives 0, which MarcasX treats as having no
            ' step, so no marks are made.
            If V <= 0 OrElse Double.IsNaN(V) OrElse Double.IsInfinity(V) Then Return 0
            ' P is the power of ten at or below V. For V = 3.7, P = 1 and the first K that fits is
            ' 5, giving 5; for V = 0.8, P = 0.1, no K fits, and the result is 10·P = 1.
            Dim P As Double = Math.Pow(10, Math.Floor(Math.Log10(V)))
            For Each K As Double In New Double() {1, 2, 2.5, 5}
                ' The tiny tolerance keeps a V that is exactly 2·P, but computed as slightly above
                ' it, from jumping to 2.5·P.
                If V <= K * P * 1.000001 Then Return K * P
            Next
            Return 10 * P
        End Function

        ''' <summary>
        ''' Marcas del eje X en los múltiplos de Paso, que van en unidades de texto (la marca del
        ''' valor V está en X = V / Factor); cada V se calcula como k·Paso, sin acumular.
        ''' </summary>
        Protected Function MarcasX(ByVal Paso As Double, ByVal Factor As Double, ByVal Sufijo As String) As List(Of MarcaEje)
            Dim L As New List(Of MarcaEje)
            ' Writing it as Not Paso > 0 also rejects a NaN step.
            If Not Paso > 0 OrElse VistaXMax < VistaXMin Then Return L
            ' With a view of 0.3 to 2.1, a Factor of 1 and a Paso of 0.5, k runs from ceil(0.6) =
            ' 1 to floor(4.2) = 4, giving marks at 0.5, 1, 1.5 and 2; the ±1e-6 keeps a mark that
            ' lies exactly on a view edge.
            For k As Long = CLng(Math.Ceiling(VistaXMin * Factor / Paso - 0.000001)) To CLng(Math.Floor(VistaXMax * Factor / Paso + 0.000001))
                ' The label uses k·Paso in text units, while the position divides by Factor: with
                ' a Factor of 60 and a Paso of 600, k = 2 is labelled "1200" and sits at X = 20.
                L.Add(New MarcaEje(k * Paso / Factor, NumEje(k * Paso, Paso) & Sufijo))
            Next
            Return L
        End Function

        ''' <summary>
        ''' Las marcas del eje X en un paso legible que deja a lo sumo DivisionesX divisiones.
        ''' </summary>
        Protected Function MarcasEjeX() As List(Of MarcaEje)
            ' A view of 0 to 37 with FactorX 1 gives 3.7 per division, rounded to 5, so the marks
            ' are 0, 5, … 35.
            Return MarcasX(Redondear((VistaXMax - VistaXMin) * FactorX / m_Grafico.DivisionesX), FactorX, "")
        End Function

        ''' <summary>
        ''' Número con cuatro cifras significativas, para las tablas.
        ''' </summary>
        Protected Shared Function Num(ByVal V As Double) As String
            If Double.IsNaN(V) OrElse Double.IsInfinity(V) Then Return "-"
            If V = 0 Then Return "0"
            ' D is the number of decimals that leaves four significant digits: 123.456 gives D = 1
            ' and "123.5", and 0.012345 gives D = 5 and "0.01235".
            Dim D As Integer = 3 - CInt(Math.Floor(Math.Log10(Math.Abs(V))))
            ' Large values keep no decimals, so 45678 gives D = −1 and prints as "45678". Tiny
            ' values are capped at six decimals.
            If D < 0 Then D = 0
            If D > 6 Then D = 6
            Return V.ToString("F" & D)
        End Function

        ''' <summary>
        ''' Número para una marca de eje, con los decimales que pide el paso entre marcas.
        ''' </summary>
        Protected Shared Function NumEje(ByVal V As Double, ByVal Paso As Double) As String
            Dim D As Integer = 0
            If Paso > 0 Then
                ' A Paso of 0.5 gives floor(−0.3) = −1 and so D = 2, and the "#" format trims that
                ' to labels such as "1.5"; a Paso of 10 gives D = 0.
                D = Math.Max(0, 1 - CInt(Math.Floor(Math.Log10(Paso))))
                ' Un paso como 0.625 lleva un decimal más, para que las marcas no se redondeen.
                If Math.Abs(Math.Round(Paso, D) - Paso) > Paso * 0.001 Then D += 1
            End If
            If D > 6 Then D = 6
            ' A value within a millionth of a step of zero is printed as "0".
            If Math.Abs(V) < Paso * 0.000001 Then V = 0
            If D = 0 Then Return V.ToString("0")
            ' The "#" digits drop trailing zeros, so with D = 2 the value 2 prints as "2", not
            ' "2.00".
            Return V.ToString("0." & New String("#"c, D))
        End Function

        Protected Shared Function ConUnidad(ByVal Valor As String, ByVal Unidad As String) As String
            ' A missing or empty unit leaves the value with no trailing space.
            If Unidad Is Nothing OrElse Unidad.Length = 0 Then Return Valor
            Return Valor & " " & Unidad
        End Function
#End Region

#Region " Disposición "
        ''' <summary>
        ''' Reparte R entre el eje Y, el gráfico, el eje X, el eje superior y las tablas.
        ''' </summary>
        Private Sub Disponer(ByVal G As Graphics, ByVal R As RectangleF, ByVal Tablas As List(Of TablaRef))
            Dim M As Single = m_Margen
            Dim H As Single = FuenteEje.GetHeight(G)

            ' Las tablas van una debajo de otra; la que no cabe empieza otra columna.
            Dim HT As Single = FuenteEje.GetHeight(G) + 2
            m_ColTablas = New List(Of List(Of TablaRef))
            m_AnchoCol = New List(Of Single)
            Dim Y As Single = 0
            For Each T As TablaRef In Tablas
                ' The extra row is the title row.
                Dim Alto As Single = HT * (T.Filas.Count + 1)
                ' A new column starts for the first table, or when a column that already holds a
                ' table has no room for this one. A table taller than the area on its own still
                ' goes in, and DibujarTablas clips it to RRef.
                If m_ColTablas.Count = 0 OrElse (Y > 0 AndAlso Y + Alto > R.Height - 2 * M) Then
                    m_ColTablas.Add(New List(Of TablaRef))
                    m_AnchoCol.Add(0)
                    Y = 0
                End If
                m_ColTablas(m_ColTablas.Count - 1).Add(T)
                m_AnchoCol(m_AnchoCol.Count - 1) = Math.Max(m_AnchoCol(m_AnchoCol.Count - 1), AnchoTabla(G, T))
                ' Tables in a column are half a row apart.
                Y += Alto + HT / 2
            Next
            Dim AnchoRef As Single = 0
            For Each A As Single In m_AnchoCol
                ' Columns are separated by one margin; the first column gets none.
                AnchoRef += A + If(AnchoRef > 0, M, 0)
            Next
            ' The tables take at most 45% of the width; any columns beyond that are clipped when
            ' they are drawn.
            AnchoRef = Math.Min(AnchoRef, R.Width * 0.45F)

            Dim AnchoY As Single = 0
            For Each ME1 As MarcaEje In MarcasY()
                AnchoY = Math.Max(AnchoY, G.MeasureString(ME1.Texto, FuenteEje).Width)
            Next
            ' Besides the widest Y label, the strip makes room for the rotated legend (one line,
            ' H) and 6 pixels for the tick and the gap.
            AnchoY += H + 6

            ' Below the chart there are two text lines, the tick labels and the legend from
            ' DibujarEjeX, plus 6 pixels for the ticks.
            Dim AltoX As Single = 2 * H + 6
            ' Without a top axis, half a line still stays free so that the top Y label is not cut
            ' off.
            Dim AltoSup As Single = H / 2
            If EjeSupVisible Then AltoSup = H + 6

            ' Entre el gráfico y las tablas queda lugar para el último texto del eje X.
            Dim Hueco As Single = If(AnchoRef > 0, M + H, 0)
            ' Math.Max(1, …) keeps the chart at least one pixel wide and tall, so XaPixel and
            ' PixelAX do not divide by zero on a tiny control.
            RGrafico = New RectangleF(R.X + M + AnchoY, R.Y + M + AltoSup, _
                                      Math.Max(1, R.Width - 2 * M - AnchoY - AnchoRef - Hueco), _
                                      Math.Max(1, R.Height - 2 * M - AltoSup - AltoX))
            REjeY = New RectangleF(R.X + M, RGrafico.Y, AnchoY, RGrafico.Height)
            REjeX = New RectangleF(RGrafico.X, RGrafico.Bottom, RGrafico.Width, AltoX)
            If EjeSupVisible Then
                REjeSup = New RectangleF(RGrafico.X, RGrafico.Y - AltoSup, RGrafico.Width, AltoSup)
            Else
                REjeSup = RectangleF.Empty
            End If
            ' The tables use the full height of R between the margins, not just the chart's
            ' height.
            RRef = New RectangleF(RGrafico.Right + Hueco, R.Y + M, AnchoRef, R.Height - 2 * M)
        End Sub

        ''' <summary>
        ''' Disposición de la pantalla, para saber dónde está el mouse.
        ''' </summary>
        Private Sub DisponerPantalla()
            ' The layout is built with the screen tables and the client size, so the rectangles
            ' match what OnPaint last drew.
            Disponer(s_Medida, New RectangleF(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), GetTablas())
        End Sub

        Private Function ZonaEn(ByVal X As Single, ByVal Y As Single) As Zona
            ' The chart is checked first, so a point on its edge counts as Grafico rather than as
            ' an axis.
            If RGrafico.Contains(X, Y) Then Return Zona.Grafico
            If REjeX.Contains(X, Y) Then Return Zona.EjeX
            If REjeY.Contains(X, Y) Then Return Zona.EjeY
            If REjeSup.Contains(X, Y) Then Return Zona.EjeSup
            If RRef.Contains(X, Y) Then Return Zona.Referencia
            Return Zona.Fuera
        End Function
#End Region

#Region " Dibujo "
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dibujar(e.Graphics, New RectangleF(0, 0, Me.ClientSize.Width, Me.ClientSize.Height))
        End Sub

        Private Sub Dibujar(ByVal G As Graphics, ByVal R As RectangleF)
            ' The saved state lets the clip used for the data be removed before the frame and the
            ' tables are drawn.
            Dim Estado As Drawing2D.GraphicsState = G.Save()
            Dim Tablas As List(Of TablaRef) = GetTablas()
            Disponer(G, R, Tablas)

            G.FillRectangle(Brushes.White, R)
            DibujarCuadricula(G)
            DibujarEjeX(G)
            DibujarEjeY(G)
            If EjeSupVisible Then DibujarEjeSup(G)

            ' Intersect keeps any clip already in place (the paint area, or the caller's print
            ' clip) and confines the data to the chart.
            G.SetClip(RGrafico, Drawing2D.CombineMode.Intersect)
            DibujarDatos(G)
            G.Restore(Estado)
            ' A new save after the restore lets DibujarTablas set its own clip, which the final
            ' restore undoes.
            Estado = G.Save()

            G.DrawRectangle(Pens.Black, RGrafico.X, RGrafico.Y, RGrafico.Width, RGrafico.Height)
            DibujarTablas(G)
            G.Restore(Estado)
        End Sub

        Private Sub DibujarCuadricula(ByVal G As Graphics)
            Using P As New Pen(Color.Gainsboro)
                P.DashStyle = Drawing2D.DashStyle.Dot
                For Each ME1 As MarcaEje In MarcasEjeX()
                    Dim X As Single = XaPixel(ME1.Valor)
                    ' Lines on the chart's edges are skipped because the frame drawn later covers
                    ' them.
                    If X > RGrafico.Left + 0.5 AndAlso X < RGrafico.Right - 0.5 Then G.DrawLine(P, X, RGrafico.Top, X, RGrafico.Bottom)
                Next
                For Each ME1 As MarcaEje In MarcasY()
                    Dim Y As Single = YaPixel(ME1.Valor)
                    If Y > RGrafico.Top + 0.5 AndAlso Y < RGrafico.Bottom - 0.5 Then
                        G.DrawLine(P, RGrafico.Left, Y, RGrafico.Right, Y)
                    End If
                Next
            End Using
        End Sub

        Private Sub DibujarEjeX(ByVal G As Graphics)
            Dim H As Single = FuenteEje.GetHeight(G)
            Dim Sf As New StringFormat With {.Alignment = StringAlignment.Center}
            DibujarMarcasX(G, MarcasEjeX(), True)
            ' The legend sits one text line below the tick labels, in the second line that
            ' Disponer reserved.
            G.DrawString(LeyendaEjeX(), FuenteEje, Brushes.Black, RGrafico.Left + RGrafico.Width / 2, RGrafico.Bottom + 3 + H, Sf)
        End Sub

        ''' <summary>
        ''' Marcas de un eje horizontal, bajo el gráfico o sobre él; el texto que pisaría al
        ''' anterior no se escribe.
        ''' </summary>
        Protected Sub DibujarMarcasX(ByVal G As Graphics, ByVal Marcas As List(Of MarcaEje), ByVal Abajo As Boolean)
            Dim Y As Single = If(Abajo, RGrafico.Bottom, RGrafico.Top)
            ' The ticks go 3 pixels down under the chart or 3 pixels up over it. The labels start
            ' at the tick's end and use LineAlignment so they sit below or above it.
            Dim D As Single = If(Abajo, 3, -3)
            Dim Sf As New StringFormat With {.Alignment = StringAlignment.Center, _
                                             .LineAlignment = If(Abajo, StringAlignment.Near, StringAlignment.Far)}
            Dim Ultimo As Single = Single.MinValue
            For Each ME1 As MarcaEje In Marcas
                Dim X As Single = XaPixel(ME1.Valor)
                G.DrawLine(Pens.Black, X, Y, X, Y + D)
                Dim W As Single = G.MeasureString(ME1.Texto, FuenteEje).Width + 4
                ' With ticks 10 pixels apart and labels 24 pixels wide, the label at 100 is drawn
                ' and sets Ultimo to 112; 110 and 120 are skipped, and 130 (left edge 118) is
                ' drawn.
                If X - W / 2 > Ultimo Then
                    G.DrawString(ME1.Texto, FuenteEje, Brushes.Black, X, Y + D, Sf)
                    Ultimo = X + W / 2
                End If
            Next
        End Sub

        Private Sub DibujarEjeY(ByVal G As Graphics)
            Dim H As Single = FuenteEje.GetHeight(G)
            Dim Sf As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
            Dim UltimoY As Single = Single.MaxValue
            For Each ME1 As MarcaEje In MarcasY()
                Dim Y As Single = YaPixel(ME1.Valor)
                G.DrawLine(Pens.Black, RGrafico.Left - 3, Y, RGrafico.Left, Y)
                ' Las marcas vienen de abajo hacia arriba; se salta el texto que pisaría al anterior.
                If UltimoY - Y >= H OrElse UltimoY = Single.MaxValue Then
                    G.DrawString(ME1.Texto, FuenteEje, Brushes.Black, RGrafico.Left - 3, Y, Sf)
                    UltimoY = Y
                End If
            Next
            ' A LeyendaY of "Amplitud" with a UnidadY of "mm/s" gives "Amplitud [mm/s]"; with no
            ' unit, only the legend is shown.
            Dim Leyenda As String = ConUnidad(If(m_LeyendaY, ""), If(m_UnidadY Is Nothing OrElse m_UnidadY.Length = 0, "", "[" & m_UnidadY & "]"))
            Dim Estado As Drawing2D.GraphicsState = G.Save()
            ' The origin moves to the left edge of the Y strip at the chart's vertical middle;
            ' rotating by −90° makes the text read from bottom to top, centred there.
            G.TranslateTransform(REjeY.Left, RGrafico.Top + RGrafico.Height / 2)
            G.RotateTransform(-90)
            G.DrawString(Leyenda, FuenteEje, Brushes.Black, 0, 0, New StringFormat With {.Alignment = StringAlignment.Center})
            G.Restore(Estado)
        End Sub

        ''' <summary>
        ''' Dibuja una serie equiespaciada (X0 + i·Dx) dentro de la vista. Si hay más puntos que
        ''' pixeles se dibuja, por columna de pixeles, la línea del mínimo al máximo.
        ''' </summary>
        Protected Sub DibujarSerie(ByVal G As Graphics, ByVal Datos As Single(), ByVal X0 As Double, ByVal Dx As Double, ByVal Color1 As Color)
            If Datos Is Nothing OrElse Datos.Length = 0 OrElse Dx <= 0 Then Return
            ' One extra point on each side lets the line reach the view edges; both indices are
            ' clamped to the array. With X0 = 0, Dx = 0.1 and a view of 1 to 2, i0 = 9 and i1 =
            ' 21.
            Dim i0 As Integer = CInt(Math.Max(0, Math.Floor((VistaXMin - X0) / Dx) - 1))
            Dim i1 As Integer = CInt(Math.Min(Datos.Length - 1, Math.Ceiling((VistaXMax - X0) / Dx) + 1))
            If i1 < i0 Then Return
            Using P As New Pen(Color1)
                ' With at most two points per pixel a polyline is drawn; it needs two points, so a
                ' single visible point draws nothing.
                If i1 - i0 <= 2 * RGrafico.Width Then
                    If i1 = i0 Then Return
                    Dim Pts(i1 - i0) As PointF
                    For i As Integer = i0 To i1
                        Pts(i - i0) = New PointF(XaPixel(X0 + i * Dx), YaPixel(Datos(i)))
                    Next
                    G.DrawLines(P, Pts)
                Else
                    Dim Col As Integer = Integer.MinValue
                    Dim YMin, YMax, YAnt As Single
                    For i As Integer = i0 To i1
                        Dim C As Integer = CInt(Math.Floor(XaPixel(X0 + i * Dx)))
                        Dim Y As Single = YaPixel(Datos(i))
                        ' On reaching a new pixel column, the previous column's min-to-max bar is
                        ' drawn and then joined from its last point to this point, so the trace
                        ' stays continuous.
                        If C <> Col Then
                            If Col <> Integer.MinValue Then G.DrawLine(P, Col, YMin, Col, YMax)
                            If Col <> Integer.MinValue Then G.DrawLine(P, Col, YAnt, C, Y)
                            Col = C : YMin = Y : YMax = Y
                        Else
                            YMin = Math.Min(YMin, Y) : YMax = Math.Max(YMax, Y)
                        End If
                        YAnt = Y
                    Next
                    ' The last column has no following point to close it. The half pixel gives it
                    ' a nonzero length even when its min equals its max.
                    G.DrawLine(P, Col, YMin, Col, YMax + 0.5F)
                End If
            End Using
        End Sub

        Protected Sub LineaVertical(ByVal G As Graphics, ByVal P As Pen, ByVal X As Double)
            ' The view edges are included, so a cursor exactly on VistaXMax is still drawn.
            If X < VistaXMin OrElse X > VistaXMax Then Return
            Dim Px As Single = XaPixel(X)
            G.DrawLine(P, Px, RGrafico.Top, Px, RGrafico.Bottom)
        End Sub

        ''' <summary>
        ''' Líneas de trazos en Origen + k·Paso, para k de k0 a k1, hasta el final de la vista.
        ''' </summary>
        Protected Sub Peine(ByVal G As Graphics, ByVal C As Color, ByVal Origen As Double, ByVal Paso As Double, ByVal k0 As Integer, ByVal k1 As Integer)
            If Not Paso > 0 Then Return
            Using P As New Pen(C)
                P.DashStyle = Drawing2D.DashStyle.Dash
                For k As Integer = k0 To k1
                    ' As Paso > 0, positions grow with k, so the loop stops at the first line past
                    ' the view; lines before the view are left to LineaVertical, which skips them.
                    If Origen + k * Paso > VistaXMax Then Exit For
                    LineaVertical(G, P, Origen + k * Paso)
                Next
            End Using
        End Sub

        Protected Sub LineaCursor(ByVal G As Graphics, ByVal Visible As Boolean, ByVal C As Color, ByVal X As Double)
            If Not Visible Then Return
            Using P As New Pen(C)
                LineaVertical(G, P, X)
            End Using
        End Sub

        Protected Sub DibujarSelector(ByVal G As Graphics)
            If Not m_SelVisible Then Return
            ' Because Sel1 ≤ Sel2, X1 ≤ X2, so the fill width is not negative.
            Dim X1 As Single = XaPixel(m_Sel1), X2 As Single = XaPixel(m_Sel2)
            ' An alpha of 50 makes the band translucent, so the data under it stays visible.
            Using B As New SolidBrush(Color.FromArgb(50, Color.SteelBlue))
                G.FillRectangle(B, X1, RGrafico.Top, X2 - X1, RGrafico.Height)
            End Using
            Using P As New Pen(Color.SteelBlue)
                LineaVertical(G, P, m_Sel1)
                LineaVertical(G, P, m_Sel2)
            End Using
        End Sub

        Private Function AnchoTabla(ByVal G As Graphics, ByVal T As TablaRef) As Single
            Dim Total As Single = 0
            For Each A As Single In AnchosColumnas(G, T)
                Total += A
            Next
            ' A table is at least as wide as its bold title plus 6 pixels of padding.
            Return Math.Max(Total, G.MeasureString(T.Titulo, FuenteTitulo).Width + 6)
        End Function

        Private Function AnchosColumnas(ByVal G As Graphics, ByVal T As TablaRef) As List(Of Single)
            Dim Anchos As New List(Of Single)
            For Each F As String() In T.Filas
                For c As Integer = 0 To F.Length - 1
                    ' Each cell gets 6 pixels of padding; a column is as wide as its widest cell
                    ' in any row.
                    Dim A As Single = G.MeasureString(F(c), FuenteEje).Width + 6
                    If c >= Anchos.Count Then Anchos.Add(A) Else Anchos(c) = Math.Max(Anchos(c), A)
                Next
            Next
            Return Anchos
        End Function

        Private Sub DibujarTablas(ByVal G As Graphics)
            ' No tables means RRef has zero width, and nothing is drawn.
            If RRef.Width <= 0 Then Return
            G.SetClip(RRef, Drawing2D.CombineMode.Intersect)
            Dim H As Single = FuenteEje.GetHeight(G) + 2
            Dim X0 As Single = RRef.Left
            For k As Integer = 0 To m_ColTablas.Count - 1
                Dim W As Single = m_AnchoCol(k)
                Dim Y As Single = RRef.Top
                For Each T As TablaRef In m_ColTablas(k)
                    Dim Alto As Single = H * (T.Filas.Count + 1)
                    ' The title row has a grey band as wide as the whole column, not just this
                    ' table.
                    G.FillRectangle(Brushes.Gainsboro, X0, Y, W, H)
                    G.DrawString(T.Titulo, FuenteTitulo, Brushes.Black, X0 + 2, Y + 1)
                    Dim Anchos As List(Of Single) = AnchosColumnas(G, T)
                    Dim Yf As Single = Y + H
                    For Each F As String() In T.Filas
                        Dim X As Single = X0
                        For c As Integer = 0 To F.Length - 1
                            G.DrawString(F(c), FuenteEje, Brushes.Black, X + 2, Yf + 1)
                            X += Anchos(c)
                        Next
                        Yf += H
                    Next
                    ' W − 1 keeps the right border inside the column's width, so it is not lost to
                    ' the clip at the edge of RRef.
                    G.DrawRectangle(Pens.Gray, X0, Y, W - 1, Alto)
                    Y += Alto + H / 2
                Next
                ' The next column starts one margin to the right, matching the widths added up in
                ' Disponer.
                X0 += W + m_Margen
            Next
        End Sub
#End Region

#Region " Mouse "
        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            ' The layout is rebuilt on every move, because printing or copying may have left the
            ' rectangles laid out for another area.
            DisponerPantalla()
            If m_Arrastre >= 0 Then
                ' While dragging, the point is clamped to the chart, so a mark cannot be pulled
                ' outside the plotted area.
                Mover(Math.Max(RGrafico.Left, Math.Min(RGrafico.Right, e.X)), _
                      Math.Max(RGrafico.Top, Math.Min(RGrafico.Bottom, e.Y)))
            Else
                ' The zone is updated only when no drag is in progress, so ZonaMouse stays Grafico
                ' for the whole drag.
                m_Zona = ZonaEn(e.X, e.Y)
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            DisponerPantalla()
            m_Zona = ZonaEn(e.X, e.Y)
            If e.Button = MouseButtons.Left AndAlso m_Zona = Zona.Grafico Then
                ' Se arrastra el cursor o borde de selector visible más cercano al mouse.
                Dim Dist As Single = Single.MaxValue
                ' Whichever mark is nearest along its own axis is picked, however far away it is;
                ' on a tie the earlier mark in the list wins, so the diagram's own marks come
                ' before the selector edges.
                Dim Marcas As List(Of Marca) = GetMarcas()
                If m_SelVisible Then
                    Marcas.Add(New Marca(MARCA_SEL1, False, XaPixel(m_Sel1)))
                    Marcas.Add(New Marca(MARCA_SEL2, False, XaPixel(m_Sel2)))
                End If
                For Each M As Marca In Marcas
                    Dim D As Single = Math.Abs(If(M.Horizontal, e.Y, e.X) - M.Pixel)
                    If D < Dist Then
                        Dist = D
                        m_Arrastre = M.Id
                    End If
                Next
                ' The chosen mark jumps to the mouse right away, without waiting for a move.
                If m_Arrastre >= 0 Then Mover(e.X, e.Y)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            ' Releasing any button ends the drag.
            m_Arrastre = -1
            MyBase.OnMouseUp(e)
        End Sub

        ''' <summary>
        ''' Lleva al pixel (X, Y) la marca que se arrastra. Un borde del selector que cruza al otro
        ''' se intercambia con él; el selector avisa con OnSelectorMoved.
        ''' </summary>
        Private Sub Mover(ByVal X As Single, ByVal Y As Single)
            If m_Arrastre > MARCA_SEL2 Then
                MoverMarca(m_Arrastre, X, Y)
            Else
                ' The edge under the mouse is set from the clamped pixel, converted back to X
                ' units.
                If m_Arrastre = MARCA_SEL1 Then m_Sel1 = PixelAX(X) Else m_Sel2 = PixelAX(X)
                If m_Sel1 > m_Sel2 Then
                    Dim T As Single = m_Sel1 : m_Sel1 = m_Sel2 : m_Sel2 = T
                    ' When the edges cross, the Id flips (0 + 1 − 0 = 1, 0 + 1 − 1 = 0), so the
                    ' drag carries on with the edge that is now under the mouse.
                    m_Arrastre = MARCA_SEL1 + MARCA_SEL2 - m_Arrastre
                End If
                RaiseEvent OnSelectorMoved(m_Sel1, m_Sel2)
            End If
            ' This repaints directly, without going through Redibujar, so a drag still shows while
            ' an update is in progress.
            Invalidate()
        End Sub
#End Region

#Region " Copia e impresión "
        ''' <summary>
        ''' Pone las tablas de referencia en el portapapeles como texto: el título y cada fila con sus
        ''' celdas separadas por tabulador, y una línea en blanco entre tablas.
        ''' </summary>
        Public Sub CopiarTablas()
            Dim SB As New System.Text.StringBuilder
            For Each T As TablaRef In GetTablas()
                SB.AppendLine(T.Titulo)
                For Each F As String() In T.Filas
                    ' Cells are tab-separated, one row per line, so the text pastes into a
                    ' spreadsheet as a grid.
                    SB.AppendLine(String.Join(ControlChars.Tab, F))
                Next
                SB.AppendLine()
            Next
            ' The True argument asks the clipboard to keep the data after the application exits.
            Clipboard.SetDataObject(SB.ToString, True)
        End Sub

        Public Sub CopiarImagen()
            ' The bitmap needs a positive size, so a control with no client area still produces a
            ' 1×1 image.
            Dim W As Integer = Math.Max(1, Me.ClientSize.Width), H As Integer = Math.Max(1, Me.ClientSize.Height)
            Dim Bmp As New Bitmap(W, H)
            Using G As Graphics = Graphics.FromImage(Bmp)
                Dibujar(G, New RectangleF(0, 0, W, H))
            End Using
            Clipboard.SetDataObject(Bmp, True)
        End Sub

        ''' <summary>
        ''' Dibuja el diagrama con sus tablas dentro de R (para el informe impreso).
        ''' </summary>
        Public Sub Imprimir(ByVal G As Graphics, ByVal R As RectangleF)
            ' This reuses the screen drawing path with another rectangle, which overwrites the
            ' layout rectangles until the next mouse event rebuilds them.
            Dibujar(G, R)
        End Sub
#End Region

    End Class

End Namespace
