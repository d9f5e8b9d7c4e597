''' <summary>
''' A text across the full width of the page, wrapped to it, optionally centred and framed.
''' </summary>
Public Class RegionTexto
    Implements I_Region

    ''' <summary>
    ''' Keeps the text empty rather than Nothing by default, so GetSize and Imprimir can measure and
    ''' draw it before Texto is ever set.
    ''' </summary>
    Private m_Texto As String = ""
    Private m_Fuente As Font = New Font("Arial", 10)
    Private m_DibujarMarco As Boolean
    Private m_Centrar As Boolean
    Private m_DejarEspacio As Boolean
    Private m_Pagina As Integer
    ''' <summary>
    ''' Holds the rectangle that Documento assigns through RegionDeImpresion; Imprimir draws the
    ''' text and the frame into it.
    ''' </summary>
    Private m_R As RectangleF

    Public Property Texto() As String
        Get
            Return m_Texto
        End Get
        Set(ByVal Value As String)
            m_Texto = Value
        End Set
    End Property

    Public Property Fuente() As Font
        Get
            Return m_Fuente
        End Get
        Set(ByVal Value As Font)
            m_Fuente = Value
        End Set
    End Property

    Public Property DibujarMarco() As Boolean
        Get
            Return m_DibujarMarco
        End Get
        Set(ByVal Value As Boolean)
            m_DibujarMarco = Value
        End Set
    End Property

    Public Property Centrar() As Boolean
        Get
            Return m_Centrar
        End Get
        Set(ByVal Value As Boolean)
            m_Centrar = Value
        End Set
    End Property

    ''' <summary>
    ''' The full width offered, and the height of the text wrapped to that width.
    ''' </summary>
    Public Function GetSize(ByVal TamañoMaximo As Size, ByVal G As Graphics) As Size Implements I_Region.GetSize
        ' Measuring with the same StringFormat that Imprimir draws with keeps the wrapped height
        ' consistent with what is drawn, whether Centrar is set or not.
        Dim S As SizeF = G.MeasureString(m_Texto, m_Fuente, TamañoMaximo.Width, Formato)
        ' The height is rounded up, so a measured 37.2 becomes 38 and the last wrapped line is not
        ' cut off by the integer size.
        Return New Size(TamañoMaximo.Width, CInt(Math.Ceiling(S.Height)))
    End Function

    Public Sub Imprimir(ByVal G As Graphics, ByVal Pagina As Integer) Implements I_Region.Imprimir
        ' Documento calls Imprimir on every page, so only the page that the layout assigned to
        ' this region draws anything.
        If m_Pagina <> Pagina Then Return
        G.DrawString(m_Texto, m_Fuente, Brushes.Black, m_R, Formato)
        If m_DibujarMarco Then
            ' The frame is drawn on the same rectangle as the text, so it surrounds the full
            ' height that GetSize reported.
            G.DrawRectangle(Pens.Black, m_R.X, m_R.Y, m_R.Width, m_R.Height)
        End If
    End Sub

    Private Function Formato() As StringFormat
        ' A new StringFormat is built on each call, so a change to Centrar takes effect at the
        ' next measure and the next draw; otherwise the text keeps the default near (left)
        ' alignment.
        Formato = New StringFormat
        If m_Centrar Then Formato.Alignment = StringAlignment.Center
    End Function

    Public Property DejarEspacio() As Boolean Implements I_Region.DejarEspacio
        Get
            Return m_DejarEspacio
        End Get
        Set(ByVal Value As Boolean)
            m_DejarEspacio = Value
        End Set
    End Property

    Public Property Pagina() As Integer Implements I_Region.Pagina
        Get
            Return m_Pagina
        End Get
        Set(ByVal Value As Integer)
            m_Pagina = Value
        End Set
    End Property

    Public Property RegionDeImpresion() As RectangleF Implements I_Region.RegionDeImpresion
        Get
            Return m_R
        End Get
        Set(ByVal Value As RectangleF)
            m_R = Value
        End Set
    End Property
End Class
