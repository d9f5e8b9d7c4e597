' Declares the Windows Forms controls of FormMain as private WithEvents fields: toolbar buttons
' for the DFdo and DEsp diagrams, panels and a splitter, connection, configuration and measurement
' buttons, progress bars with their labels, a selector combo box and status bar panels. Because
' each field is WithEvents, any method in the class whose Handles clause names one of them is
' attached when a control is assigned to that field. Until then the field is Nothing and those
' handlers receive no events.
Imports System
Imports System.Drawing.Printing
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb

Partial Public Class FormMain : Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A ToolBarButton has no Click event of its own; clicks reach code through the owning
    ''' ToolBar's ButtonClick event, whose e.Button must be compared by reference with these fields
    ''' to tell the buttons apart.
    ''' </summary>
    Private WithEvents TBB_Fdo_Selector As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Fdo_ZoomSelector As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Fdo_ZoomMenos As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Fdo_ZoomMas As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Fdo_CursorPrincipal As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Fdo_CursorSecundario As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Fdo_CursorPeriodico As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Assigning a new ToolBar here detaches Handles-bound handlers from the old instance and
    ''' attaches them to the new one.
    ''' </summary>
    Private WithEvents TB_Fdo As System.Windows.Forms.ToolBar
    Private WithEvents TBB_Fdo_Autoescalar As System.Windows.Forms.ToolBarButton
    Private WithEvents P_Medicion As System.Windows.Forms.Panel
    Private WithEvents S_Vertical As System.Windows.Forms.Splitter
    Private WithEvents P_Configuracion As System.Windows.Forms.Panel
    Private WithEvents B_Desconectar As System.Windows.Forms.Button
    Private WithEvents B_Conectar As System.Windows.Forms.Button
    ''' <summary>
    ''' PB_Medicion and PB_Transmision are separate bars, each paired with its own label, so the two
    ''' progress values are shown independently.
    ''' </summary>
    Private WithEvents PB_Medicion As System.Windows.Forms.ProgressBar
    Private WithEvents L_ProgresoMedicion As System.Windows.Forms.Label
    Private WithEvents L_ProgresoTransmision As System.Windows.Forms.Label
    Private WithEvents PB_Transmision As System.Windows.Forms.ProgressBar
    Private WithEvents L_Fs As System.Windows.Forms.Label
    Private WithEvents B_MedirStart As System.Windows.Forms.Button
    Private WithEvents B_MedirStop As System.Windows.Forms.Button
    Private WithEvents CB_SelviLors As System.Windows.Forms.ComboBox
    Private WithEvents L_Promediar As System.Windows.Forms.Label
    ''' <summary>
    ''' The StatusBar and its panels are separate fields, so each panel's text can be set directly
    ''' through its own field.
    ''' </summary>
    Private WithEvents SB_SelviLor As System.Windows.Forms.StatusBar
    Private WithEvents SBP_Estado As System.Windows.Forms.StatusBarPanel
    Private WithEvents SBP_SelviLor As System.Windows.Forms.StatusBarPanel
    Private WithEvents SBP_Tension As System.Windows.Forms.StatusBarPanel
    Private WithEvents SBP_Carga As System.Windows.Forms.StatusBarPanel
    Private WithEvents SBP_Barra As System.Windows.Forms.StatusBarPanel
    Private WithEvents L_OverLoad As System.Windows.Forms.Label
    Private WithEvents GB_Sensores As System.Windows.Forms.GroupBox
    Private WithEvents L_Pol1 As System.Windows.Forms.Label
    Private WithEvents SBP_Addr As System.Windows.Forms.StatusBarPanel
    Private WithEvents B_Configurar As System.Windows.Forms.Button

    ''' <summary>
    ''' WithEvents on these custom diagram types lets Handles clauses bind to events that
    ''' DiagramaDeFdo and DiagramaDeEsp declare.
    ''' </summary>
    Private WithEvents DFdo As DiagramaDeFdo
    Private WithEvents DEsp As DiagramaDeEsp
    Private WithEvents TBB_Fdo_Separador1 As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Fdo_Separador2 As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Fdo_Escuchar As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' The Esp buttons are distinct instances from the Fdo set, so a reference comparison against
    ''' one set never matches a button from the other.
    ''' </summary>
    Private WithEvents TBB_Esp_Selector As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Esp_ZoomSelector As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Esp_AutoEscalar As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Esp_ZoomMenos As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Esp_ZoomMas As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Esp_Separador1 As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Esp_CursorPrincipal As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Esp_CursorBandas As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Esp_CursorPicos As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Esp_Separador2 As System.Windows.Forms.ToolBarButton

End Class
