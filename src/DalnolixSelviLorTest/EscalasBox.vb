''' <summary>
''' A numeric up/down box whose arrows step through a 1-2-5 series (0.1, 0.2, 0.5, 1, 2, 5, …),
''' mirrored into negatives from 1e-6 to 1e6, within Minimum and Maximum. Value is the single write
''' path: it clamps, rewrites the text and raises ValueChange when the stored value changes. Reading
''' Value parses the text and falls back to the stored value. OnTextBoxKeyPress filters keystrokes,
''' and OnTextBoxTextChanged puts back the last valid text when the text fails ValidText.
''' </summary>
Friend Class EscalasBox

    Inherits UpDownBase

    Event ValueChange(ByVal sender As Object, ByVal e As System.EventArgs)

    Private _DecimalSeparator As Char

    Private _Minimum As Decimal = -1000000D

    Private _Maximum As Decimal = 1000000D

    Private _Value As Decimal

    Private m_Text As String

    Public Sub New()
        Text = ""
        _DecimalSeparator = Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator.Chars(0)
        ' Mono acomoda por Dock el cuadro de texto antes que los botones y los botones lo tapan (el
        ' texto alineado a la derecha no se ve); al frente se acomoda después de ellos.
        For Each C As Control In Controls
            If TypeOf C Is TextBox Then C.BringToFront() : Exit For
        Next
    End Sub

    Public Property Minimum() As Decimal
        Get
            Return _Minimum
        End Get
        Set(ByVal Value As Decimal)
            _Minimum = Value
        End Set
    End Property

    Public Property Maximum() As Decimal
        Get
            Return _Maximum
        End Get
        Set(ByVal Value As Decimal)
            _Maximum = Value
        End Set
    End Property


    Public Property Value() As Decimal
        Get
            ' Empty, unparsable or out-of-range text returns the stored value instead of throwing,
            ' and the getter changes nothing.
            If Text.Length = 0 Then Return _Value

            Dim Buffer As Decimal
            Try
                Buffer = Convert.ToDecimal(Text)
            Catch ex As Exception
                Return _Value
            End Try

            If Buffer < _Minimum Or Buffer > _Maximum Then
                Return _Value
            End If

            Return Buffer
        End Get

        Set(ByVal Value As Decimal)
            If Value < _Minimum Then Value = _Minimum
            If Value > _Maximum Then Value = _Maximum
            Text = ValorToString(Value)
            If _Value <> Value Then
                _Value = Value
                RaiseEvent ValueChange(Me, New System.EventArgs)
            End If
        End Set
    End Property



    Public Overrides Sub DownButton()
        Value = GetPreviusEscala(Value)
    End Sub

    Public Overrides Sub UpButton()
        Value = GetNextEscala(Value)
    End Sub

    ''' <summary>
    ''' Left empty so that only the Value setter writes the shown text.
    ''' </summary>
    Protected Overrides Sub UpdateEditText()

    End Sub

    Private Sub EscalasBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ' Assigning the parsed value back commits the typed text: it is clamped, rewritten in its
        ' usual form, and ValueChange is raised if the value differs.
        Value = Value
    End Sub

    Protected Overrides Sub OnTextBoxKeyPress(ByVal source As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        ElseIf _DecimalSeparator.CompareTo(e.KeyChar) = 0 And Text.IndexOf(_DecimalSeparator) = -1 Then
            e.Handled = False
        ElseIf e.KeyChar = "-"c And Text.IndexOf("-") = -1 Then
            ' A minus is accepted here at any position. ValidText then rejects it unless it is the
            ' first character, and the text is put back.
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Protected Overrides Sub OnTextBoxKeyDown(ByVal source As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyData = Keys.Decimal Then
            e.Handled = True
            System.Windows.Forms.SendKeys.Send(_DecimalSeparator)
        End If
        ' Raised on every key down, before the key's character reaches the text, so a handler
        ' reading Value may still see the old text.
        RaiseEvent ValueChange(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Returns the first series step above ValorActual, scanning from −1e6 up through 0 to 1e6. For
    ''' example, 3 gives 5 and −0.3 gives −0.2; at or above 1e6 it returns 1e6.
    ''' </summary>
    Private Function GetNextEscala(ByVal ValorActual As Single) As Single

        Dim oldValor As Single
        For i As Integer = 18 To -18 Step -1
            oldValor = -GetEscala(i)
            If oldValor > ValorActual Then Return oldValor
        Next
        oldValor = 0.0
        If oldValor > ValorActual Then Return oldValor
        For i As Integer = -18 To 18
            oldValor = GetEscala(i)
            If oldValor > ValorActual Then Return oldValor
        Next

        Return oldValor

    End Function

    ''' <summary>
    ''' Works like GetNextEscala in the other direction: it returns the first step below
    ''' ValorActual, scanning down from 1e6, and gives −1e6 at or below −1e6.
    ''' </summary>
    Private Function GetPreviusEscala(ByVal ValorActual As Single) As Single

        Dim oldValor As Single
        For i As Integer = 18 To -18 Step -1
            oldValor = GetEscala(i)
            If oldValor < ValorActual Then Return oldValor
        Next
        oldValor = 0.0
        If oldValor < ValorActual Then Return oldValor
        For i As Integer = -18 To 18
            oldValor = -GetEscala(i)
            If oldValor < ValorActual Then Return oldValor
        Next

        Return oldValor

    End Function

    ''' <summary>
    ''' The quotient, rounded down, is the power of ten and the remainder picks 1, 2 or 5. VB's Mod
    ''' keeps the sign, so −1 gives 0.5 and −4 gives 0.05, while ±18 give 1e6 and 1e-6.
    ''' </summary>
    Private Function GetEscala(ByVal Index As Integer) As Single

        Dim e As Integer = Math.Floor(Index / 3)
        Select Case Index Mod 3
            Case 0
                Return Math.Pow(10, e)
            Case 1
                Return 2.0 * Math.Pow(10, e)
            Case 2
                Return 5.0 * Math.Pow(10, e)
            Case -1
                Return 5.0 * Math.Pow(10, e)
            Case -2
                Return 2.0 * Math.Pow(10, e)
        End Select

    End Function

    Private Function ValorToString(ByVal Valor As Decimal) As String
        Dim V = Math.Abs(Valor)
        ' Trailing zeros are trimmed only below 1, where they come after the separator (0.2500
        ' shows as 0.25). A value such as 100 would lose significant zeros.
        If V > 0 And V < 1 Then
            Return Valor.ToString.TrimEnd("0"c)
        Else
            Return Valor.ToString
        End If


    End Function

    Protected Overrides Sub OnTextBoxTextChanged(ByVal source As Object, ByVal e As System.EventArgs)
        If ValidText(Text) Then
            m_Text = Text
        Else
            ' m_Text holds the last text that passed ValidText, so an invalid edit is undone.
            Text = m_Text
        End If
    End Sub

    ''' <summary>
    ''' Accepts digits, at most one decimal separator and one minus. The minus must come first,
    ''' since NegSymbol is set after every character. An empty string passes; "1-" and "--1" fail.
    ''' </summary>
    Private Function ValidText(ByVal S As String) As Boolean
        Dim NegSymbol As Boolean = False
        Dim DecimalSymbol As Boolean = False
        For Each C As Char In S
            If Not Char.IsNumber(C) Then
                If C = "-"c Then
                    If NegSymbol Then Return False
                    NegSymbol = True
                ElseIf C = _DecimalSeparator Then
                    If DecimalSymbol Then Return False
                    DecimalSymbol = True
                Else
                    Return False
                End If
            End If
            NegSymbol = True
        Next
        Return True
    End Function

End Class
