' Draws the report page regions declared inside FormMain. Each region implements I_Region so a
' caller can ask for its size, give it a rectangle and page, and then have it draw. The sequence
' is the same for each: GetSize returns the space wanted within a maximum size, the caller stores
' the chosen rectangle in RegionDeImpresion and the page in Pagina, and Imprimir draws only when
' called with that page. REncabezado draws a header with a logo on the left, a centered title and
' a right-hand block of company lines. RegionTituloTexto draws a title over an indented, wrapped
' text, and RegionDEsp and RegionDFdo pass their rectangle to a diagram object that draws itself.
' Each Imprimir clips to its own rectangle before drawing.
Imports Dalnolix.ImpresiondeDocumentos
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Private Enum BVIcon
        Desconectado = 0
        Conectando = 1
        Conectado = 2
    End Enum
    Private Delegate Sub DOnConnected()
    Private Delegate Sub DOnConnecting()
    Private Delegate Sub DOnDisconnected(ByVal Causa As BvService.ECausaDes)
    Private Delegate Sub DOnBateryStatus(ByVal Carga As Integer, ByVal Tension As Integer)
    Private Delegate Sub DOnSensorStatus(ByVal Pol1 As Single, ByVal Pol2 As Single, ByVal Pol3 As Single)
    Private Delegate Sub DOnFdoStatus(ByVal PorcMedicion As Single, ByVal PorcTx As Single)
    Private Delegate Sub DOnFdoFinish(ByVal FdoOk As Boolean)

