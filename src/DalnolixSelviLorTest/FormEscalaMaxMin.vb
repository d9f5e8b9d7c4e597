''' <summary>
''' Dialog for choosing a scale maximum and minimum through two numeric boxes that share one allowed
''' range, with the unit shown beside each. The caller sets Maximum and Minimum before EscMaximo and
''' EscMinimo, and the accept button closes the dialog with OK only when the maximum exceeds the
''' minimum.
''' </summary>
Public Class FormEscalaMaxMin

    Public Sub New(ByVal Unidad As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        L_UndMin.Text = Unidad
        L_UndMax.Text = Unidad
    End Sub

    Public Property Maximum() As Single
        Get
            ' The bounds are read from the maximum box alone because the setters always give both
            ' boxes the same bounds.
            Return CSng(Me.NB_EscMax.Maximum)
        End Get
        Set(ByVal Value As Single)
            Me.NB_EscMax.Maximum = CDec(Value)
            Me.NB_EscMin.Maximum = CDec(Value)
        End Set
    End Property
    Public Property Minimum() As Single
        Get
            Return CSng(Me.NB_EscMax.Minimum)
        End Get
        Set(ByVal Value As Single)
            Me.NB_EscMax.Minimum = CDec(Value)
            Me.NB_EscMin.Minimum = CDec(Value)
        End Set
    End Property
    Public Property EscMaximo() As Single
        Get
            Return CSng(Me.NB_EscMax.Value)
        End Get
        Set(ByVal Value As Single)
            ' A NumericUpDown throws on a value outside its Minimum..Maximum range, so the bounds
            ' must be set first.
            Me.NB_EscMax.Value = CDec(Value)
        End Set
    End Property
    Public Property EscMinimo() As Single
        Get
            Return CSng(Me.NB_EscMin.Value)
        End Get
        Set(ByVal Value As Single)
            Me.NB_EscMin.Value = CDec(Value)
        End Set
    End Property
    Private Sub B_Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Aceptar.Click
        ' Equal values are also refused, for example 5 and 5, and the dialog stays open.
        If Me.NB_EscMax.Value <= Me.NB_EscMin.Value Then
            MsgBox("La escala máxima debe ser mayor a la mínima", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "MAINTraq Analizer")
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

End Class
