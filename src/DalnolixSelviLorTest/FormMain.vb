' Main window of a measuring test tool, declared as a partial class. It holds the session state
' (arguments, connection and measuring flags, date, selected magnitude, icons for connection and
' battery status) and the designer-wired controls. The constructor builds the controls before
' storing arguments and caption. `Dispose` releases the designer container before the base form.
Imports Dalnolix.SelviLor.Test.Entitys
Imports Dalnolix.SelviLor.Test.Entitys.Enums
Imports System.IO.Ports
Imports System.ComponentModel
Imports Dalnolix.ImpresiondeDocumentos
Imports Dalnolix.ImpresiondeDocumentos.Documento


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Private m_Args As String() 'Argumentos del programa
    Private m_REsp As Single = 0.3857678F
    Private m_Conectado As Boolean = False
    Private m_Midiendo As Boolean
    Private m_NumProm As Integer = 0
    Private m_Fecha As Date
    Private m_Variable As EMagnitud
    Private m_Fs As Single

    Private m_Icono_BVConectado As Icon
    Private m_Icono_BVConectando As Icon
    Private m_Icono_BVDesconectado As Icon
    Private m_Icono_BatteryRed As Icon
    Private m_Icono_Battery0 As Icon
    Private m_Icono_Battery20 As Icon
    Private m_Icono_Battery40 As Icon
    Private m_Icono_Battery60 As Icon
    Private m_Icono_Battery80 As Icon
    Private m_Icono_Battery100 As Icon
    Private m_AppName As String
    Private m_FileName As String

    Private m_D As Documento


    Public Sub New(ByVal Args As String())
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        m_Args = Args
        ' Read after `InitializeComponent`, so the caption assigned there is the one kept.
        m_AppName = Me.Text

    End Sub

    ' Clean up any resources being used.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on explicit disposal, not when called from
        ' finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs in both cases so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents GB_Comunicacion As System.Windows.Forms.GroupBox
    Private WithEvents GB_Configuracion As System.Windows.Forms.GroupBox
    Private WithEvents CB_Variable As System.Windows.Forms.ComboBox
    Private WithEvents L_Ventana As System.Windows.Forms.Label
    Private WithEvents L_CantMuestras As System.Windows.Forms.Label
    Private WithEvents L_Variable As System.Windows.Forms.Label
    Private WithEvents CB_Ventana As System.Windows.Forms.ComboBox
    Private WithEvents P_Fdo As System.Windows.Forms.Panel
    Private WithEvents L_Fdo As System.Windows.Forms.Label
    Private WithEvents L_Esp As System.Windows.Forms.Label
    Private WithEvents IL_Fdo As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Field initializers run before the constructor body, so the service exists before
    ''' `InitializeComponent`. `WithEvents` attaches any `Handles BVSer` handlers automatically.
    ''' </summary>
    Private WithEvents BVSer As BvService = New BvService()
End Class
