Imports System.Reflection
Imports System.Threading
Imports Controles.Espectro.Espectro

Namespace Dalnolix.SelviLor.Test.Tests

    ''' <summary>
    ''' Los diagramas de forma de onda y de espectro, leídos por sus tablas de
    ''' referencia como las copia CopiarTablas.
    ''' </summary>
    Public Class DiagramasTests

        Private Class FdoPrueba
            Inherits DiagramaDeFdo
            Public Sub Mouse(ByVal X As Integer, ByVal Y As Integer, Optional ByVal Boton As MouseButtons = MouseButtons.None)
                If Boton = MouseButtons.None Then
                    OnMouseMove(New MouseEventArgs(Boton, 0, X, Y, 0))
                Else
                    OnMouseDown(New MouseEventArgs(Boton, 1, X, Y, 0))
                    OnMouseUp(New MouseEventArgs(Boton, 1, X, Y, 0))
                End If
            End Sub
        End Class

        Private Class EspPrueba
            Inherits DiagramaDeEsp
            Public Sub Mouse(ByVal X As Integer, ByVal Y As Integer)
                OnMouseMove(New MouseEventArgs(MouseButtons.None, 0, X, Y, 0))
            End Sub
            ''' <summary>Los textos del eje de frecuencia, o del de órdenes.</summary>
            Public Function Textos(ByVal Ordenes As Boolean) As String
                Return String.Join(" ", (If(Ordenes, MarcasOrden(), MarcasEjeX())).ConvertAll(Function(M) M.Texto).ToArray())
            End Function
        End Class

        ''' <summary>
        ''' Las tablas de referencia como las deja CopiarTablas en el portapapeles.
        ''' </summary>
        Private Shared Function Tablas(ByVal D As Diagrama) As String
            D.CopiarTablas()
            Return Clipboard.GetText()
        End Function

        ''' <summary>
        ''' El número de la celda Col de la fila Fila en la tabla Titulo, o NaN si la fila no está.
        ''' </summary>
        Private Shared Function Celda(ByVal Texto As String, ByVal Titulo As String, ByVal Fila As String, Optional ByVal Col As Integer = 1) As Double
            Dim EnTabla As Boolean = False
            For Each L As String In Texto.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
                If L.Length = 0 Then
                    EnTabla = False
                ElseIf L = Titulo Then
                    EnTabla = True
                ElseIf EnTabla Then
                    Dim C As String() = L.Split(ControlChars.Tab)
                    If C(0) = Fila Then Return Double.Parse(C(Col).Split(" "c)(0))
                End If
            Next
            Return Double.NaN
        End Function

        ''' <summary>
        ''' 1 s a 1000 Hz de un seno de 10 Hz: amplitud 2 el primer medio segundo y 1 el segundo.
        ''' </summary>
        Private Shared Function Fdo() As FdoPrueba
            Dim X(999) As Single
            For i As Integer = 0 To 999
                X(i) = CSng(If(i < 500, 2, 1) * Math.Sin(2 * Math.PI * 10 * i / 1000))
            Next
            Dim D As New FdoPrueba With {.Size = New Size(600, 300), .UnidadX = "seg"}
            D.BeginUpdate()
            D.Muestras = X
            D.Fs = 1000
            D.Intervalo = 1
            D.Xmin = 0
            D.Xmax = 1
            D.AjustarEjeX()
            D.AjustarEjeY()
            D.EndUpdate()
            Return D
        End Function

        ''' <summary>
        ''' 801 líneas hasta 1000 Hz (1.25 Hz por línea), con Fw 1: picos en 100 Hz (1), 200 Hz (0.5)
        ''' y 500 Hz (2), cada uno con dos líneas vecinas a la mitad.
        ''' </summary>
        Private Shared Function Esp() As EspPrueba
            Dim L(800) As Single
            For Each P As Single() In New Single()() {New Single() {80, 1}, New Single() {160, 0.5}, New Single() {400, 2}}
                L(CInt(P(0))) = P(1)
                L(CInt(P(0)) - 1) = P(1) / 2
                L(CInt(P(0)) + 1) = P(1) / 2
            Next
            Dim D As New EspPrueba With {.Size = New Size(600, 300), .Lineas = L, .Fmax = 1000, .Fw = 1}
            D.AjustarEjeF()
            D.AjustarEjeY()
            Return D
        End Function

        <Fact>
        Public Sub Fdo_ValorCaracteristico_TodoYSelector()
            Dim D As FdoPrueba = Fdo()
            D.SelectorVisible = True
            D.SetSelector(0.5, 0.9)
            ' Todo el registro: sqrt((2²/2 + 1²/2)/2); dentro del selector sólo la parte de amplitud 1.
            Assert.Equal(Math.Sqrt(1.25), Celda(Tablas(D), "General", "RMS"), 2)
            Assert.Equal(Math.Sqrt(0.5), Celda(Tablas(D), "Selector", "RMS"), 2)
            D.ValorCaracteristico = DiagramaDeFdo.EValorCart.Pap
            Assert.Equal(4, Celda(Tablas(D), "General", "Pico a pico"), 2)
            Assert.Equal(2, Celda(Tablas(D), "Selector", "Pico a pico"), 2)
            ' La tabla general da el valor del tramo que se ve.
            D.EjeXMin = 0.5
            Assert.Equal(2, Celda(Tablas(D), "General", "Pico a pico"), 2)
        End Sub

        <Fact>
        Public Sub Fdo_AjustesYZoom()
            Dim D As FdoPrueba = Fdo()
            Assert.Equal(0!, D.EjeXMin)
            Assert.Equal(1.0!, D.EjeXMax)
            Assert.Equal(2.0!, D.EjeYMax)
            D.ZoomMas()
            Assert.Equal(1.0!, D.EjeYMax)
            D.ZoomMenos()
            D.ZoomMenos()
            Assert.Equal(4.0!, D.EjeYMax)
            ' El ajuste mira sólo las muestras de la vista, y redondea hacia arriba a un valor legible.
            D.EjeXMin = 0.5
            D.AjustarEjeY()
            Assert.Equal(1.0!, D.EjeYMax)
            D.Muestras = New Single() {0.3!, -3.3!}
            D.AjustarEjeX()
            D.AjustarEjeY()
            Assert.Equal(5.0!, D.EjeYMax)
            D.Muestras = Nothing
            Assert.False(D.AjustarEjeYEnable())
        End Sub

        <Fact>
        Public Sub Fdo_CursoresEnLasTablas()
            Dim D As FdoPrueba = Fdo()
            D.CursorPpalVisible = True
            D.CursorPpalX = 0.025
            D.CursorSecdVisible = True
            D.CursorSecdX = 0.075
            D.CursorPerdVisible = True
            D.CursorPerdDelta = 0.1
            Dim T As String = Tablas(D)
            Assert.Equal(2, Celda(T, "Cursores", "Cursor 1", 2), 3)
            Assert.Equal(-2, Celda(T, "Cursores", "Cursor 2", 2), 3)
            Assert.Equal(0.05, Celda(T, "Cursores", "Δt"), 4)
            Assert.Equal(20, Celda(T, "Cursores", "1/Δt"), 3)
            Assert.Equal(10, Celda(T, "Cursor periódico", "Frecuencia"), 3)
            Assert.Equal(600, Celda(T, "Cursor periódico", "Cpm"), 3)
        End Sub

        ''' <summary>
        ''' Escuchar: un registro en silencio suena (sin volumen que ajustar), y escuchar de nuevo tras
        ''' detener sigue sonando.
        ''' </summary>
        <Fact>
        Public Sub Fdo_Escuchar()
            Dim D As FdoPrueba = Fdo()
            Dim Handle As IntPtr = D.Handle
            D.Muestras = New Single(999) {}
            D.PlaySonido()
            Assert.True(D.GenerandoSonido)
            D.StopSonido()
            Assert.False(D.GenerandoSonido)
            D.PlaySonido()
            Assert.False(SpinWait.SpinUntil(Function()
                                                Application.DoEvents()
                                                Return Not D.GenerandoSonido
                                            End Function, 500))
            D.StopSonido()
        End Sub

        <Fact>
        Public Sub Mouse_ZonasYArrastre()
            Dim D As FdoPrueba = Fdo()
            D.Mouse(300, 150)
            Assert.Equal(DiagramaDeFdo.EMousePlace.Grafico, D.MousePosicion)
            D.Mouse(8, 150)
            Assert.Equal(DiagramaDeFdo.EMousePlace.EjeY, D.MousePosicion)
            D.Mouse(200, 290)
            Assert.Equal(DiagramaDeFdo.EMousePlace.EjeX, D.MousePosicion)
            D.Mouse(590, 20)
            Assert.Equal(DiagramaDeFdo.EMousePlace.Referencia, D.MousePosicion)

            ' Con el botón izquierdo se lleva al mouse el cursor o borde de selector más cercano.
            D.CursorPpalVisible = True
            D.CursorPpalX = 0.1
            D.SelectorVisible = True
            D.SetSelector(0.4, 0.6)
            Dim Movido As Single = -1
            AddHandler D.OnSelectorMoved, Sub(Desde As Single, Hasta As Single) Movido = Hasta
            D.Mouse(300, 150, MouseButtons.Left)
            Assert.Equal(0.1!, D.CursorPpalX)
            Assert.Equal(0.4!, D.SelectorX1)
            Assert.NotEqual(0.6!, D.SelectorX2)
            Assert.Equal(D.SelectorX2, Movido)
            D.Mouse(50, 150, MouseButtons.Left)
            Assert.True(D.CursorPpalX < 0.1!)
            Assert.Equal(0.4!, D.SelectorX1)

            Dim E As EspPrueba = Esp()
            E.Mouse(300, 8)
            Assert.NotEqual(DiagramaDeEsp.EMousePlace.EjeOrden, E.MousePosicion)
            E.Rpm = 1800
            E.OrdenVisible = True
            E.Mouse(300, 8)
            Assert.Equal(DiagramaDeEsp.EMousePlace.EjeOrden, E.MousePosicion)
            E.Mouse(200, 290)
            Assert.Equal(DiagramaDeEsp.EMousePlace.EjeFrec, E.MousePosicion)
        End Sub

        <Fact>
        Public Sub Esp_RmsGlobalYDeBanda()
            Dim E As EspPrueba = Esp()
            ' sqrt(Σ línea²)/Fw: los tres picos con sus vecinas.
            Dim Total As Double = Math.Sqrt(1.5 * (1 + 0.25 + 4))
            E.Fw = 2
            Assert.Equal(Total / 2, Celda(Tablas(E), "General", "RMS global"), 3)
            E.SelectorVisible = True
            E.SetSelector(450, 550)
            Assert.Equal(Math.Sqrt(1.5 * 4) / 2, Celda(Tablas(E), "Selector", "RMS banda"), 3)
        End Sub

        <Fact>
        Public Sub Esp_CursoresArmonicasBandasYPicos()
            Dim E As EspPrueba = Esp()
            Assert.False(E.AjustarCursorEnable)
            Dim Avisos As Integer = 0
            AddHandler E.AjustarCursorEnableChanged, Sub() Avisos += 1
            E.CursorVisible = True
            Assert.True(E.AjustarCursorEnable)
            Assert.Equal(1, Avisos)
            ' Va al pico cercano (100 Hz), aunque el de 500 Hz sea mayor; un máximo pequeño (el ruido
            ' en 120 Hz) no lo detiene.
            E.Lineas(96) = 0.01
            E.CursorFrec = 125
            E.AjustarCursor()
            Assert.Equal(100.0!, E.CursorFrec)

            E.CursorArmVisible = True
            E.CursorArmFrec = 100
            Dim T As String = Tablas(E)
            Assert.Equal(200, Celda(T, "Armónicas", "2X"), 3)
            Assert.Equal(0.5, Celda(T, "Armónicas", "2X", 2), 3)
            Assert.Equal(2, Celda(T, "Armónicas", "5X", 2), 3)

            E.CursorBandasVisible = True
            E.CursorBandasFrec = 300
            E.CursorBandasDelta = 100
            T = Tablas(E)
            Assert.Equal(200, Celda(T, "Bandas laterales", "-1"), 3)
            Assert.Equal(500, Celda(T, "Bandas laterales", "+2"), 3)
            Assert.Equal(2, Celda(T, "Bandas laterales", "+2", 2), 3)

            ' Picos por encima de 0.6, de mayor a menor; el de 200 Hz (0.5) queda fuera.
            E.CursorPicosVisible = True
            E.CursorPicosNivel = 0.6
            T = Tablas(E)
            Assert.Equal(500, Celda(T, "Picos", "1"), 3)
            Assert.Equal(100, Celda(T, "Picos", "2"), 3)
            Assert.True(Double.IsNaN(Celda(T, "Picos", "3")))
        End Sub

        ''' <summary>
        ''' CPM y órdenes en las tablas; las marcas de los ejes en valores legibles, no en décimos
        ''' de la vista (0 a 9999 Hz daba 5999, 6999...).
        ''' </summary>
        <Fact>
        Public Sub Esp_CpmOrdenYMarcas()
            Dim E As EspPrueba = Esp()
            E.FrecSup = 9999
            Assert.Equal("0 1000 2000 3000 4000 5000 6000 7000 8000 9000", E.Textos(False))
            E.AjustarEjeF()
            E.CursorVisible = True
            E.CursorFrec = 25
            E.Rpm = 1500
            E.UnidadF = DiagramaDeEsp.UndFrec.Cpm
            Assert.Equal("CPM", E.GetUnidadFrec())
            Dim T As String = Tablas(E)
            Assert.Equal(1500, Celda(T, "Cursor", "Frecuencia"), 3)
            Assert.Equal(1, Celda(T, "Cursor", "Orden"), 3)
            Assert.Equal(60000, Celda(T, "General", "Fmax"), 3)
            Assert.Equal("0 10000 20000 30000 40000 50000 60000", E.Textos(False))
            ' 0 a 40 órdenes: de 5 en 5.
            Assert.Equal("0X 5X 10X 15X 20X 25X 30X 35X 40X", E.Textos(True))
            ' Las frecuencias se guardan en Hz.
            Assert.Equal(25.0!, E.CursorFrec)
        End Sub

        ''' <summary>
        ''' Una etiqueta como la arma FormMain (EtiquetaItem), en órdenes: se ubica con Rpm y sin
        ''' Rpm no.
        ''' </summary>
        <Fact>
        Public Sub Esp_EtiquetaEnOrdenes()
            Dim Et As New Entitys.Etiqueta With {.Nombre = "2X", .Frecuencia = 2, .Unidad = Entitys.Enums.EFrecCtUnidad.X}
            Dim Tipo As Type = GetType(FormMain).GetNestedType("EtiquetaItem", BindingFlags.NonPublic)
            Dim Item As DiagramaDeEsp.Etiqueta = CType(Activator.CreateInstance(Tipo, New Object() {Et}), DiagramaDeEsp.Etiqueta)

            Dim E As EspPrueba = Esp()
            Dim Habilitada As Boolean = False
            AddHandler E.OnEtiquetasEnableChanged, Sub() Habilitada = E.EtiquetasEnable
            E.Etiquetas.Add(Item)
            Assert.True(Habilitada)
            E.EtiquetasVisibles = True
            Assert.True(Double.IsNaN(Celda(Tablas(E), "Etiquetas", "2X")))
            ' 2 órdenes a 3000 rpm son 100 Hz, donde el pico vale 1.
            E.Rpm = 3000
            Assert.Equal(100, Celda(Tablas(E), "Etiquetas", "2X"), 3)
            Assert.Equal(1.0!, Item.Valor)
            E.Etiquetas.Clear()
            Assert.False(Habilitada)
        End Sub

        ''' <summary>
        ''' La regla de FormMain para habilitar el zoom al selector: al menos una muestra (o línea)
        ''' por división.
        ''' </summary>
        <Fact>
        Public Sub FormMain_ZoomAlSelector()
            Dim F As New FormMain(New String() {})
            Dim Campo As Func(Of String, Object) = Function(N) GetType(FormMain).GetProperty(N, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F, Nothing)
            Dim Regla As Func(Of String, Single, Single, Boolean) = _
                Function(N, A, B) CBool(GetType(FormMain).GetMethod(N, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, New Object() {A, B}))

            Dim DFdo As DiagramaDeFdo = CType(Campo("DFdo"), DiagramaDeFdo)
            Assert.False(Regla("GetFdoZoomEnable", 0, 0.5))
            DFdo.Muestras = New Single(999) {}
            DFdo.Fs = 1000
            DFdo.Intervalo = 1
            Assert.False(Regla("GetFdoZoomEnable", 0.1, 0.105))
            Assert.True(Regla("GetFdoZoomEnable", 0.1, 0.111))
            Assert.False(Regla("GetFdoZoomEnable", 0.5, 1.5))

            Dim DEsp As DiagramaDeEsp = CType(Campo("DEsp"), DiagramaDeEsp)
            DEsp.Lineas = New Single(800) {}
            DEsp.Fmax = 1000
            Assert.False(Regla("GetEspZoomEnable", 100, 110))
            Assert.True(Regla("GetEspZoomEnable", 100, 113))
            F.Dispose()
        End Sub

    End Class

End Namespace
