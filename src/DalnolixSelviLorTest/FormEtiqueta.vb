' A dialog for entering a named characteristic frequency and its unit. The unit combo decides
' which numeric box is shown and enabled. The Cpm, Hz and kHz boxes are kept in step through a
' shared Hz value. Callers register names already taken with AddNombreEnUso and may preset values
' with SetFrecuencia, then read Nombre, Unidad and Frecuencia after the user accepts.
Imports Dalnolix.SelviLor.Test.Entitys.Enums

Public Class FormEtiqueta

    ''' <summary>
    ''' Names that the typed name must not match; filled only through AddNombreEnUso.
    ''' </summary>
    Private m_NombresEnUso As New ArrayList

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Property Nombre() As String
        Get
            Return TB_Nombre.Text
        End Get
        Set(ByVal Value As String)
            TB_Nombre.Text = Value
        End Set
    End Property

    Public ReadOnly Property Unidad() As EFrecCtUnidad
        Get
            ' With no item selected (index -1), no case matches and the enum's default value is
            ' returned.
            Select Case CB_FrecUnidad.SelectedIndex
                Case 0
                    Return EFrecCtUnidad.Cpm
                Case 1
                    Return EFrecCtUnidad.Hz
                Case 2
                    Return EFrecCtUnidad.kHz
                Case 3
                    Return EFrecCtUnidad.X
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Cpm and kHz are converted to Hz, so 120 cpm returns 2; X is returned unconverted.
    ''' </summary>
    Public ReadOnly Property Frecuencia() As Single
        Get
            Select Case CB_FrecUnidad.SelectedIndex
                Case 0
                    Return NB_FrecCpm.Value / 60
                Case 1
                    Return NB_FrecHz.Value
                Case 2
                    Return NB_FreckHz.Value * 1000
                Case 3
                    Return NB_FrecX.Value
            End Select
        End Get
    End Property

    Public Sub SetFrecuencia(ByVal Unidad As EFrecCtUnidad, ByVal Frecuencia As Single)

        ' Selecting the index first fires SelectedIndexChanged, which rewrites the boxes from the
        ' previous unit. SetFrecHz then overwrites them with the given Hz value, so this order
        ' matters.
        Select Case Unidad
            Case EFrecCtUnidad.Cpm
                CB_FrecUnidad.SelectedIndex = 0
                Me.SetFrecHz(Frecuencia)
            Case EFrecCtUnidad.Hz
                CB_FrecUnidad.SelectedIndex = 1
                Me.SetFrecHz(Frecuencia)
            Case EFrecCtUnidad.kHz
                CB_FrecUnidad.SelectedIndex = 2
                Me.SetFrecHz(Frecuencia)
            Case EFrecCtUnidad.X
                CB_FrecUnidad.SelectedIndex = 3
                ' Only the X box is set; the Hz-based boxes keep their old values.
                NB_FrecX.Value = CDec(Frecuencia)
            Case Else
                CB_FrecUnidad.SelectedIndex = 1
                Me.SetFrecHz(Frecuencia)
        End Select

    End Sub

    Private Sub B_Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Aceptar.Click

        ' On failure DialogResult stays unset, so the dialog remains open.
        If Not Me.FrecCtCheck Then Return
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' The value is taken as Hz, so 2 gives 120 cpm, 2 Hz and 0.002 kHz. A result outside a box's
    ''' Minimum or Maximum makes NumericUpDown throw ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub SetFrecHz(ByVal Value As Object)

        NB_FrecCpm.Value = CDec(Value * 60)
        NB_FrecHz.Value = CDec(Value)
        NB_FreckHz.Value = CDec(Value / 1000)

    End Sub

    ''' <summary>
    ''' Reads whichever box is still enabled, i.e. the unit in effect before the change. The X box
    ''' falls to the Hz branch.
    ''' </summary>
    Private Function GetFrecHz() As Single

        If NB_FrecCpm.Enabled Then
            Return NB_FrecCpm.Value / 60
        ElseIf NB_FreckHz.Enabled Then
            Return NB_FreckHz.Value * 1000
        Else
            Return NB_FrecHz.Value
        End If

    End Function

    Private Sub CB_FrecUnidad_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_FrecUnidad.SelectedIndexChanged

        If CB_FrecUnidad.SelectedIndex < 0 Then Return
        
        ' Runs before the Enabled flags change, so the value from the old unit carries over to the
        ' new one.
        Me.SetFrecHz(GetFrecHz)

        NB_FrecCpm.Visible = (CB_FrecUnidad.SelectedIndex = 0)
        NB_FrecHz.Visible = (CB_FrecUnidad.SelectedIndex = 1)
        NB_FreckHz.Visible = (CB_FrecUnidad.SelectedIndex = 2)
        NB_FrecX.Visible = (CB_FrecUnidad.SelectedIndex = 3)

        NB_FrecCpm.Enabled = (CB_FrecUnidad.SelectedIndex = 0)
        NB_FrecHz.Enabled = (CB_FrecUnidad.SelectedIndex = 1)
        NB_FreckHz.Enabled = (CB_FrecUnidad.SelectedIndex = 2)
        NB_FrecX.Enabled = (CB_FrecUnidad.SelectedIndex = 3)

    End Sub

    Public Sub AddNombreEnUso(ByVal Value As String)
        m_NombresEnUso.Add(Value)
    End Sub

    Private Function NombreEnUso() As Boolean
        For Each Nombre As String In m_NombresEnUso
            ' Exact, case-sensitive comparison against the text already trimmed by FrecCtCheck.
            If Nombre = TB_Nombre.Text Then Return True
        Next
        Return False
    End Function

    Private Function FrecCtCheck() As Boolean
        ' Chequea que este ingresado
        ' el nombre de la frecuencia

        TB_Nombre.Text = TB_Nombre.Text.TrimEnd(" ")

        ' Revisa que TB_Nombre.Text no weste vacio
        If TB_Nombre.Text = "" Then
            MsgBox("Debe ingresar un nombre para la frecuencia característica", MsgBoxStyle.Exclamation, "MAINTraq Analizer")
            TB_Nombre.Focus()
            Return False
        End If

        ' Revisa que el nombre no se encuentre en uso
        If Me.NombreEnUso Then
            MsgBox("Ya existe una frecuencia característica con el mismo nombre", MsgBoxStyle.Exclamation, "MAINTraq Analizer")
            TB_Nombre.Focus()
            Return False
        End If

        ' Revisa que este ingresado la unidad
        If CB_FrecUnidad.SelectedIndex < 0 Then
            MsgBox("Debe seleccionar la unidad de la frecuencia característica", MsgBoxStyle.Exclamation, "MAINTraq Analizer")
            CB_FrecUnidad.Focus()
            Return False
        End If

        Return True

    End Function

End Class
