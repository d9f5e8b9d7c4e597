Partial Public Class FormEscala
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal Unidad As String)
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        L_Unidad.Text = Unidad
    End Sub

    Public Property Escala() As Single
        Get
            Return NB_Escala.Value
        End Get
        Set(ByVal Value As Single)
            NB_Escala.Value = Value
        End Set
    End Property

    Private Sub B_Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Aceptar.Click
        ' Setting DialogResult closes the modal dialog; Cancel needs no handler because its button
        ' already returns Cancel.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
