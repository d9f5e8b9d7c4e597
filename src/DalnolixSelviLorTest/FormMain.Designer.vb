Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormMain))
        Me.P_Fdo = New System.Windows.Forms.Panel
        Me.DFdo = New DiagramaDeFdo
        Me.CM_Fdo = New System.Windows.Forms.ContextMenu
        Me.MI_Fdo_EscX_Cambiar = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_EscY_Cambiar = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_EscY_Ajustar = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_CursorPrincipal = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_CursorSecundario = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_CursorPeridico = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_Separador1 = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_Selector = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_ZoomSelector = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_VerTodo = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_ZoomMas = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_ZoomMenos = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_Separador2 = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_Copiar = New System.Windows.Forms.MenuItem
        Me.MI_Fdo_CopiarTablas = New System.Windows.Forms.MenuItem
        Me.TB_Fdo = New System.Windows.Forms.ToolBar
        Me.TBB_Fdo_Selector = New System.Windows.Forms.ToolBarButton
        Me.TBB_Fdo_ZoomSelector = New System.Windows.Forms.ToolBarButton
        Me.TBB_Fdo_Autoescalar = New System.Windows.Forms.ToolBarButton
        Me.TBB_Fdo_ZoomMenos = New System.Windows.Forms.ToolBarButton
        Me.TBB_Fdo_ZoomMas = New System.Windows.Forms.ToolBarButton
        Me.TBB_Fdo_Separador1 = New System.Windows.Forms.ToolBarButton
        Me.TBB_Fdo_CursorPrincipal = New System.Windows.Forms.ToolBarButton
        Me.TBB_Fdo_CursorSecundario = New System.Windows.Forms.ToolBarButton
        Me.TBB_Fdo_CursorPeriodico = New System.Windows.Forms.ToolBarButton
        Me.TBB_Fdo_Separador2 = New System.Windows.Forms.ToolBarButton
        Me.TBB_Fdo_Escuchar = New System.Windows.Forms.ToolBarButton
        Me.IL_Fdo = New System.Windows.Forms.ImageList(Me.components)
        Me.L_Fdo = New System.Windows.Forms.Label
        Me.P_Esp = New System.Windows.Forms.Panel
        Me.DEsp = New DiagramaDeEsp
        Me.CM_Esp = New System.Windows.Forms.ContextMenu
        Me.MI_Esp_EscFrec_Cambiar = New System.Windows.Forms.MenuItem
        Me.MI_Esp_EscY_Cambiar = New System.Windows.Forms.MenuItem
        Me.MI_Esp_EscY_Ajustar = New System.Windows.Forms.MenuItem
        Me.MI_Esp_Cursor = New System.Windows.Forms.MenuItem
        Me.MI_Esp_CursorArm = New System.Windows.Forms.MenuItem
        Me.MI_Esp_CursorBandas = New System.Windows.Forms.MenuItem
        Me.MI_Esp_CursorPicos = New System.Windows.Forms.MenuItem
        Me.MI_Esp_Separador1 = New System.Windows.Forms.MenuItem
        Me.MI_Esp_Selector = New System.Windows.Forms.MenuItem
        Me.MI_Esp_ZoomSelector = New System.Windows.Forms.MenuItem
        Me.MI_Esp_VerTodo = New System.Windows.Forms.MenuItem
        Me.MI_Esp_ZoomMas = New System.Windows.Forms.MenuItem
        Me.MI_Esp_ZoomMenos = New System.Windows.Forms.MenuItem
        Me.MI_Esp_Separador2 = New System.Windows.Forms.MenuItem
        Me.MI_Esp_BuscarMaximo = New System.Windows.Forms.MenuItem
        Me.MI_Esp_EtiquetasEditar = New System.Windows.Forms.MenuItem
        Me.MI_Esp_RpmAjustar = New System.Windows.Forms.MenuItem
        Me.MI_Esp_EtiquetasVer = New System.Windows.Forms.MenuItem
        Me.MI_Esp_VerEscalaDeOrdenes = New System.Windows.Forms.MenuItem
        Me.MI_Esp_EscalaFrecHz = New System.Windows.Forms.MenuItem
        Me.MI_Esp_EscalaAmpLin = New System.Windows.Forms.MenuItem
        Me.MI_Esp_Separador3 = New System.Windows.Forms.MenuItem
        Me.MI_Esp_Copiar = New System.Windows.Forms.MenuItem
        Me.MI_Esp_CopiarTablas = New System.Windows.Forms.MenuItem
        Me.TB_Esp = New System.Windows.Forms.ToolBar
        Me.TBB_Esp_Selector = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_ZoomSelector = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_AutoEscalar = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_ZoomMenos = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_ZoomMas = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_Separador1 = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_CursorPrincipal = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_CursorArmonicas = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_CursorBandas = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_CursorPicos = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_Separador2 = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_BuscarMaximo = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_EtiquetasEditar = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_AjustarRpm = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_Separador3 = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_EtiquetasVer = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_Ordenes = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_UnidadF = New System.Windows.Forms.ToolBarButton
        Me.TBB_Esp_EscalaVertical = New System.Windows.Forms.ToolBarButton
        Me.IL_Esp = New System.Windows.Forms.ImageList(Me.components)
        Me.P_EspTitulo = New System.Windows.Forms.Panel
        Me.L_Esp = New System.Windows.Forms.Label
        Me.GB_Comunicacion = New System.Windows.Forms.GroupBox
        Me.B_BVCfg = New System.Windows.Forms.Button
        Me.CB_SelviLors = New System.Windows.Forms.ComboBox
        Me.B_Conectar = New System.Windows.Forms.Button
        Me.B_Desconectar = New System.Windows.Forms.Button
        Me.GB_Configuracion = New System.Windows.Forms.GroupBox
        Me.CB_Lineas = New System.Windows.Forms.ComboBox
        Me.CB_Anl = New System.Windows.Forms.ComboBox
        Me.L_Analisis = New System.Windows.Forms.Label
        Me.NB_Promedios = New NumericBox
        Me.B_Configurar = New System.Windows.Forms.Button
        Me.L_OverLoad = New System.Windows.Forms.Label
        Me.L_Promediar = New System.Windows.Forms.Label
        Me.L_ProgresoTransmision = New System.Windows.Forms.Label
        Me.PB_Transmision = New System.Windows.Forms.ProgressBar
        Me.L_ProgresoMedicion = New System.Windows.Forms.Label
        Me.PB_Medicion = New System.Windows.Forms.ProgressBar
        Me.CB_Ventana = New System.Windows.Forms.ComboBox
        Me.L_Ventana = New System.Windows.Forms.Label
        Me.CB_Variable = New System.Windows.Forms.ComboBox
        Me.B_MedirStart = New System.Windows.Forms.Button
        Me.L_Variable = New System.Windows.Forms.Label
        Me.NB_Muestras = New NumericBox
        Me.B_MedirStop = New System.Windows.Forms.Button
        Me.CB_FMax = New System.Windows.Forms.ComboBox
        Me.L_Lineas = New System.Windows.Forms.Label
        Me.L_CantMuestras = New System.Windows.Forms.Label
        Me.CB_Fs = New System.Windows.Forms.ComboBox
        Me.L_FMax = New System.Windows.Forms.Label
        Me.L_Fs = New System.Windows.Forms.Label
        Me.P_Medicion = New System.Windows.Forms.Panel
        Me.S_Vertical = New System.Windows.Forms.Splitter
        Me.P_Configuracion = New System.Windows.Forms.Panel
        Me.GB_Sensores = New System.Windows.Forms.GroupBox
        Me.L_FallaSensor = New System.Windows.Forms.Label
        Me.L_Pol1 = New System.Windows.Forms.Label
        Me.SB_SelviLor = New System.Windows.Forms.StatusBar
        Me.SBP_Estado = New System.Windows.Forms.StatusBarPanel
        Me.SBP_SelviLor = New System.Windows.Forms.StatusBarPanel
        Me.SBP_Addr = New System.Windows.Forms.StatusBarPanel
        Me.SBP_SerialNumber = New System.Windows.Forms.StatusBarPanel
        Me.SBP_Tension = New System.Windows.Forms.StatusBarPanel
        Me.SBP_Carga = New System.Windows.Forms.StatusBarPanel
        Me.SBP_Barra = New System.Windows.Forms.StatusBarPanel
        Me.MM_Menu = New System.Windows.Forms.MainMenu
        Me.MI_Archivo = New System.Windows.Forms.MenuItem
        Me.MI_Abrir = New System.Windows.Forms.MenuItem
        Me.MI_Guardar = New System.Windows.Forms.MenuItem
        Me.MI_GuardarComo = New System.Windows.Forms.MenuItem
        Me.MI_Separador1 = New System.Windows.Forms.MenuItem
        Me.MI_Cfg_Cargar = New System.Windows.Forms.MenuItem
        Me.MI_Cfg_Guargar = New System.Windows.Forms.MenuItem
        Me.MI_Separador2 = New System.Windows.Forms.MenuItem
        Me.MI_Imprimir = New System.Windows.Forms.MenuItem
        Me.MI_Separador3 = New System.Windows.Forms.MenuItem
        Me.MI_Salir = New System.Windows.Forms.MenuItem
        Me.PDocument = New System.Drawing.Printing.PrintDocument
        Me.MI_Encabezado = New System.Windows.Forms.MenuItem
        Me.P_Fdo.SuspendLayout()
        Me.P_Esp.SuspendLayout()
        Me.P_EspTitulo.SuspendLayout()
        Me.GB_Comunicacion.SuspendLayout()
        Me.GB_Configuracion.SuspendLayout()
        Me.P_Medicion.SuspendLayout()
        Me.P_Configuracion.SuspendLayout()
        Me.GB_Sensores.SuspendLayout()
        CType(Me.SBP_Estado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP_SelviLor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP_Addr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP_SerialNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP_Tension, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP_Carga, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP_Barra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'P_Fdo
        '
        Me.P_Fdo.Controls.Add(Me.DFdo)
        Me.P_Fdo.Controls.Add(Me.TB_Fdo)
        Me.P_Fdo.Controls.Add(Me.L_Fdo)
        Me.P_Fdo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.P_Fdo.Location = New System.Drawing.Point(0, 332)
        Me.P_Fdo.Name = "P_Fdo"
        Me.P_Fdo.Size = New System.Drawing.Size(652, 206)
        Me.P_Fdo.TabIndex = 0
        '
        'DFdo
        '
        Me.DFdo.ContextMenu = Me.CM_Fdo
        Me.DFdo.CursorPerdDelta = 0.02!
        Me.DFdo.CursorPerdVisible = False
        Me.DFdo.CursorPerdX = 0!
        Me.DFdo.CursorPpalVisible = False
        Me.DFdo.CursorPpalX = 0!
        Me.DFdo.CursorSecdVisible = False
        Me.DFdo.CursorSecdX = 0!
        Me.DFdo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DFdo.EjeXMax = 1!
        Me.DFdo.EjeXMin = 0!
        Me.DFdo.EjeYMax = 10!
        Me.DFdo.Fs = 0!
        Me.DFdo.Intervalo = 1!
        Me.DFdo.LeyendaX = Nothing
        Me.DFdo.LeyendaY = Nothing
        Me.DFdo.Location = New System.Drawing.Point(0, 60)
        Me.DFdo.Margen = 5
        Me.DFdo.Muestras = Nothing
        Me.DFdo.Name = "DFdo"
        Me.DFdo.Nombre = Nothing
        Me.DFdo.SelectorVisible = False
        Me.DFdo.Size = New System.Drawing.Size(652, 146)
        Me.DFdo.TabIndex = 2
        Me.DFdo.TituloRefCursor = Nothing
        Me.DFdo.TituloRefCursorPeriodico = Nothing
        Me.DFdo.TituloRefGeneral = Nothing
        Me.DFdo.TituloRefSelector = Nothing
        Me.DFdo.Triggers = Nothing
        Me.DFdo.TriggersVisible = False
        Me.DFdo.UnidadX = Nothing
        Me.DFdo.UnidadY = Nothing
        Me.DFdo.ValorCaracteristico = DiagramaDeFdo.EValorCart.Rms
        Me.DFdo.Xmax = 0!
        Me.DFdo.Xmin = 0!
        '
        'CM_Fdo
        '
        Me.CM_Fdo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_Fdo_EscX_Cambiar, Me.MI_Fdo_EscY_Cambiar, Me.MI_Fdo_EscY_Ajustar, Me.MI_Fdo_CursorPrincipal, Me.MI_Fdo_CursorSecundario, Me.MI_Fdo_CursorPeridico, Me.MI_Fdo_Separador1, Me.MI_Fdo_Selector, Me.MI_Fdo_ZoomSelector, Me.MI_Fdo_VerTodo, Me.MI_Fdo_ZoomMas, Me.MI_Fdo_ZoomMenos, Me.MI_Fdo_Separador2, Me.MI_Fdo_Copiar, Me.MI_Fdo_CopiarTablas})
        '
        'MI_Fdo_EscX_Cambiar
        '
        Me.MI_Fdo_EscX_Cambiar.Index = 0
        Me.MI_Fdo_EscX_Cambiar.Text = "Cambiar escala"
        '
        'MI_Fdo_EscY_Cambiar
        '
        Me.MI_Fdo_EscY_Cambiar.Index = 1
        Me.MI_Fdo_EscY_Cambiar.Text = "Cambiar escala"
        '
        'MI_Fdo_EscY_Ajustar
        '
        Me.MI_Fdo_EscY_Ajustar.Index = 2
        Me.MI_Fdo_EscY_Ajustar.Text = "Ajustar escala"
        '
        'MI_Fdo_CursorPrincipal
        '
        Me.MI_Fdo_CursorPrincipal.Index = 3
        Me.MI_Fdo_CursorPrincipal.Text = "Cursor Principal"
        '
        'MI_Fdo_CursorSecundario
        '
        Me.MI_Fdo_CursorSecundario.Index = 4
        Me.MI_Fdo_CursorSecundario.Text = "Cursor Secundario"
        '
        'MI_Fdo_CursorPeridico
        '
        Me.MI_Fdo_CursorPeridico.Index = 5
        Me.MI_Fdo_CursorPeridico.Text = "Cursor Periódico"
        '
        'MI_Fdo_Separador1
        '
        Me.MI_Fdo_Separador1.Index = 6
        Me.MI_Fdo_Separador1.Text = "-"
        '
        'MI_Fdo_Selector
        '
        Me.MI_Fdo_Selector.Index = 7
        Me.MI_Fdo_Selector.Text = "Selector"
        '
        'MI_Fdo_ZoomSelector
        '
        Me.MI_Fdo_ZoomSelector.Index = 8
        Me.MI_Fdo_ZoomSelector.Text = "Zoom"
        '
        'MI_Fdo_VerTodo
        '
        Me.MI_Fdo_VerTodo.Index = 9
        Me.MI_Fdo_VerTodo.Text = "Ver todo"
        '
        'MI_Fdo_ZoomMas
        '
        Me.MI_Fdo_ZoomMas.Index = 10
        Me.MI_Fdo_ZoomMas.Text = "Zoom más"
        '
        'MI_Fdo_ZoomMenos
        '
        Me.MI_Fdo_ZoomMenos.Index = 11
        Me.MI_Fdo_ZoomMenos.Text = "Zoom menos"
        '
        'MI_Fdo_Separador2
        '
        Me.MI_Fdo_Separador2.Index = 12
        Me.MI_Fdo_Separador2.Text = "-"
        '
        'MI_Fdo_Copiar
        '
        Me.MI_Fdo_Copiar.Index = 13
        Me.MI_Fdo_Copiar.Text = "Copiar"
        '
        'MI_Fdo_CopiarTablas
        '
        Me.MI_Fdo_CopiarTablas.Index = 14
        Me.MI_Fdo_CopiarTablas.Text = "Copiar referencias"
        '
        'TB_Fdo
        '
        Me.TB_Fdo.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TB_Fdo.AutoSize = False
        Me.TB_Fdo.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB_Fdo_Selector, Me.TBB_Fdo_ZoomSelector, Me.TBB_Fdo_Autoescalar, Me.TBB_Fdo_ZoomMenos, Me.TBB_Fdo_ZoomMas, Me.TBB_Fdo_Separador1, Me.TBB_Fdo_CursorPrincipal, Me.TBB_Fdo_CursorSecundario, Me.TBB_Fdo_CursorPeriodico, Me.TBB_Fdo_Separador2, Me.TBB_Fdo_Escuchar})
        Me.TB_Fdo.DropDownArrows = True
        Me.TB_Fdo.ImageList = Me.IL_Fdo
        Me.TB_Fdo.Location = New System.Drawing.Point(0, 20)
        Me.TB_Fdo.Name = "TB_Fdo"
        Me.TB_Fdo.ShowToolTips = True
        Me.TB_Fdo.Size = New System.Drawing.Size(652, 40)
        Me.TB_Fdo.TabIndex = 1
        Me.TB_Fdo.Wrappable = False
        '
        'TBB_Fdo_Selector
        '
        Me.TBB_Fdo_Selector.ImageIndex = 0
        Me.TBB_Fdo_Selector.ToolTipText = "Muestra u oculta el selector"
        '
        'TBB_Fdo_ZoomSelector
        '
        Me.TBB_Fdo_ZoomSelector.Enabled = False
        Me.TBB_Fdo_ZoomSelector.ImageIndex = 1
        Me.TBB_Fdo_ZoomSelector.ToolTipText = "Realizar zoom en la zona seleccionada"
        '
        'TBB_Fdo_Autoescalar
        '
        Me.TBB_Fdo_Autoescalar.Enabled = False
        Me.TBB_Fdo_Autoescalar.ImageIndex = 4
        Me.TBB_Fdo_Autoescalar.ToolTipText = "Autoescala el gráfico"
        '
        'TBB_Fdo_ZoomMenos
        '
        Me.TBB_Fdo_ZoomMenos.ImageIndex = 2
        Me.TBB_Fdo_ZoomMenos.ToolTipText = "Zoom menos"
        '
        'TBB_Fdo_ZoomMas
        '
        Me.TBB_Fdo_ZoomMas.ImageIndex = 3
        Me.TBB_Fdo_ZoomMas.ToolTipText = "Zoom más"
        '
        'TBB_Fdo_Separador1
        '
        Me.TBB_Fdo_Separador1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB_Fdo_CursorPrincipal
        '
        Me.TBB_Fdo_CursorPrincipal.ImageIndex = 5
        Me.TBB_Fdo_CursorPrincipal.ToolTipText = "Muestra u oculta el cursor principal"
        '
        'TBB_Fdo_CursorSecundario
        '
        Me.TBB_Fdo_CursorSecundario.ImageIndex = 6
        Me.TBB_Fdo_CursorSecundario.ToolTipText = "Muestra u oculta el cursor de armónicas"
        '
        'TBB_Fdo_CursorPeriodico
        '
        Me.TBB_Fdo_CursorPeriodico.ImageIndex = 7
        Me.TBB_Fdo_CursorPeriodico.ToolTipText = "Muestra u oculta el cursor de bandas laterales"
        '
        'TBB_Fdo_Separador2
        '
        Me.TBB_Fdo_Separador2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB_Fdo_Escuchar
        '
        Me.TBB_Fdo_Escuchar.Enabled = False
        Me.TBB_Fdo_Escuchar.ImageIndex = 8
        Me.TBB_Fdo_Escuchar.ToolTipText = "Escuchar la forma de onda"
        '
        'IL_Fdo
        '
        Me.IL_Fdo.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.IL_Fdo.ImageSize = New System.Drawing.Size(32, 32)
        Me.IL_Fdo.ImageStream = CType(resources.GetObject("IL_Fdo.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IL_Fdo.TransparentColor = System.Drawing.Color.Transparent
        '
        'L_Fdo
        '
        Me.L_Fdo.BackColor = System.Drawing.Color.LightSteelBlue
        Me.L_Fdo.Dock = System.Windows.Forms.DockStyle.Top
        Me.L_Fdo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Fdo.ForeColor = System.Drawing.Color.Black
        Me.L_Fdo.Location = New System.Drawing.Point(0, 0)
        Me.L_Fdo.Name = "L_Fdo"
        Me.L_Fdo.Size = New System.Drawing.Size(652, 20)
        Me.L_Fdo.TabIndex = 0
        Me.L_Fdo.Text = " FORMA DE ONDA"
        Me.L_Fdo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'P_Esp
        '
        Me.P_Esp.Controls.Add(Me.DEsp)
        Me.P_Esp.Controls.Add(Me.TB_Esp)
        Me.P_Esp.Controls.Add(Me.P_EspTitulo)
        Me.P_Esp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_Esp.Location = New System.Drawing.Point(0, 0)
        Me.P_Esp.Name = "P_Esp"
        Me.P_Esp.Size = New System.Drawing.Size(652, 332)
        Me.P_Esp.TabIndex = 2
        '
        'DEsp
        '
        Me.DEsp.ContextMenu = Me.CM_Esp
        Me.DEsp.CursorArmFrec = 83.33334!
        Me.DEsp.CursorArmVisible = False
        Me.DEsp.CursorBandasDelta = 100!
        Me.DEsp.CursorBandasFrec = 0!
        Me.DEsp.CursorBandasVisible = False
        Me.DEsp.CursorFrec = 0!
        Me.DEsp.CursorPicosNivel = 0!
        Me.DEsp.CursorPicosVisible = False
        Me.DEsp.CursorVisible = False
        Me.DEsp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DEsp.EjeYLogMax = 100!
        Me.DEsp.EjeYLogMin = 0.001!
        Me.DEsp.EjeYMax = 10!
        Me.DEsp.EscalaAmp = DiagramaDeEsp.EscAmp.Lineal
        Me.DEsp.EtiquetasVisibles = False
        Me.DEsp.Fmax = 0!
        Me.DEsp.FrecInf = 0!
        Me.DEsp.FrecSup = 9999!
        Me.DEsp.Fw = 0!
        Me.DEsp.LeyendaY = Nothing
        Me.DEsp.Lineas = Nothing
        Me.DEsp.Location = New System.Drawing.Point(0, 60)
        Me.DEsp.Margen = 5
        Me.DEsp.Name = "DEsp"
        Me.DEsp.Nombre = Nothing
        Me.DEsp.OrdenVisible = False
        Me.DEsp.RefFmax = 0!
        Me.DEsp.RefLineas = Nothing
        Me.DEsp.RefNombre = Nothing
        Me.DEsp.RefVisible = False
        Me.DEsp.Rpm = 0!
        Me.DEsp.SelectorVisible = False
        Me.DEsp.Size = New System.Drawing.Size(652, 272)
        Me.DEsp.TabIndex = 2
        Me.DEsp.TituloRefCursor = Nothing
        Me.DEsp.TituloRefCursorArm = Nothing
        Me.DEsp.TituloRefCursorBandas = Nothing
        Me.DEsp.TituloRefCursorPicos = Nothing
        Me.DEsp.TituloRefEtiquetas = Nothing
        Me.DEsp.TituloRefGeneral = Nothing
        Me.DEsp.TituloRefSelector = Nothing
        Me.DEsp.UnidadF = DiagramaDeEsp.UndFrec.Hz
        Me.DEsp.UnidadY = Nothing
        '
        'CM_Esp
        '
        Me.CM_Esp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_Esp_EscFrec_Cambiar, Me.MI_Esp_EscY_Cambiar, Me.MI_Esp_EscY_Ajustar, Me.MI_Esp_Cursor, Me.MI_Esp_CursorArm, Me.MI_Esp_CursorBandas, Me.MI_Esp_CursorPicos, Me.MI_Esp_Separador1, Me.MI_Esp_Selector, Me.MI_Esp_ZoomSelector, Me.MI_Esp_VerTodo, Me.MI_Esp_ZoomMas, Me.MI_Esp_ZoomMenos, Me.MI_Esp_Separador2, Me.MI_Esp_BuscarMaximo, Me.MI_Esp_EtiquetasEditar, Me.MI_Esp_RpmAjustar, Me.MI_Esp_EtiquetasVer, Me.MI_Esp_VerEscalaDeOrdenes, Me.MI_Esp_EscalaFrecHz, Me.MI_Esp_EscalaAmpLin, Me.MI_Esp_Separador3, Me.MI_Esp_Copiar, Me.MI_Esp_CopiarTablas})
        '
        'MI_Esp_EscFrec_Cambiar
        '
        Me.MI_Esp_EscFrec_Cambiar.Index = 0
        Me.MI_Esp_EscFrec_Cambiar.Text = "Cambiar escala"
        '
        'MI_Esp_EscY_Cambiar
        '
        Me.MI_Esp_EscY_Cambiar.Index = 1
        Me.MI_Esp_EscY_Cambiar.Text = "Cambiar escala"
        '
        'MI_Esp_EscY_Ajustar
        '
        Me.MI_Esp_EscY_Ajustar.Index = 2
        Me.MI_Esp_EscY_Ajustar.Text = "Ajustar escala"
        '
        'MI_Esp_Cursor
        '
        Me.MI_Esp_Cursor.Index = 3
        Me.MI_Esp_Cursor.Text = "Cursor"
        '
        'MI_Esp_CursorArm
        '
        Me.MI_Esp_CursorArm.Index = 4
        Me.MI_Esp_CursorArm.Text = "Cursor de armónicos"
        '
        'MI_Esp_CursorBandas
        '
        Me.MI_Esp_CursorBandas.Index = 5
        Me.MI_Esp_CursorBandas.Text = "Cursor de bandas laterales"
        '
        'MI_Esp_CursorPicos
        '
        Me.MI_Esp_CursorPicos.Index = 6
        Me.MI_Esp_CursorPicos.Text = "Cursor de picos"
        '
        'MI_Esp_Separador1
        '
        Me.MI_Esp_Separador1.Index = 7
        Me.MI_Esp_Separador1.Text = "-"
        '
        'MI_Esp_Selector
        '
        Me.MI_Esp_Selector.Index = 8
        Me.MI_Esp_Selector.Text = "Selector"
        '
        'MI_Esp_ZoomSelector
        '
        Me.MI_Esp_ZoomSelector.Index = 9
        Me.MI_Esp_ZoomSelector.Text = "Zoom"
        '
        'MI_Esp_VerTodo
        '
        Me.MI_Esp_VerTodo.Index = 10
        Me.MI_Esp_VerTodo.Text = "Ver todo"
        '
        'MI_Esp_ZoomMas
        '
        Me.MI_Esp_ZoomMas.Index = 11
        Me.MI_Esp_ZoomMas.Text = "Zoom más"
        '
        'MI_Esp_ZoomMenos
        '
        Me.MI_Esp_ZoomMenos.Index = 12
        Me.MI_Esp_ZoomMenos.Text = "Zoom menos"
        '
        'MI_Esp_Separador2
        '
        Me.MI_Esp_Separador2.Index = 13
        Me.MI_Esp_Separador2.Text = "-"
        '
        'MI_Esp_BuscarMaximo
        '
        Me.MI_Esp_BuscarMaximo.Index = 14
        Me.MI_Esp_BuscarMaximo.Text = "Aproximar el cursor al máximo"
        '
        'MI_Esp_EtiquetasEditar
        '
        Me.MI_Esp_EtiquetasEditar.Index = 15
        Me.MI_Esp_EtiquetasEditar.Text = "Editar etiquetas"
        '
        'MI_Esp_RpmAjustar
        '
        Me.MI_Esp_RpmAjustar.Index = 16
        Me.MI_Esp_RpmAjustar.Text = "Ajustar rpm"
        '
        'MI_Esp_EtiquetasVer
        '
        Me.MI_Esp_EtiquetasVer.Index = 17
        Me.MI_Esp_EtiquetasVer.Text = "Ver etiquetas"
        '
        'MI_Esp_VerEscalaDeOrdenes
        '
        Me.MI_Esp_VerEscalaDeOrdenes.Index = 18
        Me.MI_Esp_VerEscalaDeOrdenes.Text = "Ver escala de ordenes"
        '
        'MI_Esp_EscalaFrecHz
        '
        Me.MI_Esp_EscalaFrecHz.Index = 19
        Me.MI_Esp_EscalaFrecHz.Text = "Escala de frecuencia en Hz"
        '
        'MI_Esp_EscalaAmpLin
        '
        Me.MI_Esp_EscalaAmpLin.Index = 20
        Me.MI_Esp_EscalaAmpLin.Text = "Escala de amplitud lineal"
        '
        'MI_Esp_Separador3
        '
        Me.MI_Esp_Separador3.Index = 21
        Me.MI_Esp_Separador3.Text = "-"
        '
        'MI_Esp_Copiar
        '
        Me.MI_Esp_Copiar.Index = 22
        Me.MI_Esp_Copiar.Text = "Copiar"
        '
        'MI_Esp_CopiarTablas
        '
        Me.MI_Esp_CopiarTablas.Index = 23
        Me.MI_Esp_CopiarTablas.Text = "Copiar referencias"
        '
        'TB_Esp
        '
        Me.TB_Esp.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TB_Esp.AutoSize = False
        Me.TB_Esp.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB_Esp_Selector, Me.TBB_Esp_ZoomSelector, Me.TBB_Esp_AutoEscalar, Me.TBB_Esp_ZoomMenos, Me.TBB_Esp_ZoomMas, Me.TBB_Esp_Separador1, Me.TBB_Esp_CursorPrincipal, Me.TBB_Esp_CursorArmonicas, Me.TBB_Esp_CursorBandas, Me.TBB_Esp_CursorPicos, Me.TBB_Esp_Separador2, Me.TBB_Esp_BuscarMaximo, Me.TBB_Esp_EtiquetasEditar, Me.TBB_Esp_AjustarRpm, Me.TBB_Esp_Separador3, Me.TBB_Esp_EtiquetasVer, Me.TBB_Esp_Ordenes, Me.TBB_Esp_UnidadF, Me.TBB_Esp_EscalaVertical})
        Me.TB_Esp.DropDownArrows = True
        Me.TB_Esp.ImageList = Me.IL_Esp
        Me.TB_Esp.Location = New System.Drawing.Point(0, 20)
        Me.TB_Esp.Name = "TB_Esp"
        Me.TB_Esp.ShowToolTips = True
        Me.TB_Esp.Size = New System.Drawing.Size(652, 40)
        Me.TB_Esp.TabIndex = 1
        Me.TB_Esp.Wrappable = False
        '
        'TBB_Esp_Selector
        '
        Me.TBB_Esp_Selector.ImageIndex = 0
        Me.TBB_Esp_Selector.ToolTipText = "Muestra u oculta el selector"
        '
        'TBB_Esp_ZoomSelector
        '
        Me.TBB_Esp_ZoomSelector.Enabled = False
        Me.TBB_Esp_ZoomSelector.ImageIndex = 1
        Me.TBB_Esp_ZoomSelector.ToolTipText = "Realizar zoom en la zona seleccionada"
        '
        'TBB_Esp_AutoEscalar
        '
        Me.TBB_Esp_AutoEscalar.Enabled = False
        Me.TBB_Esp_AutoEscalar.ImageIndex = 4
        Me.TBB_Esp_AutoEscalar.ToolTipText = "Autoescala el gráfico"
        '
        'TBB_Esp_ZoomMenos
        '
        Me.TBB_Esp_ZoomMenos.ImageIndex = 2
        Me.TBB_Esp_ZoomMenos.ToolTipText = "Zoom menos"
        '
        'TBB_Esp_ZoomMas
        '
        Me.TBB_Esp_ZoomMas.ImageIndex = 3
        Me.TBB_Esp_ZoomMas.ToolTipText = "Zoom mas"
        '
        'TBB_Esp_Separador1
        '
        Me.TBB_Esp_Separador1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB_Esp_CursorPrincipal
        '
        Me.TBB_Esp_CursorPrincipal.ImageIndex = 5
        Me.TBB_Esp_CursorPrincipal.ToolTipText = "Muestra u oculta el cursor principal"
        '
        'TBB_Esp_CursorArmonicas
        '
        Me.TBB_Esp_CursorArmonicas.ImageIndex = 6
        Me.TBB_Esp_CursorArmonicas.ToolTipText = "Muestra u oculta el cursor de armónicas"
        '
        'TBB_Esp_CursorBandas
        '
        Me.TBB_Esp_CursorBandas.ImageIndex = 8
        Me.TBB_Esp_CursorBandas.ToolTipText = "Muestra u oculta el cursor de bandas laterales"
        '
        'TBB_Esp_CursorPicos
        '
        Me.TBB_Esp_CursorPicos.ImageIndex = 7
        Me.TBB_Esp_CursorPicos.ToolTipText = "Muestra u oculta el cursor de picos superiores"
        '
        'TBB_Esp_Separador2
        '
        Me.TBB_Esp_Separador2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB_Esp_BuscarMaximo
        '
        Me.TBB_Esp_BuscarMaximo.ImageIndex = 20
        Me.TBB_Esp_BuscarMaximo.ToolTipText = "Aproxima el cursor a la frecuencia del máximo."
        '
        'TBB_Esp_EtiquetasEditar
        '
        Me.TBB_Esp_EtiquetasEditar.ImageIndex = 9
        Me.TBB_Esp_EtiquetasEditar.ToolTipText = "Agregar o quitar etiquetas"
        '
        'TBB_Esp_AjustarRpm
        '
        Me.TBB_Esp_AjustarRpm.Enabled = False
        Me.TBB_Esp_AjustarRpm.ImageIndex = 10
        Me.TBB_Esp_AjustarRpm.ToolTipText = "Colocar la rpm con la frecuencia del cursor"
        '
        'TBB_Esp_Separador3
        '
        Me.TBB_Esp_Separador3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB_Esp_EtiquetasVer
        '
        Me.TBB_Esp_EtiquetasVer.Enabled = False
        Me.TBB_Esp_EtiquetasVer.ImageIndex = 12
        Me.TBB_Esp_EtiquetasVer.ToolTipText = "Muestra u oculta las etiquetas"
        '
        'TBB_Esp_Ordenes
        '
        Me.TBB_Esp_Ordenes.Enabled = False
        Me.TBB_Esp_Ordenes.ImageIndex = 14
        Me.TBB_Esp_Ordenes.ToolTipText = "Muestra u oculta el eje de ordenes"
        '
        'TBB_Esp_UnidadF
        '
        Me.TBB_Esp_UnidadF.ImageIndex = 16
        Me.TBB_Esp_UnidadF.ToolTipText = "Cambia la escala de frecuencias"
        '
        'TBB_Esp_EscalaVertical
        '
        Me.TBB_Esp_EscalaVertical.ImageIndex = 19
        Me.TBB_Esp_EscalaVertical.ToolTipText = "Cambia la escala vertical"
        '
        'IL_Esp
        '
        Me.IL_Esp.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.IL_Esp.ImageSize = New System.Drawing.Size(32, 32)
        Me.IL_Esp.ImageStream = CType(resources.GetObject("IL_Esp.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IL_Esp.TransparentColor = System.Drawing.Color.Transparent
        '
        'P_EspTitulo
        '
        Me.P_EspTitulo.BackColor = System.Drawing.Color.LightSteelBlue
        Me.P_EspTitulo.Controls.Add(Me.L_Esp)
        Me.P_EspTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.P_EspTitulo.Location = New System.Drawing.Point(0, 0)
        Me.P_EspTitulo.Name = "P_EspTitulo"
        Me.P_EspTitulo.Size = New System.Drawing.Size(652, 20)
        Me.P_EspTitulo.TabIndex = 3
        '
        'L_Esp
        '
        Me.L_Esp.BackColor = System.Drawing.Color.LightSteelBlue
        Me.L_Esp.Dock = System.Windows.Forms.DockStyle.Left
        Me.L_Esp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Esp.ForeColor = System.Drawing.Color.Black
        Me.L_Esp.Location = New System.Drawing.Point(0, 0)
        Me.L_Esp.Name = "L_Esp"
        Me.L_Esp.Size = New System.Drawing.Size(328, 20)
        Me.L_Esp.TabIndex = 0
        Me.L_Esp.Text = " ESPECTRO"
        Me.L_Esp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GB_Comunicacion
        '
        Me.GB_Comunicacion.BackColor = System.Drawing.SystemColors.Control
        Me.GB_Comunicacion.Controls.Add(Me.B_BVCfg)
        Me.GB_Comunicacion.Controls.Add(Me.CB_SelviLors)
        Me.GB_Comunicacion.Controls.Add(Me.B_Conectar)
        Me.GB_Comunicacion.Controls.Add(Me.B_Desconectar)
        Me.GB_Comunicacion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_Comunicacion.Location = New System.Drawing.Point(8, 8)
        Me.GB_Comunicacion.Name = "GB_Comunicacion"
        Me.GB_Comunicacion.Size = New System.Drawing.Size(184, 88)
        Me.GB_Comunicacion.TabIndex = 0
        Me.GB_Comunicacion.TabStop = False
        Me.GB_Comunicacion.Text = "SelviLor"
        '
        'B_BVCfg
        '
        Me.B_BVCfg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_BVCfg.Location = New System.Drawing.Point(8, 48)
        Me.B_BVCfg.Name = "B_BVCfg"
        Me.B_BVCfg.Size = New System.Drawing.Size(80, 24)
        Me.B_BVCfg.TabIndex = 1
        Me.B_BVCfg.Text = "Configurar"
        '
        'CB_SelviLors
        '
        Me.CB_SelviLors.DisplayMember = "Nombre"
        Me.CB_SelviLors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_SelviLors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_SelviLors.Location = New System.Drawing.Point(8, 16)
        Me.CB_SelviLors.Name = "CB_SelviLors"
        Me.CB_SelviLors.Size = New System.Drawing.Size(168, 21)
        Me.CB_SelviLors.TabIndex = 0
        '
        'B_Conectar
        '
        Me.B_Conectar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Conectar.Location = New System.Drawing.Point(96, 48)
        Me.B_Conectar.Name = "B_Conectar"
        Me.B_Conectar.Size = New System.Drawing.Size(80, 24)
        Me.B_Conectar.TabIndex = 2
        Me.B_Conectar.Text = "Conectar"
        '
        'B_Desconectar
        '
        Me.B_Desconectar.Enabled = False
        Me.B_Desconectar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Desconectar.Location = New System.Drawing.Point(96, 48)
        Me.B_Desconectar.Name = "B_Desconectar"
        Me.B_Desconectar.Size = New System.Drawing.Size(80, 24)
        Me.B_Desconectar.TabIndex = 2
        Me.B_Desconectar.Text = "Desconectar"
        Me.B_Desconectar.Visible = False
        '
        'GB_Configuracion
        '
        Me.GB_Configuracion.Controls.Add(Me.CB_Lineas)
        Me.GB_Configuracion.Controls.Add(Me.CB_Anl)
        Me.GB_Configuracion.Controls.Add(Me.L_Analisis)
        Me.GB_Configuracion.Controls.Add(Me.NB_Promedios)
        Me.GB_Configuracion.Controls.Add(Me.B_Configurar)
        Me.GB_Configuracion.Controls.Add(Me.L_OverLoad)
        Me.GB_Configuracion.Controls.Add(Me.L_Promediar)
        Me.GB_Configuracion.Controls.Add(Me.L_ProgresoTransmision)
        Me.GB_Configuracion.Controls.Add(Me.PB_Transmision)
        Me.GB_Configuracion.Controls.Add(Me.L_ProgresoMedicion)
        Me.GB_Configuracion.Controls.Add(Me.PB_Medicion)
        Me.GB_Configuracion.Controls.Add(Me.CB_Ventana)
        Me.GB_Configuracion.Controls.Add(Me.L_Ventana)
        Me.GB_Configuracion.Controls.Add(Me.CB_Variable)
        Me.GB_Configuracion.Controls.Add(Me.B_MedirStart)
        Me.GB_Configuracion.Controls.Add(Me.L_Variable)
        Me.GB_Configuracion.Controls.Add(Me.NB_Muestras)
        Me.GB_Configuracion.Controls.Add(Me.B_MedirStop)
        Me.GB_Configuracion.Controls.Add(Me.CB_FMax)
        Me.GB_Configuracion.Controls.Add(Me.L_Lineas)
        Me.GB_Configuracion.Controls.Add(Me.L_CantMuestras)
        Me.GB_Configuracion.Controls.Add(Me.CB_Fs)
        Me.GB_Configuracion.Controls.Add(Me.L_FMax)
        Me.GB_Configuracion.Controls.Add(Me.L_Fs)
        Me.GB_Configuracion.Enabled = False
        Me.GB_Configuracion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_Configuracion.Location = New System.Drawing.Point(8, 104)
        Me.GB_Configuracion.Name = "GB_Configuracion"
        Me.GB_Configuracion.Size = New System.Drawing.Size(184, 304)
        Me.GB_Configuracion.TabIndex = 1
        Me.GB_Configuracion.TabStop = False
        Me.GB_Configuracion.Text = "Medición"
        '
        'CB_Lineas
        '
        Me.CB_Lineas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Lineas.Items.AddRange(New Object() {"400", "800", "1600", "3200", "6400", "12800", "25600"})
        Me.CB_Lineas.Location = New System.Drawing.Point(72, 88)
        Me.CB_Lineas.Name = "CB_Lineas"
        Me.CB_Lineas.Size = New System.Drawing.Size(104, 21)
        Me.CB_Lineas.TabIndex = 11
        '
        'CB_Anl
        '
        Me.CB_Anl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Anl.Items.AddRange(New Object() {"Espectro", "Forma de Onda"})
        Me.CB_Anl.Location = New System.Drawing.Point(72, 40)
        Me.CB_Anl.Name = "CB_Anl"
        Me.CB_Anl.Size = New System.Drawing.Size(104, 21)
        Me.CB_Anl.TabIndex = 3
        '
        'L_Analisis
        '
        Me.L_Analisis.Location = New System.Drawing.Point(8, 40)
        Me.L_Analisis.Name = "L_Analisis"
        Me.L_Analisis.Size = New System.Drawing.Size(64, 20)
        Me.L_Analisis.TabIndex = 2
        Me.L_Analisis.Text = "Análisis"
        Me.L_Analisis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NB_Promedios
        '
        Me.NB_Promedios.DecimalPlaces = 0
        Me.NB_Promedios.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_Promedios.Location = New System.Drawing.Point(72, 136)
        Me.NB_Promedios.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NB_Promedios.MaxLength = 5
        Me.NB_Promedios.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NB_Promedios.Name = "NB_Promedios"
        Me.NB_Promedios.NullEnable = True
        Me.NB_Promedios.NullText = "Ninguno"
        Me.NB_Promedios.NullValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_Promedios.Size = New System.Drawing.Size(104, 20)
        Me.NB_Promedios.TabIndex = 15
        Me.NB_Promedios.Text = "Ninguno"
        Me.NB_Promedios.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'B_Configurar
        '
        Me.B_Configurar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_Configurar.Location = New System.Drawing.Point(8, 168)
        Me.B_Configurar.Name = "B_Configurar"
        Me.B_Configurar.Size = New System.Drawing.Size(80, 24)
        Me.B_Configurar.TabIndex = 16
        Me.B_Configurar.Text = "Configurar"
        '
        'L_OverLoad
        '
        Me.L_OverLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_OverLoad.ForeColor = System.Drawing.Color.Red
        Me.L_OverLoad.Location = New System.Drawing.Point(8, 283)
        Me.L_OverLoad.Name = "L_OverLoad"
        Me.L_OverLoad.Size = New System.Drawing.Size(168, 16)
        Me.L_OverLoad.TabIndex = 23
        Me.L_OverLoad.Text = "SOBRECARGA"
        Me.L_OverLoad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.L_OverLoad.Visible = False
        '
        'L_Promediar
        '
        Me.L_Promediar.Location = New System.Drawing.Point(8, 136)
        Me.L_Promediar.Name = "L_Promediar"
        Me.L_Promediar.Size = New System.Drawing.Size(64, 20)
        Me.L_Promediar.TabIndex = 14
        Me.L_Promediar.Text = "Promedios"
        Me.L_Promediar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_ProgresoTransmision
        '
        Me.L_ProgresoTransmision.Location = New System.Drawing.Point(8, 243)
        Me.L_ProgresoTransmision.Name = "L_ProgresoTransmision"
        Me.L_ProgresoTransmision.Size = New System.Drawing.Size(168, 16)
        Me.L_ProgresoTransmision.TabIndex = 21
        Me.L_ProgresoTransmision.Text = "Progreso transmisión"
        '
        'PB_Transmision
        '
        Me.PB_Transmision.Location = New System.Drawing.Point(8, 259)
        Me.PB_Transmision.Name = "PB_Transmision"
        Me.PB_Transmision.Size = New System.Drawing.Size(168, 16)
        Me.PB_Transmision.TabIndex = 22
        '
        'L_ProgresoMedicion
        '
        Me.L_ProgresoMedicion.Location = New System.Drawing.Point(8, 203)
        Me.L_ProgresoMedicion.Name = "L_ProgresoMedicion"
        Me.L_ProgresoMedicion.Size = New System.Drawing.Size(168, 16)
        Me.L_ProgresoMedicion.TabIndex = 19
        Me.L_ProgresoMedicion.Text = "Progreso medición"
        '
        'PB_Medicion
        '
        Me.PB_Medicion.Location = New System.Drawing.Point(8, 219)
        Me.PB_Medicion.Name = "PB_Medicion"
        Me.PB_Medicion.Size = New System.Drawing.Size(168, 16)
        Me.PB_Medicion.TabIndex = 20
        '
        'CB_Ventana
        '
        Me.CB_Ventana.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Ventana.Items.AddRange(New Object() {"Rectangular", "Hanning", "FlatTop"})
        Me.CB_Ventana.Location = New System.Drawing.Point(72, 112)
        Me.CB_Ventana.Name = "CB_Ventana"
        Me.CB_Ventana.Size = New System.Drawing.Size(104, 21)
        Me.CB_Ventana.TabIndex = 13
        '
        'L_Ventana
        '
        Me.L_Ventana.Location = New System.Drawing.Point(8, 112)
        Me.L_Ventana.Name = "L_Ventana"
        Me.L_Ventana.Size = New System.Drawing.Size(64, 20)
        Me.L_Ventana.TabIndex = 12
        Me.L_Ventana.Text = "Ventana"
        Me.L_Ventana.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CB_Variable
        '
        Me.CB_Variable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Variable.Items.AddRange(New Object() {"Aceleración", "Velocidad", "Envolvente"})
        Me.CB_Variable.Location = New System.Drawing.Point(72, 16)
        Me.CB_Variable.Name = "CB_Variable"
        Me.CB_Variable.Size = New System.Drawing.Size(104, 21)
        Me.CB_Variable.TabIndex = 1
        '
        'B_MedirStart
        '
        Me.B_MedirStart.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_MedirStart.Location = New System.Drawing.Point(96, 168)
        Me.B_MedirStart.Name = "B_MedirStart"
        Me.B_MedirStart.Size = New System.Drawing.Size(80, 24)
        Me.B_MedirStart.TabIndex = 17
        Me.B_MedirStart.Text = "Medir"
        '
        'L_Variable
        '
        Me.L_Variable.Location = New System.Drawing.Point(8, 16)
        Me.L_Variable.Name = "L_Variable"
        Me.L_Variable.Size = New System.Drawing.Size(64, 20)
        Me.L_Variable.TabIndex = 0
        Me.L_Variable.Text = "Variable"
        Me.L_Variable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NB_Muestras
        '
        Me.NB_Muestras.DecimalPlaces = 0
        Me.NB_Muestras.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NB_Muestras.Location = New System.Drawing.Point(72, 88)
        Me.NB_Muestras.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.NB_Muestras.MaxLength = 5
        Me.NB_Muestras.Minimum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NB_Muestras.Name = "NB_Muestras"
        Me.NB_Muestras.NullEnable = False
        Me.NB_Muestras.NullText = ""
        Me.NB_Muestras.NullValue = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.NB_Muestras.Size = New System.Drawing.Size(104, 20)
        Me.NB_Muestras.TabIndex = 9
        Me.NB_Muestras.Text = "2000"
        Me.NB_Muestras.Value = New Decimal(New Integer() {2000, 0, 0, 0})
        '
        'B_MedirStop
        '
        Me.B_MedirStop.Enabled = False
        Me.B_MedirStop.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.B_MedirStop.Location = New System.Drawing.Point(96, 168)
        Me.B_MedirStop.Name = "B_MedirStop"
        Me.B_MedirStop.Size = New System.Drawing.Size(80, 24)
        Me.B_MedirStop.TabIndex = 18
        Me.B_MedirStop.Text = "Detener"
        '
        'CB_FMax
        '
        Me.CB_FMax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_FMax.Items.AddRange(New Object() {"10 kHz", "5 kHz", "2,5 kHz", "1250 Hz", "625 Hz", "312 Hz", "156 Hz"})
        Me.CB_FMax.Location = New System.Drawing.Point(72, 64)
        Me.CB_FMax.Name = "CB_FMax"
        Me.CB_FMax.Size = New System.Drawing.Size(104, 21)
        Me.CB_FMax.TabIndex = 7
        '
        'L_Lineas
        '
        Me.L_Lineas.Location = New System.Drawing.Point(8, 88)
        Me.L_Lineas.Name = "L_Lineas"
        Me.L_Lineas.Size = New System.Drawing.Size(64, 20)
        Me.L_Lineas.TabIndex = 10
        Me.L_Lineas.Text = "Líneas"
        Me.L_Lineas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_CantMuestras
        '
        Me.L_CantMuestras.Location = New System.Drawing.Point(8, 88)
        Me.L_CantMuestras.Name = "L_CantMuestras"
        Me.L_CantMuestras.Size = New System.Drawing.Size(64, 20)
        Me.L_CantMuestras.TabIndex = 8
        Me.L_CantMuestras.Text = "Muestras"
        Me.L_CantMuestras.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CB_Fs
        '
        Me.CB_Fs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Fs.Items.AddRange(New Object() {"24 kHz", "12 kHz", "6 kHz", "3 kHz", "1,5 kHz", "750 Hz", "375 Hz"})
        Me.CB_Fs.Location = New System.Drawing.Point(72, 64)
        Me.CB_Fs.Name = "CB_Fs"
        Me.CB_Fs.Size = New System.Drawing.Size(104, 21)
        Me.CB_Fs.TabIndex = 5
        '
        'L_FMax
        '
        Me.L_FMax.Location = New System.Drawing.Point(8, 64)
        Me.L_FMax.Name = "L_FMax"
        Me.L_FMax.Size = New System.Drawing.Size(64, 20)
        Me.L_FMax.TabIndex = 6
        Me.L_FMax.Text = "Frec. máx."
        Me.L_FMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Fs
        '
        Me.L_Fs.Location = New System.Drawing.Point(8, 64)
        Me.L_Fs.Name = "L_Fs"
        Me.L_Fs.Size = New System.Drawing.Size(64, 20)
        Me.L_Fs.TabIndex = 4
        Me.L_Fs.Text = "Fs"
        Me.L_Fs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'P_Medicion
        '
        Me.P_Medicion.BackColor = System.Drawing.Color.WhiteSmoke
        Me.P_Medicion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.P_Medicion.Controls.Add(Me.S_Vertical)
        Me.P_Medicion.Controls.Add(Me.P_Esp)
        Me.P_Medicion.Controls.Add(Me.P_Fdo)
        Me.P_Medicion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_Medicion.Location = New System.Drawing.Point(200, 0)
        Me.P_Medicion.Name = "P_Medicion"
        Me.P_Medicion.Size = New System.Drawing.Size(656, 542)
        Me.P_Medicion.TabIndex = 1
        '
        'S_Vertical
        '
        Me.S_Vertical.BackColor = System.Drawing.SystemColors.Info
        Me.S_Vertical.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.S_Vertical.Location = New System.Drawing.Point(0, 328)
        Me.S_Vertical.Name = "S_Vertical"
        Me.S_Vertical.Size = New System.Drawing.Size(652, 4)
        Me.S_Vertical.TabIndex = 1
        Me.S_Vertical.TabStop = False
        '
        'P_Configuracion
        '
        Me.P_Configuracion.BackColor = System.Drawing.SystemColors.Control
        Me.P_Configuracion.Controls.Add(Me.GB_Sensores)
        Me.P_Configuracion.Controls.Add(Me.GB_Comunicacion)
        Me.P_Configuracion.Controls.Add(Me.GB_Configuracion)
        Me.P_Configuracion.Dock = System.Windows.Forms.DockStyle.Left
        Me.P_Configuracion.Location = New System.Drawing.Point(0, 0)
        Me.P_Configuracion.Name = "P_Configuracion"
        Me.P_Configuracion.Size = New System.Drawing.Size(200, 542)
        Me.P_Configuracion.TabIndex = 0
        '
        'GB_Sensores
        '
        Me.GB_Sensores.Controls.Add(Me.L_FallaSensor)
        Me.GB_Sensores.Controls.Add(Me.L_Pol1)
        Me.GB_Sensores.Enabled = False
        Me.GB_Sensores.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_Sensores.Location = New System.Drawing.Point(8, 416)
        Me.GB_Sensores.Name = "GB_Sensores"
        Me.GB_Sensores.Size = New System.Drawing.Size(184, 40)
        Me.GB_Sensores.TabIndex = 2
        Me.GB_Sensores.TabStop = False
        Me.GB_Sensores.Text = "Tensión de Polarización"
        '
        'L_FallaSensor
        '
        Me.L_FallaSensor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_FallaSensor.ForeColor = System.Drawing.Color.Red
        Me.L_FallaSensor.Location = New System.Drawing.Point(8, 40)
        Me.L_FallaSensor.Name = "L_FallaSensor"
        Me.L_FallaSensor.Size = New System.Drawing.Size(168, 16)
        Me.L_FallaSensor.TabIndex = 1
        Me.L_FallaSensor.Text = "FALLA DEL SENSOR"
        Me.L_FallaSensor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.L_FallaSensor.Visible = False
        '
        'L_Pol1
        '
        Me.L_Pol1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Pol1.Location = New System.Drawing.Point(8, 18)
        Me.L_Pol1.Name = "L_Pol1"
        Me.L_Pol1.Size = New System.Drawing.Size(160, 16)
        Me.L_Pol1.TabIndex = 0
        Me.L_Pol1.Text = "--.- V"
        Me.L_Pol1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SB_SelviLor
        '
        Me.SB_SelviLor.Location = New System.Drawing.Point(0, 542)
        Me.SB_SelviLor.Name = "SB_SelviLor"
        Me.SB_SelviLor.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.SBP_Estado, Me.SBP_SelviLor, Me.SBP_Addr, Me.SBP_SerialNumber, Me.SBP_Tension, Me.SBP_Carga, Me.SBP_Barra})
        Me.SB_SelviLor.ShowPanels = True
        Me.SB_SelviLor.Size = New System.Drawing.Size(856, 24)
        Me.SB_SelviLor.TabIndex = 2
        '
        'SBP_Estado
        '
        Me.SBP_Estado.Text = "Desconectado"
        '
        'SBP_SelviLor
        '
        Me.SBP_SelviLor.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.SBP_SelviLor.Width = 399
        '
        'SBP_Addr
        '
        Me.SBP_Addr.Width = 108
        '
        'SBP_SerialNumber
        '
        Me.SBP_SerialNumber.Width = 80
        '
        'SBP_Tension
        '
        Me.SBP_Tension.Width = 48
        '
        'SBP_Carga
        '
        Me.SBP_Carga.Width = 48
        '
        'SBP_Barra
        '
        Me.SBP_Barra.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.SBP_Barra.Width = 57
        '
        'MM_Menu
        '
        Me.MM_Menu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_Archivo})
        '
        'MI_Archivo
        '
        Me.MI_Archivo.Index = 0
        Me.MI_Archivo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_Abrir, Me.MI_Guardar, Me.MI_GuardarComo, Me.MI_Separador1, Me.MI_Cfg_Cargar, Me.MI_Cfg_Guargar, Me.MI_Separador2, Me.MI_Encabezado, Me.MI_Imprimir, Me.MI_Separador3, Me.MI_Salir})
        Me.MI_Archivo.Text = "&Archivo"
        '
        'MI_Abrir
        '
        Me.MI_Abrir.Index = 0
        Me.MI_Abrir.Text = "&Abrir"
        '
        'MI_Guardar
        '
        Me.MI_Guardar.Index = 1
        Me.MI_Guardar.Text = "&Guardar"
        '
        'MI_GuardarComo
        '
        Me.MI_GuardarComo.Index = 2
        Me.MI_GuardarComo.Text = "G&uardar como..."
        '
        'MI_Separador1
        '
        Me.MI_Separador1.Index = 3
        Me.MI_Separador1.Text = "-"
        '
        'MI_Cfg_Cargar
        '
        Me.MI_Cfg_Cargar.Index = 4
        Me.MI_Cfg_Cargar.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.MI_Cfg_Cargar.Text = "&Cargar configuración"
        '
        'MI_Cfg_Guargar
        '
        Me.MI_Cfg_Guargar.Index = 5
        Me.MI_Cfg_Guargar.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.MI_Cfg_Guargar.Text = "Gua&rdar configuración"
        '
        'MI_Separador2
        '
        Me.MI_Separador2.Index = 6
        Me.MI_Separador2.Text = "-"
        '
        'MI_Imprimir
        '
        Me.MI_Imprimir.Index = 8
        Me.MI_Imprimir.Text = "&Imprimir"
        '
        'MI_Separador3
        '
        Me.MI_Separador3.Index = 9
        Me.MI_Separador3.Text = "-"
        '
        'MI_Salir
        '
        Me.MI_Salir.Index = 10
        Me.MI_Salir.Text = "&Salir"
        '
        'PDocument
        '
        Me.PDocument.DocumentName = "SelviLor Documento "
        '
        'MI_Encabezado
        '
        Me.MI_Encabezado.Index = 7
        Me.MI_Encabezado.Text = "Encabezado de impresión..."
        '
        'FormMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(856, 566)
        Me.Controls.Add(Me.P_Medicion)
        Me.Controls.Add(Me.P_Configuracion)
        Me.Controls.Add(Me.SB_SelviLor)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MM_Menu
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SelviLor Test 1.0"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.P_Fdo.ResumeLayout(False)
        Me.P_Esp.ResumeLayout(False)
        Me.P_EspTitulo.ResumeLayout(False)
        Me.GB_Comunicacion.ResumeLayout(False)
        Me.GB_Configuracion.ResumeLayout(False)
        Me.P_Medicion.ResumeLayout(False)
        Me.P_Configuracion.ResumeLayout(False)
        Me.GB_Sensores.ResumeLayout(False)
        CType(Me.SBP_Estado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP_SelviLor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP_Addr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP_SerialNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP_Tension, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP_Carga, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP_Barra, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
