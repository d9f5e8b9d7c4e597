''' <summary>
''' Dialog that edits a name and an address: the two properties read and write TB_Nombre and MB_Addr
''' directly, and Aceptar closes with OK only when the trimmed name is not empty and MB_Addr reports
''' a valid value.
''' </summary>
Public Class FormPropiedades

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Property Nombre() As String
        Get
            Return TB_Nombre.Text
        End Get
        Set(ByVal Value As String)
            TB_Nombre.Text = Value
        End Set
    End Property

    Public Property Direccion() As Long
        Get
            Return Me.MB_Addr.Value
        End Get
        Set(ByVal Value As Long)
            Me.MB_Addr.Value = Value
        End Set
    End Property

    Private Sub B_Aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_Aceptar.Click
        ' Trims the box itself, so Nombre returns the trimmed name afterward.
        TB_Nombre.Text = TB_Nombre.Text.TrimEnd(" ")
        If TB_Nombre.Text.Length = 0 Then
            MsgBox("No se ha ingresado un nombre", MsgBoxStyle.Exclamation, "SelviLor Test")
            TB_Nombre.Focus()
            Exit Sub
        End If
        If Not MB_Addr.ValidValue Then
            MsgBox("No se ha ingresado una dirección válida", MsgBoxStyle.Exclamation, "SelviLor Test")
            MB_Addr.Focus()
            Exit Sub
        End If
        ' On either failure the form stays open with focus on the offending field.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
