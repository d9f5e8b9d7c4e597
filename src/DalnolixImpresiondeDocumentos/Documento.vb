''' <summary>
''' A document printed page by page from a PrintDocument's PrintPage: the Encabezado on top of
''' every page, the Pie at the bottom of every page, and the Regiones down the page between them
''' in the order they were added.
''' </summary>
Public Class Documento

    Private m_Encabezado As I_Region
    Private m_Regiones As New List(Of I_Region)
    Private m_SeparacionEntreRegiones As Integer
    Private m_Pie As New PieDePagina
    ''' <summary>
    ''' Last page printed (0 before the first call) and the number of pages laid out.
    ''' </summary>
    Private m_Pagina As Integer
    Private m_Paginas As Integer

    Public Property Encabezado() As I_Region
        Get
            Return m_Encabezado
        End Get
        Set(ByVal Value As I_Region)
            m_Encabezado = Value
        End Set
    End Property

    Public ReadOnly Property Regiones() As List(Of I_Region)
        Get
            Return m_Regiones
        End Get
    End Property

    Public Property SeparacionEntreRegiones() As Integer
        Get
            Return m_SeparacionEntreRegiones
        End Get
        Set(ByVal Value As Integer)
            m_SeparacionEntreRegiones = Value
        End Set
    End Property

    Public ReadOnly Property Pie() As PieDePagina
        Get
            Return m_Pie
        End Get
    End Property

    ''' <summary>
    ''' Prints the next page into Bounds and returns True while pages remain. The first call lays
    ''' the whole document out; after the last page the document starts again from page 1.
    ''' </summary>
    Public Function ImprimirProximaPagina(ByVal G As Graphics, ByVal Bounds As Rectangle) As Boolean
        If Type.GetType("Mono.Runtime") Is Nothing Then Return ImprimirPagina(G, Bounds)

        ' Under Mono (libgdiplus) text on a printer page ignores the page unit and comes out 100/72
        ' too far from the corner and too big, while lines do not. There the page is drawn on a
        ' bitmap of 1/100 inch pixels, where text and lines agree, and the bitmap is printed.
        Dim B As New Bitmap(Bounds.Right + 2, Bounds.Bottom + 2)
        B.SetResolution(100, 100)
        Using GB As Graphics = Graphics.FromImage(B)
            GB.Clear(Color.White)
            ImprimirProximaPagina = ImprimirPagina(GB, Bounds)
        End Using
        G.DrawImage(B, New Rectangle(0, 0, B.Width, B.Height))
        B.Dispose()
    End Function

    Private Function ImprimirPagina(ByVal G As Graphics, ByVal Bounds As Rectangle) As Boolean
        If m_Pagina = 0 Then m_Paginas = Distribuir(G, Bounds)
        m_Pagina += 1

        If m_Encabezado IsNot Nothing Then
            m_Encabezado.Pagina = m_Pagina
            ImprimirRegion(G, m_Encabezado)
        End If
        For Each R As I_Region In m_Regiones
            ImprimirRegion(G, R)
        Next
        m_Pie.Imprimir(G, Bounds)

        If m_Pagina < m_Paginas Then Return True
        m_Pagina = 0
        Return False
    End Function

    ''' <summary>
    ''' Regions set their own clip and transform; they are undone before the next one prints.
    ''' </summary>
    Private Sub ImprimirRegion(ByVal G As Graphics, ByVal R As I_Region)
        Dim Estado As Drawing2D.GraphicsState = G.Save()
        R.Imprimir(G, m_Pagina)
        G.Restore(Estado)
    End Sub

    ''' <summary>
    ''' Sets each region's Pagina and RegionDeImpresion and returns the number of pages. The body of
    ''' a page lies between the header and the footer, each kept SeparacionEntreRegiones apart from
    ''' it. A region with DejarEspacio False is joined to the next one: no separation between them,
    ''' and they move to the next page together when they don't fit in what is left of the page.
    ''' A region (or joined group) that doesn't fit goes to the next page; one that doesn't fit even
    ''' on an empty page is printed at its top and cut by the page.
    ''' </summary>
    Private Function Distribuir(ByVal G As Graphics, ByVal Bounds As Rectangle) As Integer
        Dim Cuerpo As Rectangle = Bounds
        If m_Encabezado IsNot Nothing Then
            Dim S As Size = m_Encabezado.GetSize(Bounds.Size, G)
            m_Encabezado.RegionDeImpresion = New RectangleF(Bounds.X, Bounds.Y, S.Width, S.Height)
            Cuerpo.Y += S.Height + m_SeparacionEntreRegiones
            Cuerpo.Height -= S.Height + m_SeparacionEntreRegiones
        End If
        Cuerpo.Height -= m_Pie.Alto(G) + m_SeparacionEntreRegiones

        Dim N As Integer = m_Regiones.Count
        Dim Tam(N - 1) As Size
        For i As Integer = 0 To N - 1
            Tam(i) = m_Regiones(i).GetSize(Cuerpo.Size, G)
        Next

        Dim Pagina As Integer = 1
        Dim Y As Integer = Cuerpo.Top
        Dim Primera As Integer = 0
        While Primera < N
            Dim Ultima As Integer = Primera
            Dim Alto As Integer = Tam(Primera).Height
            While Ultima < N - 1 AndAlso Not m_Regiones(Ultima).DejarEspacio
                Ultima += 1
                Alto += Tam(Ultima).Height
            End While
            If Y + Alto > Cuerpo.Bottom AndAlso Y > Cuerpo.Top Then
                Pagina += 1
                Y = Cuerpo.Top
            End If
            For i As Integer = Primera To Ultima
                ' A joined group taller than a page is split between its regions.
                If Y + Tam(i).Height > Cuerpo.Bottom AndAlso Y > Cuerpo.Top Then
                    Pagina += 1
                    Y = Cuerpo.Top
                End If
                m_Regiones(i).Pagina = Pagina
                ' A region narrower than the body is centred across it.
                m_Regiones(i).RegionDeImpresion = New RectangleF(Cuerpo.X + (Cuerpo.Width - Tam(i).Width) \ 2, Y, Tam(i).Width, Tam(i).Height)
                Y += Tam(i).Height
                If m_Regiones(i).DejarEspacio Then Y += m_SeparacionEntreRegiones
            Next
            Primera = Ultima + 1
        End While
        Return Pagina
    End Function

    ''' <summary>
    ''' The footer of every page: a thin rule along the bottom of the printable area with
    ''' TextoIzquierdo at the left and TextoCentrado in the middle below it.
    ''' </summary>
    Public Class PieDePagina
        Private m_TextoIzquierdo As String
        Private m_TextoCentrado As String
        Private m_Fuente As New Font("Arial", 8)

        Public Property TextoIzquierdo() As String
            Get
                Return m_TextoIzquierdo
            End Get
            Set(ByVal Value As String)
                m_TextoIzquierdo = Value
            End Set
        End Property

        Public Property TextoCentrado() As String
            Get
                Return m_TextoCentrado
            End Get
            Set(ByVal Value As String)
                m_TextoCentrado = Value
            End Set
        End Property

        Friend Function Alto(ByVal G As Graphics) As Integer
            Return CInt(Math.Ceiling(m_Fuente.GetHeight(G))) + 2
        End Function

        Friend Sub Imprimir(ByVal G As Graphics, ByVal Bounds As Rectangle)
            Dim R As New RectangleF(Bounds.X, Bounds.Bottom - Alto(G), Bounds.Width, Alto(G))
            G.DrawLine(Pens.Black, R.Left, R.Top, R.Right, R.Top)
            R.Y += 2
            R.Height -= 2
            Dim SF As New StringFormat
            If m_TextoIzquierdo IsNot Nothing Then G.DrawString(m_TextoIzquierdo, m_Fuente, Brushes.Black, R, SF)
            SF.Alignment = StringAlignment.Center
            If m_TextoCentrado IsNot Nothing Then G.DrawString(m_TextoCentrado, m_Fuente, Brushes.Black, R, SF)
        End Sub
    End Class

End Class
