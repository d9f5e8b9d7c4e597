''' <summary>
''' Edits the header the report prints: company, six lines and logo, read with
''' EncabezadoService.GetEncabezado and kept with EncabezadoService.SetEncabezado on Aceptar.
''' </summary>
Public Class FormEncabezado

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub FormEncabezado_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The boxes are filled once from the stored header, and only Aceptar writes them back, so
        ' closing the form any other way saves nothing.
        Dim Enc As InfEncabezado = EncabezadoService.GetEncabezado
        TB_Empresa.Text = Enc.Empresa
        TB_Linea1.Text = Enc.Linea1
        TB_Linea2.Text = Enc.Linea2
        TB_Linea3.Text = Enc.Linea3
        TB_Linea4.Text = Enc.Linea4
        TB_Linea5.Text = Enc.Linea5
        TB_Linea6.Text = Enc.Linea6
        ' A header with no logo leaves the picture box empty, and Aceptar then saves it without
        ' one.
        PB_Logo.Image = Enc.Logo
    End Sub

    Private Sub B_Logo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_Logo.Click
        Dim OFD As New OpenFileDialog
        OFD.Filter = "Imágenes|*.bmp;*.gif;*.jpg;*.jpeg;*.png|Todos los archivos|*.*"
        ' A cancelled dialog keeps the current logo.
        If OFD.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Try
            ' A copy in memory, so the file is not held open.
            Using I As Image = Image.FromFile(OFD.FileName)
                PB_Logo.Image = New Bitmap(I)
            End Using
        Catch ex As Exception
            ' If the file cannot be read as an image, the assignment above never runs and the
            ' previous logo stays.
            MsgBox("No se puede abrir la imagen " & OFD.FileName, MsgBoxStyle.Exclamation, "SelviLor Test")
        End Try
    End Sub

    Private Sub B_QuitarLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_QuitarLogo.Click
        PB_Logo.Image = Nothing
    End Sub

    Private Sub B_Aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_Aceptar.Click
        Dim Enc As New InfEncabezado
        Enc.Empresa = TB_Empresa.Text
        Enc.Linea1 = TB_Linea1.Text
        Enc.Linea2 = TB_Linea2.Text
        Enc.Linea3 = TB_Linea3.Text
        Enc.Linea4 = TB_Linea4.Text
        Enc.Linea5 = TB_Linea5.Text
        Enc.Linea6 = TB_Linea6.Text
        Enc.Logo = PB_Logo.Image
        ' On a failed save the form stays open with all entries kept, so the user can retry.
        If Not EncabezadoService.SetEncabezado(Enc) Then
            MsgBox("No se puede guardar el encabezado", MsgBoxStyle.Exclamation, "SelviLor Test")
            Exit Sub
        End If
        ' DialogResult is set only after a successful save, which closes the modal form.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
