Imports System.IO

Public Class IniDataTests

    ''' <summary>
    ''' The program's side of BV.Test.INI, run in an AppDomain of its own so that BVTestService loads
    ''' the file there as it does when the program starts.
    ''' </summary>
    Public Class Programa
        Inherits MarshalByRefObject

        ''' <summary>
        ''' Replaces the whole list with one entry per array, taking Nombre, Direccion and
        ''' Predeterminado in that order, and then writes the file. Plain object arrays are used
        ''' because their contents are copied by value across the domain boundary.
        ''' </summary>
        Public Sub Guardar(ByVal Lista As Object()())
            BVTestService.SelviLors.Clear()
            For Each E As Object() In Lista
                BVTestService.SelviLors.Add(New BVTestService.BVCfg With {.Nombre = E(0), .Direccion = E(1), .Predeterminado = E(2)})
            Next
            BVTestService.Save()
        End Sub

        ''' <summary>
        ''' Returns the same triple layout that Guardar takes, so the result can be compared
        ''' directly with the input list.
        ''' </summary>
        Public Function Leer() As Object()()
            Dim Lista As New List(Of Object())
            For Each C As BVTestService.BVCfg In BVTestService.SelviLors
                Lista.Add(New Object() {C.Nombre, C.Direccion, C.Predeterminado})
            Next
            Return Lista.ToArray()
        End Function
    End Class

    ''' <summary>
    ''' Creates a domain with the current domain's setup information and returns a proxy to a
    ''' Programa created in it. Dominio is ByRef so the caller can unload the domain.
    ''' </summary>
    Private Shared Function Arrancar(ByRef Dominio As AppDomain) As Programa
        Dominio = AppDomain.CreateDomain("Programa", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Return DirectCast(Dominio.CreateInstanceAndUnwrap(GetType(Programa).Assembly.FullName, GetType(Programa).FullName), Programa)
    End Function

    <Fact>
    Public Sub Lista_de_analizadores_se_guarda_en_BV_Test_INI_y_se_lee_al_arrancar()
        Dim Archivo As String = Path.Combine(Application.StartupPath, "BV.Test.INI")
        ' Keeps any existing INI file byte for byte so the Finally block can restore it.
        Dim Antes As Byte() = If(File.Exists(Archivo), File.ReadAllBytes(Archivo), Nothing)
        ' The addresses are Long values, two of them wider than 32 bits, and the accented name
        ' checks how the text encoding survives a round trip.
        Dim Lista As Object()() = {New Object() {"Bomba 1", &H12A1B2C3D4L, False},
                                   New Object() {"Compresor Nº 2 ñ", &HFFEEDDCCBBAAL, True},
                                   New Object() {"Ventilador", 1L, False}}
        Dim D1 As AppDomain = Nothing, D2 As AppDomain = Nothing
        Try
            Arrancar(D1).Guardar(Lista)
            ' Unloading the first domain drops its shared state, so the second domain can only get
            ' the list by reading the file at startup.
            AppDomain.Unload(D1)
            Assert.Contains("Nombre=Compresor Nº 2 ñ", File.ReadAllText(Archivo))
            ' The comparison is element by element, so types matter: the addresses must come back
            ' as Long and the flags as Boolean.
            Assert.Equal(Lista, Arrancar(D2).Leer())
        Finally
            If D2 IsNot Nothing Then AppDomain.Unload(D2)
            ' Puts the environment back: a file that did not exist is removed, and a file that did
            ' exist is rewritten.
            If Antes Is Nothing Then File.Delete(Archivo) Else File.WriteAllBytes(Archivo, Antes)
        End Try
    End Sub

    ''' <summary>
    ''' Una tecla en la lista de FormSelviLors no abre un mensaje; un Timer cierra el que se abra.
    ''' </summary>
    <Fact>
    Public Sub Una_tecla_en_la_lista_de_analizadores_no_abre_un_mensaje()
        Using F As New FormSelviLors(), T As New Timer With {.Interval = 300}
            F.Show()
            Dim Mensajes As Integer = 0
            ' The Tick handler counts and closes every open form other than F. A modal message box
            ' keeps pumping messages, so this handler still runs while it is open.
            AddHandler T.Tick, Sub()
                                   For Each Otra As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                       If Otra IsNot F Then Mensajes += 1 : Otra.Close()
                                   Next
                               End Sub
            T.Start()
            Dim Lista As ListView = FormMainTests.Control(Of ListView)(F, "LV_SelviLors")
            ' OnKeyPress is protected, so reflection calls it directly to simulate a key press
            ' without giving focus. If a message box opened, this call would block until the Timer
            ' closed it and counted it.
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Lista, New Object() {New KeyPressEventArgs("a"c)})
            Assert.Equal(0, Mensajes)
        End Using
    End Sub

    <Fact>
    Public Sub Configuracion_bvc_se_guarda_y_se_carga_con_BVCfgService()
        ' The space and the accented character in the name test that such paths can be saved and
        ' loaded.
        Dim Archivo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & " medición.bvc")
        Dim Cfg As New BVCfgService.MedCfg With {.Magnitud = BVCfgService.MedCfg.EMag.Envolvente, .Analisis = BVCfgService.MedCfg.EAnl.Fdo,
            .Fmax = 2500.5F, .Lineas = 800, .Fs = 6000, .Muestras = 4096, .Ventana = BVCfgService.MedCfg.EVen.FlatTop, .Promedios = 3,
            .Sensibilidad = 10.2F, .VelFmin = 2.5F, .EnvFInf = 500, .EnvFSup = 10000}
        Try
            Assert.True(BVCfgService.Save(Archivo, Cfg))
            Dim Leida As BVCfgService.MedCfg = BVCfgService.Load(Archivo)
            ' Every public property is compared through reflection, so a property added later is
            ' covered too. Equals(Object, Object) compares the boxed values, and the property name
            ' is shown in any failure message.
            For Each P In GetType(BVCfgService.MedCfg).GetProperties()
                Assert.True(Equals(P.GetValue(Cfg), P.GetValue(Leida)), P.Name)
            Next
        Finally
            File.Delete(Archivo)
        End Try
    End Sub

    <Fact>
    Public Sub Bvc_sin_seccion_da_Nothing_y_un_codigo_desconocido_cae_a_su_valor_por_defecto()
        Dim Archivo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bvc")
        Try
            ' A file with only some other section makes Load return Nothing.
            File.WriteAllText(Archivo, "[Otra]" & vbCrLf & "Magnitud=VEL" & vbCrLf)
            Assert.Null(BVCfgService.Load(Archivo))
            ' Unknown codes fall back to defaults: XYZ gives Aceleracion, FFT gives Esp and KAI
            ' gives Hanning.
            File.AppendAllText(Archivo, "[SelviLor Test]" & vbCrLf & "Magnitud=XYZ" & vbCrLf & "Analisis=FFT" & vbCrLf & "Ventana=KAI" & vbCrLf & "Fmax=800" & vbCrLf)
            Dim Leida As BVCfgService.MedCfg = BVCfgService.Load(Archivo)
            Assert.Equal(BVCfgService.MedCfg.EMag.Aceleracion, Leida.Magnitud)
            Assert.Equal(BVCfgService.MedCfg.EAnl.Esp, Leida.Analisis)
            Assert.Equal(BVCfgService.MedCfg.EVen.Hanning, Leida.Ventana)
            ' Fmax is read as written, while Lineas, which is absent from the section, takes its
            ' default of 3200.
            Assert.Equal({800.0F, 3200.0F}, {Leida.Fmax, CSng(Leida.Lineas)})
        Finally
            File.Delete(Archivo)
        End Try
    End Sub

End Class
