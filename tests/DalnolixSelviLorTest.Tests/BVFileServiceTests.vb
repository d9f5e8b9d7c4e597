Imports System.IO
Imports Dalnolix.SelviLor
Imports Dalnolix.SelviLor.Test.Entitys

Public Class BVFileServiceTests

    ''' <summary>
    ''' Joins the temp folder with a GUID in "N" form (32 hex digits, no hyphens) and the extension,
    ''' so each call yields a new file name and tests never share a file.
    ''' </summary>
    Private Shared Function Archivo(ByVal Extension As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & Extension)
    End Function

    <Fact>
    Public Sub Write_y_Read_devuelven_la_medicion_y_la_vista()
        ' The samples mix a negative value with a very small one, so the test can check that Write
        ' and Read keep every sample exactly.
        Dim A As New Analisis With {.Fecha = New Date(2024, 3, 5, 10, 20, 30), .Magnitud = Enums.EMagnitud.Envolvente,
            .Muestras = New Single() {0.5F, -1.25F, 3.0E-7F}, .Fs = 2560.5F, .Lineas = Nothing, .Fmax = 1000.25F, .Fw = 1.5F, .Rpm = 1780, .Promedios = 4}
        Dim FI As New FdoInfo With {.EjeXMin = 0.01F, .EjeXMax = 0.2F, .EjeYMax = 3.5F, .SelectorVisible = True, .SelectorX1 = 0.05F, .SelectorX2 = 0.1F,
            .CursorPpalVisible = True, .CursorPpalX = 0.06F, .CursorSecdVisible = False, .CursorSecdX = 0.07F, .CursorPerdVisible = True, .CursorPerdX = 0.08F, .CursorPerdDelta = 0.004F}
        Dim EI As New EspInfo With {.EjeYMax = 2.5F, .EjeYLogMax = 10, .EjeYLogMin = 0.001F, .FrecInf = 5, .FrecSup = 900, .SelectorVisible = True, .SelectorFinf = 20, .SelectorFsup = 80,
            .CursorVisible = True, .CursorFrec = 29.5F, .CursorArmVisible = True, .CursorArmFrec = 30, .CursorBandasVisible = True, .CursorBandasFrec = 60, .CursorBandasDelta = 2.5F,
            .CursorPicosVisible = True, .CursorPicosNivel = 0.3F, .OrdenVisible = True, .UnidadFrecHz = False, .EscalaAmpLineal = False, .EtiquetasVisibles = True}
        ' The "ñ" checks that a non-ASCII label name comes back unchanged.
        EI.Etiquetas.Add(New Etiqueta With {.Nombre = "Rodamiento ñ", .Unidad = Enums.EFrecCtUnidad.X, .Frecuencia = 3.56F})
        EI.Etiquetas.Add(New Etiqueta With {.Nombre = "Engrane", .Unidad = Enums.EFrecCtUnidad.Cpm, .Frecuencia = 1800})
        Dim F As String = Archivo(".bvt")
        Try
            Assert.True(BVFileService.Write(F, A, FI, EI))
            ' Lineas starts non-empty so the Assert.Null below shows that Read replaces it with
            ' the saved Nothing instead of keeping the old array.
            Dim A2 As New Analisis With {.Lineas = New Single() {1}}
            Dim FI2 As New FdoInfo, EI2 As New EspInfo
            Assert.True(BVFileService.Read(F, A2, FI2, EI2))

            Assert.Equal(A.Fecha, A2.Fecha)
            Assert.Equal(A.Magnitud, A2.Magnitud)
            Assert.Equal(A.Muestras, A2.Muestras)
            Assert.Null(A2.Lineas)
            ' Promedios goes through CSng so all five numbers fit one Single array and a single
            ' Equal compares them.
            Assert.Equal({A.Fs, A.Fmax, A.Fw, A.Rpm, CSng(A.Promedios)}, {A2.Fs, A2.Fmax, A2.Fw, A2.Rpm, CSng(A2.Promedios)})
            ' Compares every public property by reflection, so a property Write does not save
            ' fails here under its own name. Etiquetas is skipped because Equals would only
            ' compare list references; the lines after the loop check its items.
            For Each Obj As Object() In {New Object() {FI, FI2}, New Object() {EI, EI2}}
                For Each P In Obj(0).GetType().GetProperties()
                    If P.Name <> "Etiquetas" Then Assert.True(Equals(P.GetValue(Obj(0)), P.GetValue(Obj(1))), P.Name)
                Next
            Next
            Assert.Equal(2, EI2.Etiquetas.Count)
            Assert.Equal("Rodamiento ñ", EI2.Etiquetas(0).Nombre)
            Assert.Equal(Enums.EFrecCtUnidad.X, EI2.Etiquetas(0).Unidad)
            Assert.Equal(3.56F, EI2.Etiquetas(0).Frecuencia)
            Assert.Equal(Enums.EFrecCtUnidad.Cpm, EI2.Etiquetas(1).Unidad)
        Finally
            ' Runs even when an assertion fails; File.Delete does not throw for a missing file.
            File.Delete(F)
        End Try
    End Sub

    <Fact>
    Public Sub Read_rechaza_archivo_ausente_bvc_y_truncado_sin_tocar_los_objetos()
        Dim Bvc As String = Archivo(".bvc"), Bvt As String = Archivo(".bvt")
        Try
            File.WriteAllText(Bvc, "[SelviLor Test]" & vbCrLf & "Magnitud=ACL" & vbCrLf & "Fs=24000" & vbCrLf)
            Dim EIw As New EspInfo
            EIw.Etiquetas.Add(New Etiqueta With {.Nombre = "E"})
            ' One hundred samples and one label give a file long enough that dropping three bytes
            ' cuts it short.
            Assert.True(BVFileService.Write(Bvt, New Analisis With {.Muestras = New Single(99) {}}, New FdoInfo, EIw))
            Dim Todo As Byte() = File.ReadAllBytes(Bvt)
            Array.Resize(Todo, Todo.Length - 3)
            File.WriteAllBytes(Bvt, Todo)

            ' Three cases: a path that was never created, the .bvc text file, and the truncated
            ' .bvt.
            For Each F As String In {Archivo(".bvt"), Bvc, Bvt}
                ' Each object gets the value 7 in one field, so the check after Read shows whether
                ' a failed Read changed anything.
                Dim A As New Analisis With {.Fs = 7}
                Dim FI As New FdoInfo With {.EjeXMax = 7}
                Dim EI As New EspInfo With {.FrecSup = 7}
                Assert.False(BVFileService.Read(F, A, FI, EI), F)
                Assert.Equal({7.0F, 7.0F, 7.0F}, {A.Fs, FI.EjeXMax, EI.FrecSup})
                Assert.Equal(0, EI.Etiquetas.Count)
            Next

            ' Write refuses a place it can't write to.
            Assert.False(BVFileService.Write(Path.Combine(Bvc, "x.bvt"), New Analisis, New FdoInfo, New EspInfo))
        Finally
            File.Delete(Bvc)
            File.Delete(Bvt)
        End Try
    End Sub

End Class
