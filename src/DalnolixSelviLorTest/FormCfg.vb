' A settings dialog exposing four numeric values as Single properties that read and write input
' controls directly, so a caller can preset them before showing the dialog and read them
' afterwards. Accepting checks that the lower envelope frequency is below the upper one. It sets
' an OK result only when that check passes; otherwise it warns and returns focus to the lower
' field.
Partial Public Class FormCfg

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Atributos Pùblicos "

    ''' <summary>
    ''' No backing field exists here; the control's value is the only state, so the getters return
    ''' whatever the user last entered.
    ''' </summary>
    Public Property Sensibilidad() As Single
        Get
            ' The Decimal is narrowed to Single, so a value with more digits than Single can hold
            ' is rounded.
            Return Convert.ToSingle(NB_Sensibilidad.Value)
        End Get
        Set(ByVal value As Single)
            NB_Sensibilidad.Value = New Decimal(value)
        End Set
    End Property

    Public Property VelFMin() As Single
        Get
            Return Convert.ToSingle(NB_VelFMin.Value)
        End Get
        Set(ByVal value As Single)
            NB_VelFMin.Value = New Decimal(value)
        End Set
    End Property

    Public Property EnvFSup() As Single
        Get
            Return Convert.ToSingle(NB_EnvFSup.Value)
        End Get
        Set(ByVal value As Single)
            NB_EnvFSup.Value = New Decimal(value)
        End Set
    End Property

    Public Property EnvFInf() As Single
        Get
            Return Convert.ToSingle(NB_EnvFInf.Value)
        End Get
        Set(ByVal value As Single)
            NB_EnvFInf.Value = New Decimal(value)
        End Set
    End Property

#End Region

#Region " Métodos Manejadores de Eventos de la Forma "

    Private Sub B_Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Aceptar.Click
        ' Equal bounds are rejected too, for example 100 and 100.
        If NB_EnvFInf.Value >= NB_EnvFSup.Value Then
            MsgBox("La frecuencia inferior de la envolvente debe ser menor a la superior", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, "SelviLor Test")
            NB_EnvFInf.Focus()
        Else
            ' This is the only place that sets OK, so after a failed check the dialog stays open.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

#End Region

End Class
