' Dialog for picking a maximum and minimum scale value, with both unit labels showing the text
' given to the constructor. The Maximum and Minimum limits are applied to both input controls,
' while EscMaximo and EscMinimo read and write each control's own value. Accept closes the dialog
' with OK only when the maximum is above the minimum.
Partial Public Class FormEscalaDb
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal Unidad As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        L_UndMin.Text = Unidad
        L_UndMax.Text = Unidad
        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Property Maximum() As Single
        Get
            Return NB_EscMax.Maximum
        End Get
        Set(ByVal Value As Single)
            ' Both controls get the same limit so they share one range, but the getter reads only
            ' the max control.
            NB_EscMax.Maximum = Value
            NB_EscMin.Maximum = Value
        End Set
    End Property

    Public Property Minimum() As Single
        Get
            Return NB_EscMax.Minimum
        End Get
        Set(ByVal Value As Single)
            NB_EscMax.Minimum = Value
            NB_EscMin.Minimum = Value
        End Set
    End Property

    Public Property EscMaximo() As Single
        Get
            Return NB_EscMax.Value
        End Get

        Set(ByVal Value As Single)
            NB_EscMax.Value = Value
        End Set
    End Property
    Public Property EscMinimo() As Single
        Get
            Return NB_EscMin.Value
        End Get

        Set(ByVal Value As Single)
            NB_EscMin.Value = Value
        End Set
    End Property
    Private Sub B_Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Aceptar.Click
        ' Equal values are rejected too, so 5 and 5 fail. The dialog stays open because
        ' DialogResult is not set.
        If NB_EscMax.Value <= NB_EscMin.Value Then
            MsgBox("La escala máxima debe ser mayor a la mínima", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "MAINTraq Analizer")
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
End Class
