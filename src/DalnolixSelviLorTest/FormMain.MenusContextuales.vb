' Declares part of the main form's controls: a toolbar and its buttons, a panel, two context menus
' and their items, a status bar panel, a button, a label and a NumericBox. Every field is
' WithEvents, so any method in this partial class that names one in a Handles clause is attached
' to whatever instance the field holds, and assigning a new instance moves that handler to it. No
' instances are created here, so each field is Nothing until assigned. Option Strict Off lets this
' file use late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On

Imports Dalnolix.SelviLor
Imports System.Drawing.Printing
Imports System.IO.Path

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' At class level Dim gives Private access, so these fields are private to FormMain yet shared
    ''' by every part of the partial class.
    ''' </summary>
    Dim WithEvents TBB_Esp_BuscarMaximo As System.Windows.Forms.ToolBarButton
    Dim WithEvents TBB_Esp_Separador3 As System.Windows.Forms.ToolBarButton
    Dim WithEvents TBB_Esp_UnidadF As System.Windows.Forms.ToolBarButton
    Dim WithEvents TBB_Esp_EscalaVertical As System.Windows.Forms.ToolBarButton
    Dim WithEvents P_Esp As System.Windows.Forms.Panel
    Dim WithEvents TB_Esp As System.Windows.Forms.ToolBar
    Dim WithEvents TBB_Esp_AjustarRpm As System.Windows.Forms.ToolBarButton
    Dim WithEvents TBB_Esp_Ordenes As System.Windows.Forms.ToolBarButton
    Dim WithEvents TBB_Esp_CursorArmonicas As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Menu items are grouped by prefix, MI_Fdo_ and MI_Esp_, matching the names of the two context
    ''' menus declared below.
    ''' </summary>
    Dim WithEvents MI_Fdo_EscX_Cambiar As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_EscY_Cambiar As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_EscY_Ajustar As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_CursorPrincipal As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_CursorSecundario As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_CursorPeridico As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_Separador1 As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_Selector As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_ZoomSelector As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_VerTodo As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_ZoomMas As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_ZoomMenos As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_Separador2 As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Fdo_Copiar As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_EscFrec_Cambiar As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_EscY_Cambiar As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_EscY_Ajustar As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_Cursor As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_CursorArm As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_CursorBandas As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_CursorPicos As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_Separador1 As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_Selector As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_ZoomSelector As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_VerTodo As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_ZoomMas As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_ZoomMenos As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_Separador2 As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_BuscarMaximo As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_RpmAjustar As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_VerEscalaDeOrdenes As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_EscalaFrecHz As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_EscalaAmpLin As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_Separador3 As System.Windows.Forms.MenuItem
    Dim WithEvents MI_Esp_Copiar As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' StatusBarPanel items only appear once they are added to a StatusBar's Panels collection.
    ''' </summary>
    Dim WithEvents SBP_SerialNumber As System.Windows.Forms.StatusBarPanel
    Dim WithEvents B_BVCfg As System.Windows.Forms.Button
    Dim WithEvents L_Lineas As System.Windows.Forms.Label
    ''' <summary>
    ''' A WinForms ContextMenu shows its MenuItems when Show is called or when a control with it as
    ''' its ContextMenu is right-clicked.
    ''' </summary>
    Dim WithEvents CM_Fdo As System.Windows.Forms.ContextMenu
    Dim WithEvents CM_Esp As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' WithEvents requires NumericBox to be a class or interface type, so its events can be handled
    ''' like those of the framework controls above.
    ''' </summary>
    Dim WithEvents NB_Muestras As NumericBox

End Class
