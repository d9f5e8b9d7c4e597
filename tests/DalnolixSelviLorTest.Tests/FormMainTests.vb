Imports System.IO
Imports Dalnolix.SelviLor
Imports Dalnolix.SelviLor.Test.Entitys

Public Class FormMainTests

    ''' <summary>
    ''' Searches the form's whole control tree (the True argument makes Find recursive) and casts
    ''' the first match to T. A missing name throws IndexOutOfRangeException, and a wrong type
    ''' throws InvalidCastException. The other test classes reuse it through FormMainTests.Control.
    ''' </summary>
    Friend Shared Function Control(Of T As Control)(ByVal F As Form, ByVal Nombre As String) As T
        Return DirectCast(F.Controls.Find(Nombre, True)(0), T)
    End Function

    <Fact>
    Public Sub Arranca_con_menu_barra_graficos_y_panel_de_medicion()
        ' An empty argument array means no file is named on the command line, so the form starts
        ' unconnected and with nothing loaded.
        Using F As New FormMain(New String() {})
            F.Show()
            ' Pumping messages lets the Load and layout handlers run before the controls are
            ' inspected.
            Application.DoEvents()
            Assert.Equal("&Archivo", F.Menu.MenuItems(0).Text)
            Assert.Equal("Desconectado", Control(Of StatusBar)(F, "SB_SelviLor").Panels(0).Text)
            Assert.True(Control(Of DiagramaDeEsp)(F, "DEsp").Visible)
            Assert.True(Control(Of DiagramaDeFdo)(F, "DFdo").Visible)
            Assert.NotEmpty(Control(Of ToolBar)(F, "TB_Esp").Buttons)
            Assert.NotEmpty(Control(Of ToolBar)(F, "TB_Fdo").Buttons)
            Assert.True(Control(Of Panel)(F, "P_Configuracion").Visible)
            ' Closing a shown modeless form disposes it, so the next assertion holds and the
            ' Dispose from Using then has nothing left to do.
            F.Close()
            Assert.True(F.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub Abre_la_medicion_nombrada_en_la_linea_de_comandos()
        ' The file name is unique per run, and the title is later expected to contain it without
        ' the .bvt extension.
        Dim Archivo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bvt")
        Dim Muestras(1023) As Single
        For i As Integer = 0 To 1023
            ' Worked number: a 100 Hz sine sampled at 2560 Hz has a period of 25.6 samples, so the
            ' 1024 samples hold exactly 40 cycles.
            Muestras(i) = CSng(Math.Sin(2 * Math.PI * 100 * i / 2560))
        Next
        Dim A As New Analisis With {.Fecha = Now, .Magnitud = Enums.EMagnitud.Aceleracion, .Muestras = Muestras, .Fs = 2560,
            .Lineas = New Single() {0, 0.1F, 1, 0.1F}, .Fmax = 1000, .Fw = 1.5F, .Promedios = 3}
        ' The file must exist before the form is built, because the form opens it from the
        ' command-line arguments.
        Assert.True(BVFileService.Write(Archivo, A, New FdoInfo, New EspInfo))
        Try
            Using F As New FormMain(New String() {Archivo})
                F.Show()
                Application.DoEvents()
                Assert.Contains(Path.GetFileNameWithoutExtension(Archivo), F.Text)
                Assert.Equal(Muestras, Control(Of DiagramaDeFdo)(F, "DFdo").Muestras)
                Assert.Equal(A.Lineas, Control(Of DiagramaDeEsp)(F, "DEsp").Lineas)
                ' Archivo > Guardar writes the opened file back with its average count.
                F.Menu.MenuItems(0).MenuItems(1).PerformClick()
                ' A fresh Analisis is filled from disk, so Promedios = 3 can only come from what
                ' the save wrote.
                Dim Leido As New Analisis
                Assert.True(BVFileService.Read(Archivo, Leido, New FdoInfo, New EspInfo))
                Assert.Equal(3, Leido.Promedios)
            End Using
        Finally
            ' Runs even when an assertion fails, so no temporary file is left behind.
            File.Delete(Archivo)
        End Try
    End Sub

    <Fact>
    Public Sub Aplica_la_configuracion_bvc_nombrada_en_la_linea_de_comandos()
        Dim Archivo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bvc")
        Assert.True(BVCfgService.Save(Archivo, New BVCfgService.MedCfg With {.Magnitud = BVCfgService.MedCfg.EMag.Velocidad,
            .Analisis = BVCfgService.MedCfg.EAnl.Fdo, .Fmax = 5000, .Lineas = 800, .Fs = 6000, .Muestras = 4096,
            .Ventana = BVCfgService.MedCfg.EVen.FlatTop, .Promedios = 3, .Sensibilidad = 100, .VelFmin = 5, .EnvFInf = 1000, .EnvFSup = 5000}))
        Try
            Using F As New FormMain(New String() {Archivo})
                F.Show()
                Application.DoEvents()
                ' The test expects Velocidad, Fdo and Fmax 5000 each to select the second entry
                ' (index 1) of their combo box.
                Assert.Equal({1, 1, 1}, {Control(Of ComboBox)(F, "CB_Variable").SelectedIndex, Control(Of ComboBox)(F, "CB_Anl").SelectedIndex,
                                         Control(Of ComboBox)(F, "CB_FMax").SelectedIndex})
            End Using
        Finally
            File.Delete(Archivo)
        End Try
    End Sub

End Class
