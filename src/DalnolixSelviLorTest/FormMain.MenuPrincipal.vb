' Declares, for the main form, the image list, main menu and menu items, combo boxes, labels, a
' panel, toolbar buttons, a NumericBox and a print document it works with. Every field is declared
' WithEvents, so handlers anywhere in the partial class can bind to their events through Handles
' clauses. No field is initialized here, so each stays Nothing until assigned. Option Strict Off
' allows implicit narrowing conversions and late binding in this file.
Option Strict Off
Option Explicit On 
Imports System.IO.File


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigning a new object to a WithEvents field detaches Handles-bound handlers from the old
    ''' instance and attaches them to the new one.
    ''' </summary>
    Private WithEvents IL_Esp As System.Windows.Forms.ImageList
    Private WithEvents MI_Archivo As System.Windows.Forms.MenuItem
    Private WithEvents MI_Abrir As System.Windows.Forms.MenuItem
    Private WithEvents MI_Guardar As System.Windows.Forms.MenuItem
    Private WithEvents MI_Salir As System.Windows.Forms.MenuItem
    Private WithEvents NB_Promedios As NumericBox
    Private WithEvents P_EspTitulo As System.Windows.Forms.Panel
    Private WithEvents CB_FMax As System.Windows.Forms.ComboBox
    Private WithEvents L_FMax As System.Windows.Forms.Label        
    Private WithEvents L_Analisis As System.Windows.Forms.Label
    Private WithEvents CB_Anl As System.Windows.Forms.ComboBox
    Private WithEvents MM_Menu As System.Windows.Forms.MainMenu
    Private WithEvents CB_Fs As System.Windows.Forms.ComboBox        
    Private WithEvents MI_Separador2 As System.Windows.Forms.MenuItem
    Private WithEvents MI_Separador1 As System.Windows.Forms.MenuItem
    Private WithEvents MI_Cfg_Cargar As System.Windows.Forms.MenuItem
    Private WithEvents MI_Cfg_Guargar As System.Windows.Forms.MenuItem
    Private WithEvents MI_GuardarComo As System.Windows.Forms.MenuItem
    Private WithEvents CB_Lineas As System.Windows.Forms.ComboBox
    Private WithEvents L_FallaSensor As System.Windows.Forms.Label
    Private WithEvents MI_Fdo_CopiarTablas As System.Windows.Forms.MenuItem
    Private WithEvents MI_Esp_CopiarTablas As System.Windows.Forms.MenuItem
    Private WithEvents MI_Esp_EtiquetasEditar As System.Windows.Forms.MenuItem
    Private WithEvents MI_Esp_EtiquetasVer As System.Windows.Forms.MenuItem
    Private WithEvents TBB_Esp_EtiquetasVer As System.Windows.Forms.ToolBarButton
    Private WithEvents TBB_Esp_EtiquetasEditar As System.Windows.Forms.ToolBarButton
    Private WithEvents MI_Imprimir As System.Windows.Forms.MenuItem
    Private WithEvents MI_Separador3 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A PrintDocument raises PrintPage once per page while printing; WithEvents lets a form
    ''' handler draw each page.
    ''' </summary>
    Private WithEvents PDocument As System.Drawing.Printing.PrintDocument
    Private WithEvents MI_Encabezado As System.Windows.Forms.MenuItem

End Class
