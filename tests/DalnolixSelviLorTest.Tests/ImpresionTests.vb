Imports System.IO
Imports Dalnolix.ImpresiondeDocumentos

Public Class ImpresionTests

    ''' <summary>
    ''' Builds a text region of Lineas lines. Space(n-1) is replaced so that each space becomes a
    ''' line feed plus "Linea". For example, Texto(3) gives "Linea", LF, "Linea", LF, "Linea", and
    ''' Texto(1) gives just "Linea".
    ''' </summary>
    Private Shared Function Texto(ByVal Lineas As Integer) As RegionTexto
        Dim RT As New RegionTexto
        RT.Texto = "Linea" & Replace(Space(Lineas - 1), " ", vbLf & "Linea")
        RT.Fuente = New Font("Arial", 10)
        RT.DejarEspacio = True
        Return RT
    End Function

    ''' <summary>
    ''' Scans R column by column and returns on the first pixel whose brightness is below 0.5,
    ''' meaning dark ink on the white page. R must lie inside the bitmap, or GetPixel throws.
    ''' </summary>
    Private Shared Function HayTinta(ByVal B As Bitmap, ByVal R As Rectangle) As Boolean
        For x As Integer = R.Left To R.Right - 1
            For y As Integer = R.Top To R.Bottom - 1
                If B.GetPixel(x, y).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub Documento_pagina_con_encabezado_y_pie_en_cada_hoja()
        Dim Bounds As New Rectangle(40, 30, 400, 500)
        Dim D As New Documento
        D.SeparacionEntreRegiones = 15
        Dim Enc As RegionTexto = Texto(1)
        Enc.DibujarMarco = True
        D.Encabezado = Enc
        ' The regions hold 12, 6, 1 and 12 lines, more than one 500-pixel-high page can take.
        Dim R1 As RegionTexto = Texto(12), R2 As RegionTexto = Texto(6), Titulo As RegionTexto = Texto(1), R3 As RegionTexto = Texto(12)
        ' The assertions below show that a region with DejarEspacio False is printed with no gap
        ' after it and moves to the next page together with the region that follows.
        Titulo.DejarEspacio = False
        D.Regiones.AddRange({R1, R2, Titulo, R3})
        D.Pie.TextoIzquierdo = "PIE"

        Dim Resultados As New List(Of Boolean)
        ' Each pass prints one page onto a fresh white bitmap. The loop stops when
        ' ImprimirProximaPagina returns False, or after 5 pages so a paging error cannot loop
        ' forever.
        Do
            Using B As New Bitmap(500, 600), G As Graphics = Graphics.FromImage(B)
                G.Clear(Color.White)
                Resultados.Add(D.ImprimirProximaPagina(G, Bounds))
                ' The header's Pagina equals the number of pages printed so far, so the header is
                ' laid out again on every page.
                Assert.Equal(Resultados.Count, Enc.Pagina)
                ' The top 3 pixel rows of the bounds must hold ink from the header's frame
                ' (DibujarMarco).
                Assert.True(HayTinta(B, New Rectangle(Bounds.X, Bounds.Y, Bounds.Width, 3)), "encabezado")
                ' This 40x12 strip at the bottom-left corner is where the footer's left text "PIE"
                ' is expected.
                Assert.True(HayTinta(B, New Rectangle(Bounds.X, Bounds.Bottom - 12, 40, 12)), "pie")
            End Using
        Loop While Resultados.Count < 5 AndAlso Resultados(Resultados.Count - 1)

        ' There are exactly two pages: True after the first means more remain, and False after the
        ' second means the document is finished.
        Assert.Equal({True, False}, Resultados)
        ' R3 does not fit below R2, and the title joined to it goes to the next page with it.
        Assert.Equal({1, 1, 2, 2}, {R1.Pagina, R2.Pagina, Titulo.Pagina, R3.Pagina})
        ' R1 and Titulo are on different pages, yet both start at the first body line below the
        ' header.
        Assert.Equal(R1.RegionDeImpresion.Top, Titulo.RegionDeImpresion.Top)
        Assert.Equal(Titulo.RegionDeImpresion.Bottom, R3.RegionDeImpresion.Top)
        ' The 15-pixel SeparacionEntreRegiones is applied between R1 and R2.
        Assert.Equal(R1.RegionDeImpresion.Bottom + 15, R2.RegionDeImpresion.Top)
        Assert.True(R1.RegionDeImpresion.Top > Enc.RegionDeImpresion.Bottom)
    End Sub

    <Fact>
    Public Sub RegionTexto_ocupa_el_ancho_y_parte_el_texto_en_lineas()
        Using B As New Bitmap(10, 10), G As Graphics = Graphics.FromImage(B)
            ' Even a single short word makes the region take the full 300-pixel width offered.
            Dim Una As Size = Texto(1).GetSize(New Size(300, 1000), G)
            Dim Larga As RegionTexto = Texto(1)
            ' 40 copies of "palabra " make a 320-character line that must wrap into more than two
            ' lines at 300 pixels.
            Larga.Texto = Replace(Space(40), " ", "palabra ")
            Assert.Equal(300, Una.Width)
            Assert.True(Larga.GetSize(New Size(300, 1000), G).Height > 2 * Una.Height)
        End Using
    End Sub

    <Fact>
    Public Sub FormEncabezado_guarda_el_encabezado_con_Aceptar()
        Dim Archivo As String = Path.Combine(Application.StartupPath, "BV.Test.hdr")
        ' Deleting the file first makes the form load default values, which the Linea1 assertion
        ' relies on.
        File.Delete(Archivo)
        Try
            Using F As New FormEncabezado
                F.Show()
                FormMainTests.Control(Of TextBox)(F, "TB_Empresa").Text = "Planta Norte"
                ' Emptying Linea2 checks that an empty line is saved and read back as empty rather
                ' than replaced by a default.
                FormMainTests.Control(Of TextBox)(F, "TB_Linea2").Text = ""
                FormMainTests.Control(Of TextBox)(F, "TB_Linea6").Text = "Tel 6"
                ' The 20x10 size is checked after reading back, to confirm the logo was stored.
                FormMainTests.Control(Of PictureBox)(F, "PB_Logo").Image = New Bitmap(20, 10)
                FormMainTests.Control(Of Button)(F, "B_Aceptar").PerformClick()
            End Using
            ' Read back as the report reads it; Linea1 kept the default the form was loaded with.
            Dim Leido As InfEncabezado = EncabezadoService.GetEncabezado
            Assert.Equal({"Planta Norte", EncabezadoService.GetDefault.Linea1, "", "Tel 6"}, {Leido.Empresa, Leido.Linea1, Leido.Linea2, Leido.Linea6})
            Assert.Equal(New Size(20, 10), Leido.Logo.Size)
        Finally
            File.Delete(Archivo)
        End Try
    End Sub

End Class
