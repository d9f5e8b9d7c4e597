Imports System.IO
Imports Dalnolix.ImpresiondeDocumentos

Public Class ImpresionTests

    Private Shared Function Texto(ByVal Lineas As Integer) As RegionTexto
        Dim RT As New RegionTexto
        RT.Texto = "Linea" & Replace(Space(Lineas - 1), " ", vbLf & "Linea")
        RT.Fuente = New Font("Arial", 10)
        RT.DejarEspacio = True
        Return RT
    End Function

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
        Dim R1 As RegionTexto = Texto(12), R2 As RegionTexto = Texto(6), Titulo As RegionTexto = Texto(1), R3 As RegionTexto = Texto(12)
        Titulo.DejarEspacio = False
        D.Regiones.AddRange({R1, R2, Titulo, R3})
        D.Pie.TextoIzquierdo = "PIE"

        Dim Resultados As New List(Of Boolean)
        Do
            Using B As New Bitmap(500, 600), G As Graphics = Graphics.FromImage(B)
                G.Clear(Color.White)
                Resultados.Add(D.ImprimirProximaPagina(G, Bounds))
                Assert.Equal(Resultados.Count, Enc.Pagina)
                Assert.True(HayTinta(B, New Rectangle(Bounds.X, Bounds.Y, Bounds.Width, 3)), "encabezado")
                Assert.True(HayTinta(B, New Rectangle(Bounds.X, Bounds.Bottom - 12, 40, 12)), "pie")
            End Using
        Loop While Resultados.Count < 5 AndAlso Resultados(Resultados.Count - 1)

        Assert.Equal({True, False}, Resultados)
        ' R3 does not fit below R2, and the title joined to it goes to the next page with it.
        Assert.Equal({1, 1, 2, 2}, {R1.Pagina, R2.Pagina, Titulo.Pagina, R3.Pagina})
        Assert.Equal(R1.RegionDeImpresion.Top, Titulo.RegionDeImpresion.Top)
        Assert.Equal(Titulo.RegionDeImpresion.Bottom, R3.RegionDeImpresion.Top)
        Assert.Equal(R1.RegionDeImpresion.Bottom + 15, R2.RegionDeImpresion.Top)
        Assert.True(R1.RegionDeImpresion.Top > Enc.RegionDeImpresion.Bottom)
    End Sub

    <Fact>
    Public Sub RegionTexto_ocupa_el_ancho_y_crece_con_las_lineas()
        Using B As New Bitmap(10, 10), G As Graphics = Graphics.FromImage(B)
            Dim Una As Size = Texto(1).GetSize(New Size(300, 1000), G)
            Dim Tres As Size = Texto(3).GetSize(New Size(300, 1000), G)
            Dim Larga As RegionTexto = Texto(1)
            Larga.Texto = Replace(Space(40), " ", "palabra ")
            Assert.Equal(300, Una.Width)
            Assert.InRange(Tres.Height, 3 * Una.Height - 3, 3 * Una.Height + 3)
            Assert.True(Larga.GetSize(New Size(300, 1000), G).Height > 2 * Una.Height)
        End Using
    End Sub

    <Fact>
    Public Sub Encabezado_se_guarda_y_se_lee_con_EncabezadoService()
        Dim Archivo As String = Path.Combine(Application.StartupPath, "BV.Test.hdr")
        Dim Enc As New InfEncabezado With {.Empresa = "Planta Norte", .Linea1 = "Calle 1", .Linea6 = "Tel 6"}
        Enc.Logo = New Bitmap(20, 10)
        Try
            Assert.True(EncabezadoService.SetEncabezado(Enc))
            Dim Leido As InfEncabezado = EncabezadoService.GetEncabezado
            Assert.Equal({"Planta Norte", "Calle 1", Nothing, "Tel 6"}, {Leido.Empresa, Leido.Linea1, Leido.Linea2, Leido.Linea6})
            Assert.Equal(New Size(20, 10), Leido.Logo.Size)
        Finally
            File.Delete(Archivo)
        End Try
    End Sub

End Class