#Region "Subclases para el StructReport"
    Partial Private Class REncabezado
        Implements I_Region

        ''' <summary>
        ''' Caps the logo height both in GetSize and when scaling the logo in Imprimir, so a tall
        ''' logo adds no more than 60 to the header height.
        ''' </summary>
        Private Const MAX_LOGO_HEIGHT As Integer = 60

        ''' <summary>
        ''' Measures the right-hand data block as a stacked column: the company line in m_Fp and
        ''' each present Linea1 to Linea6 in m_Fs. The width is the widest line and the height is
        ''' the sum of the line heights. Fields rejected by CampoPresente add nothing, and with none
        ''' present the result is 0 by 0.
        ''' </summary>
        Private Function GetDatosSize(ByVal G As Graphics) As SizeF
            Dim s As SizeF = New SizeF(0, 0)

            If CampoPresente(m_Enc.Empresa) Then
                s = GetDatosSize(s, G.MeasureString(m_Enc.Empresa, m_Fp))
            End If
            If CampoPresente(m_Enc.Linea1) Then
                s = GetDatosSize(s, G.MeasureString(m_Enc.Linea1, m_Fs))
            End If
            If CampoPresente(m_Enc.Linea2) Then
                s = GetDatosSize(s, G.MeasureString(m_Enc.Linea2, m_Fs))
            End If
            If CampoPresente(m_Enc.Linea3) Then
                s = GetDatosSize(s, G.MeasureString(m_Enc.Linea3, m_Fs))
            End If
            If CampoPresente(m_Enc.Linea4) Then
                s = GetDatosSize(s, G.MeasureString(m_Enc.Linea4, m_Fs))
            End If
            If CampoPresente(m_Enc.Linea5) Then
                s = GetDatosSize(s, G.MeasureString(m_Enc.Linea5, m_Fs))
            End If
            If CampoPresente(m_Enc.Linea6) Then
                s = GetDatosSize(s, G.MeasureString(m_Enc.Linea6, m_Fs))
            End If

            Return s
        End Function

        ''' <summary>
        ''' Combines two sizes for one line stacked under another, for example 120x14 and 90x12 give
        ''' 120x26.
        ''' </summary>
        Private Function GetDatosSize(ByVal S1 As SizeF, ByVal S2 As SizeF) As SizeF
            Dim S As SizeF

            S.Width = Math.Max(S1.Width, S2.Width)
            S.Height = S1.Height + S2.Height

            Return S
        End Function

        Public Property DejarEspacio() As Boolean Implements I_Region.DejarEspacio
            Get
                Return m_DejarEspacio
            End Get
            Set(ByVal Value As Boolean)
                m_DejarEspacio = Value
            End Set
        End Property

        ''' <summary>
        ''' The header always takes the full available width. Its height is 5 plus the taller of the
        ''' capped logo and the data block: a 200-high logo is capped at 60, and with a data block
        ''' 45 high the header is 65 high. The 5 is the strip Imprimir keeps below the content.
        ''' </summary>
        Public Function GetSize(ByVal TamañoMaximo As System.Drawing.Size, ByVal G As System.Drawing.Graphics) As System.Drawing.Size Implements I_Region.GetSize
            Dim LogoHeight As Integer = 0

            If m_Enc.Logo IsNot Nothing Then
                LogoHeight = m_Enc.Logo.Height
            End If
            If LogoHeight > MAX_LOGO_HEIGHT Then
                LogoHeight = MAX_LOGO_HEIGHT
            End If

            GetSize = New Size(TamañoMaximo.Width, CInt(5 + Math.Max(CSng(LogoHeight), GetDatosSize(G).Height)))


        End Function

        ''' <summary>
        ''' Draws three parts inside m_R: the logo against the left edge, m_Texto centered over the
        ''' whole width in m_Fp, and the data block against the right edge. A rule then goes along
        ''' the bottom edge. Nothing is drawn unless Pagina matches the page being printed.
        ''' </summary>
        Public Sub Imprimir(ByVal G As System.Drawing.Graphics, ByVal Pagina As Integer) Implements I_Region.Imprimir
            If Me.Pagina <> Pagina Then Return
            ' Resets G to the identity transform so the coordinates in m_R are used as they are,
            ' whatever transform earlier drawing left on G.
            G.Transform = New Drawing2D.Matrix(1, 0, 0, 1, 0, 0)

            Dim Reg As New Region(m_R)
            ' Clips to m_R so that long text does not draw into the neighbouring regions. G.Clip
            ' keeps a copy, so the region is released at once.
            G.Clip = Reg
            Reg.Dispose()
            ' Content is laid out in the height minus the 5-unit strip reserved in GetSize, so
            ' vertical centering ignores that strip.
            Dim Height As Integer = CInt(m_R.Height - 5)
            Dim Width As Integer = CInt(m_R.Width)
            Dim SizeDatos As SizeF

            ' Imprimo el logo si lo hay
            If m_Enc.Logo IsNot Nothing Then
                ' Escala and Escala2 are how many times the logo exceeds the maximum width and
                ' height. If neither exceeds 1, the logo is drawn at its own size; otherwise the
                ' larger ratio decides and the aspect ratio is kept. For example, a logo 120 high
                ' with Escala below 2 has Escala2 = 2, so it is drawn 60 high at half its width.
                Dim Escala As Single = CSng(m_Enc.Logo.Width / MAX_LOGO_WIDTH)
                Dim Escala2 As Single = CSng(m_Enc.Logo.Height / MAX_LOGO_HEIGHT)
                Dim Rlogo As RectangleF

                If Escala <= 1 And Escala2 <= 1 Then
                    Rlogo.Width = m_Enc.Logo.Width
                    Rlogo.Height = m_Enc.Logo.Height
                ElseIf Escala >= Escala2 Then
                    Rlogo.Width = MAX_LOGO_WIDTH
                    Rlogo.Height = m_Enc.Logo.Height / Escala
                Else
                    Rlogo.Height = MAX_LOGO_HEIGHT
                    Rlogo.Width = m_Enc.Logo.Width / Escala2
                End If
                Rlogo.X = m_R.X
                ' Centers the logo vertically within the content height, flush with the left edge
                ' of m_R.
                Rlogo.Y = m_R.Y + (Height - Rlogo.Height) / 2
                G.DrawImage(m_Enc.Logo, Rlogo)
            End If
            ' Escribo el texto
            Dim RT As New RectangleF(m_R.X, m_R.Y, Width, Height)
            ' SF centers both ways and is reused for every data line below, so each line is
            ' centered within the data block width rather than right-aligned.
            Dim SF As New StringFormat()

            SF.Alignment = StringAlignment.Center
            SF.LineAlignment = StringAlignment.Center
            G.DrawString(m_Texto, m_Fp, Brushes.Black, RT, SF)


            ' The block's right edge touches m_R.Right, and the block is centered vertically in
            ' the content height.
            SizeDatos = GetDatosSize(G)
            ' Escribo los datos
            Dim X As Single = m_R.Right - SizeDatos.Width
            ' Y is an Integer, so each line's top is rounded by CInt after adding the previous
            ' line height.
            Dim Y As Integer = CInt(m_R.Y + (Height - SizeDatos.Height) / 2)

            ' Fields are drawn in the same order and with the same fonts that GetDatosSize uses to
            ' sum them; changing one list without the other would misplace the block.
            If CampoPresente(m_Enc.Empresa) Then
                Dim RDE As New RectangleF(X, Y, SizeDatos.Width, G.MeasureString(m_Enc.Empresa, m_Fp).Height)
                G.DrawString(m_Enc.Empresa, m_Fp, Brushes.Black, RDE, SF)
                Y = CInt(Y + RDE.Height)
            End If
            If CampoPresente(m_Enc.Linea1) Then
                Dim RL1 As New RectangleF(X, Y, SizeDatos.Width, G.MeasureString(m_Enc.Linea1, m_Fs).Height)
                G.DrawString(m_Enc.Linea1, m_Fs, Brushes.Black, RL1, SF)
                Y = CInt(Y + RL1.Height)
            End If
            If CampoPresente(m_Enc.Linea2) Then
                Dim RL2 As New RectangleF(X, Y, SizeDatos.Width, G.MeasureString(m_Enc.Linea2, m_Fs).Height)
                G.DrawString(m_Enc.Linea2, m_Fs, Brushes.Black, RL2, SF)
                Y = CInt(Y + RL2.Height)
            End If
            If CampoPresente(m_Enc.Linea3) Then
                Dim RL3 As New RectangleF(X, Y, SizeDatos.Width, G.MeasureString(m_Enc.Linea3, m_Fs).Height)
                G.DrawString(m_Enc.Linea3, m_Fs, Brushes.Black, RL3, SF)
                Y = CInt(Y + RL3.Height)
            End If
            If CampoPresente(m_Enc.Linea4) Then
                Dim RL4 As New RectangleF(X, Y, SizeDatos.Width, G.MeasureString(m_Enc.Linea4, m_Fs).Height)
                G.DrawString(m_Enc.Linea4, m_Fs, Brushes.Black, RL4, SF)
                Y = CInt(Y + RL4.Height)
            End If
            If CampoPresente(m_Enc.Linea5) Then
                Dim RL5 As New RectangleF(X, Y, SizeDatos.Width, G.MeasureString(m_Enc.Linea5, m_Fs).Height)
                G.DrawString(m_Enc.Linea5, m_Fs, Brushes.Black, RL5, SF)
                Y = CInt(Y + RL5.Height)
            End If
            If CampoPresente(m_Enc.Linea6) Then
                Dim RL6 As New RectangleF(X, Y, SizeDatos.Width, G.MeasureString(m_Enc.Linea6, m_Fs).Height)
                G.DrawString(m_Enc.Linea6, m_Fs, Brushes.Black, RL6, SF)
                Y = CInt(Y + RL6.Height)
            End If

            ' Draws a 3-wide rule along the bottom edge of m_R; the Using block disposes the pen
            ' after the single line.
            Using P As New Pen(Color.Black, 3)
                G.DrawLine(P, m_R.Left, m_R.Bottom, m_R.Right, m_R.Bottom)
            End Using

        End Sub

        ''' <summary>
        ''' Page on which this region draws; Imprimir returns at once for any other page.
        ''' </summary>
        Public Property Pagina() As Integer Implements I_Region.Pagina
            Get
                Return m_Pagina
            End Get
            Set(ByVal Value As Integer)
                m_Pagina = Value
            End Set
        End Property

        ''' <summary>
        ''' Rectangle set by the caller after GetSize; Imprimir lays out and clips to it.
        ''' </summary>
        Public Property RegionDeImpresion() As RectangleF Implements I_Region.RegionDeImpresion
            Get
                Return m_R
            End Get
            Set(ByVal Value As RectangleF)
                m_R = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Region with a title on its own line followed by a text block indented by the fraction
    ''' _Margen of the width, each wrapped within its width. GetSize and Imprimir repeat the same
    ''' measurements, so the height reserved equals the height drawn when the rectangle assigned has
    ''' the width passed to GetSize.
    ''' </summary>
    Private Class RegionTituloTexto
        Implements I_Region

        Private _Pagina As Integer
        Private _R As RectangleF
        Private _Titulo As String
        Private _Texto As String
        ''' <summary>
        ''' Each instance creates its own fonts; FuenteTitulo and FuenteTexto replace them.
        ''' </summary>
        Private _FTit As Font = New Font("arial", 8.0!)
        Private _FTex As New Font("arial", 8.0!)
        ''' <summary>
        ''' Starts False, whereas RegionDEsp and RegionDFdo start with True.
        ''' </summary>
        Private _DejarEspacio As Boolean = False
        ''' <summary>
        ''' Indent as a fraction of the width, not an absolute size: a width of 1000 gives an indent
        ''' of about 35.7.
        ''' </summary>
        Private _Margen As Single = 0.035714287!

        Public Sub New(ByVal Titulo As String, ByVal Texto As String)
            _Titulo = Titulo
            _Texto = Texto
        End Sub

        ''' <summary>
        ''' Width is always the full maximum width. Height is the wrapped title height plus
        ''' _FTit.Size as spacing, plus the text height wrapped at the width less the indent. For
        ''' example, a width of 1000 wraps the text at CInt(964.29) = 964.
        ''' </summary>
        Public Function GetSize(ByVal TamañoMaximo As System.Drawing.Size, ByVal G As System.Drawing.Graphics) As System.Drawing.Size Implements I_Region.GetSize
            Dim Sangria As Single = TamañoMaximo.Width * _Margen
            Dim LineLength As Integer = CInt(TamañoMaximo.Width - Sangria)
            Dim AltoLineaTits As Single = G.MeasureString(_Titulo, _FTit, TamañoMaximo.Width).Height + _FTit.Size
            Dim AltoLineaTextos As Single = G.MeasureString(_Texto, _FTex, LineLength).Height

            Return New Size(TamañoMaximo.Width, CInt(AltoLineaTits + AltoLineaTextos))
        End Function

        ''' <summary>
        ''' Repeats the GetSize measurements using the width of _R. The title goes at the top of _R
        ''' and the text directly below it, shifted right by the indent; DrawString wraps each
        ''' inside its rectangle.
        ''' </summary>
        Overridable Sub Imprimir(ByVal G As System.Drawing.Graphics, ByVal Pagina As Integer) Implements I_Region.Imprimir
            If Me.Pagina <> Pagina Then Return
            G.Transform = New Drawing2D.Matrix(1, 0, 0, 1, 0, 0)

            Dim Reg As New Region(_R)
            G.Clip = Reg
            Reg.Dispose()
            Dim Sangria As Single = _R.Width * _Margen
            Dim LineLength As Single = _R.Width - Sangria
            ' Adds _FTit.Size (8 with the default font) below the title as spacing, as in GetSize.
            Dim AltoLineaTits As Single = G.MeasureString(_Titulo, _FTit, CInt(_R.Width)).Height + _FTit.Size
            Dim AltoLineaTextos As Single = G.MeasureString(_Texto, _FTex, CInt(LineLength)).Height
            Dim RTit As RectangleF = New RectangleF(_R.X, _R.Y, _R.Width, AltoLineaTits)
            Dim RTex As RectangleF = New RectangleF(_R.X + Sangria, RTit.Bottom, LineLength, AltoLineaTextos)

            G.DrawString(_Titulo, _FTit, Brushes.Black, RTit)
            G.DrawString(_Texto, _FTex, Brushes.Black, RTex)
        End Sub

        Public Property Pagina() As Integer Implements I_Region.Pagina
            Get
                Return _Pagina
            End Get
            Set(ByVal Value As Integer)
                _Pagina = Value
            End Set
        End Property

        Public Property DejarEspacio() As Boolean Implements I_Region.DejarEspacio
            Get
                Return _DejarEspacio
            End Get
            Set(ByVal Value As Boolean)
                _DejarEspacio = Value
            End Set
        End Property

        Public Property RegionDeImpresion() As RectangleF Implements I_Region.RegionDeImpresion
            Get
                Return _R
            End Get
            Set(ByVal Value As RectangleF)
                _R = Value
            End Set
        End Property

        Public Property Texto() As String
            Get
                Return _Texto
            End Get
            Set(ByVal Value As String)
                _Texto = Value
            End Set
        End Property
        Public Property Titulo() As String
            Get
                Return _Titulo
            End Get
            Set(ByVal Value As String)
                _Titulo = Value
            End Set
        End Property
        Public Property FuenteTitulo() As Font
            Get
                Return _FTit
            End Get
            Set(ByVal Value As Font)
                _FTit = Value
            End Set
        End Property
        Public Property FuenteTexto() As Font
            Get
                Return _FTex
            End Get
            Set(ByVal Value As Font)
                _FTex = Value
            End Set
        End Property
        Public Property Margen() As Single
            Get
                Return _Margen
            End Get
            Set(ByVal Value As Single)
                _Margen = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reserves space for a DiagramaDeEsp and hands the chosen rectangle to it for drawing inside
    ''' the clip.
    ''' </summary>
    Private Class RegionDEsp
        Implements I_Region

        ''' <summary>
        ''' Starts True, unlike RegionTituloTexto.
        ''' </summary>
        Private m_DejarEspacio As Boolean = True
        Private m_Pagina As Integer
        Private m_RegionDeImpresion As RectangleF
        Private m_DEsp As DiagramaDeEsp

        Public Sub New(ByVal DEsp As DiagramaDeEsp)
            m_DEsp = DEsp
        End Sub

        Public Property DejarEspacio() As Boolean Implements I_Region.DejarEspacio
            Get
                Return m_DejarEspacio
            End Get
            Set(ByVal Value As Boolean)
                m_DejarEspacio = Value
            End Set
        End Property

        ''' <summary>
        ''' Width is the smaller of the available width and height, and height is 0.618 of that
        ''' width rounded by CInt, so an available 600 by 800 gives 600 by 371. Using the smaller
        ''' side keeps the height within the available height as well.
        ''' </summary>
        Public Function GetSize(ByVal TamañoMaximo As System.Drawing.Size, ByVal G As System.Drawing.Graphics) As System.Drawing.Size Implements I_Region.GetSize
            Dim Dim2 As Integer = Math.Min(TamañoMaximo.Width, TamañoMaximo.Height)

            Return New Size(Dim2, CInt(Dim2 * 0.618))
        End Function

        ''' <summary>
        ''' Clips to the rectangle and passes it to the diagram. Unlike the text regions,
        ''' G.Transform is not reset here, so the diagram receives G with whatever transform it
        ''' already carries.
        ''' </summary>
        Public Sub Imprimir(ByVal G As System.Drawing.Graphics, ByVal Pagina As Integer) Implements I_Region.Imprimir
            If m_Pagina <> Pagina Then Return

            Dim Reg As New Region(m_RegionDeImpresion)
            G.Clip = Reg
            Reg.Dispose()

            m_DEsp.Imprimir(G, m_RegionDeImpresion)
        End Sub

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
                Return m_RegionDeImpresion
            End Get
            Set(ByVal Value As RectangleF)
                m_RegionDeImpresion = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Same layout and drawing as RegionDEsp, for a DiagramaDeFdo: an area sized from the smaller
    ''' available side, drawn by the diagram's own Imprimir inside the clip.
    ''' </summary>
    Private Class RegionDFdo
        Implements I_Region

        Private m_DejarEspacio As Boolean = True
        Private m_Pagina As Integer
        Private m_RegionDeImpresion As RectangleF
        Private m_DFdo As DiagramaDeFdo

        Public Sub New(ByVal DFdo As DiagramaDeFdo)
            m_DFdo = DFdo
        End Sub

        Public Property DejarEspacio() As Boolean Implements I_Region.DejarEspacio
            Get
                Return m_DejarEspacio
            End Get
            Set(ByVal Value As Boolean)
                m_DejarEspacio = Value
            End Set
        End Property

        ''' <summary>
        ''' Same sizing as RegionDEsp.GetSize; a change to one is not carried over to the other.
        ''' </summary>
        Public Function GetSize(ByVal TamañoMaximo As System.Drawing.Size, ByVal G As System.Drawing.Graphics) As System.Drawing.Size Implements I_Region.GetSize
            Dim Dim2 As Integer = Math.Min(TamañoMaximo.Width, TamañoMaximo.Height)

            Return New Size(Dim2, CInt(Dim2 * 0.618))
        End Function

        Public Sub Imprimir(ByVal G As System.Drawing.Graphics, ByVal Pagina As Integer) Implements I_Region.Imprimir
            If m_Pagina <> Pagina Then Return

            Dim Reg As New Region(m_RegionDeImpresion)
            G.Clip = Reg
            Reg.Dispose()

            m_DFdo.Imprimir(G, m_RegionDeImpresion)
        End Sub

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
                Return m_RegionDeImpresion
            End Get
            Set(ByVal Value As RectangleF)
                m_RegionDeImpresion = Value
            End Set
        End Property

    End Class
#End Region


End Class
