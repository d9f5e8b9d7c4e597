''' <summary>
''' Turns a TextBox into a numeric entry box. Keystrokes are limited to digits, one culture decimal
''' separator and a leading minus, and each text change is parsed into a Decimal kept between
''' Minimum and Maximum. Value is the one place that clamps and rewrites the text; the arrow keys,
''' the mouse wheel, the bound setters and losing focus all go through it. When NullEnable is set,
''' an out-of-range value becomes NullValue, shown as NullText, instead of being clamped.
''' TextChanged updates m_Value without rewriting the text and raises ValueChange on every change.
''' </summary>
Friend Class NumericBox
    Inherits System.Windows.Forms.TextBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Propiedades "

    ''' <summary>
    ''' Raised from TextChanged on every text change, including invalid or null text, after m_Value
    ''' has been updated if the text parsed.
    ''' </summary>
    Public Event ValueChange(ByVal sender As Object, ByVal e As System.EventArgs)

    Private m_NullEnable As Boolean = False
    ''' <summary>
    ''' With NullEnable, any value equal to NullValue (default -1) reads as null, so a genuine -1
    ''' inside the range is also reported by IsNull.
    ''' </summary>
    Private m_NullValue As Decimal = -1
    Private m_NullText As String = ""
    Private m_Increment As Decimal = 1
    Private m_ParseDP As String = "#0"
    Private m_DecimalPlaces As Integer = 0
    ''' <summary>
    ''' First character of the current culture's currency decimal separator, read once when the
    ''' control is created.
    ''' </summary>
    Private m_DecimalSeparator As Char = Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator(0)
    Private m_Minimum As Decimal = 0
    Private m_Maximum As Decimal = 100
    Private m_ValidKeyDown As Boolean
    Private m_Value As Decimal

    Public Property NullEnable() As Boolean
        Get
            Return m_NullEnable
        End Get
        Set(ByVal Value As Boolean)
            m_NullEnable = Value
        End Set
    End Property
    Public Property NullValue() As Decimal
        Get
            Return m_NullValue
        End Get
        Set(ByVal Value As Decimal)
            m_NullValue = Value
        End Set
    End Property
    Public Property NullText() As String
        Get
            Return m_NullText
        End Get
        Set(ByVal Value As String)
            m_NullText = Value
        End Set
    End Property
    Public Property Increment() As Decimal
        Get
            Return m_Increment
        End Get
        Set(ByVal Value As Decimal)
            m_Increment = Value
        End Set
    End Property
    Public Property DecimalPlaces() As Integer
        Get
            Return m_DecimalPlaces
        End Get
        Set(ByVal Value As Integer)
            ' Negative counts are ignored. The count builds the format used for every text
            ' rewrite: 0 gives "#0" and 2 gives "0.00", so 3.456 displays as 3.46.
            If Value < 0 Then Exit Property
            If Value = 0 Then
                m_ParseDP = "#0"
            Else
                m_ParseDP = "0." + New String("0"c, Value)
            End If
            m_DecimalPlaces = Value
        End Set
    End Property
    Public Property Minimum() As Decimal
        Get
            Return m_Minimum
        End Get
        Set(ByVal Value As Decimal)
            ' Re-assigning Value checks the current value against the new bound. For example,
            ' lowering Maximum to 100 turns 150 into 100, or into NullValue and NullText when
            ' NullEnable is set.
            m_Minimum = Value
            Me.Value = m_Value
        End Set
    End Property
    Public Property Maximum() As Decimal
        Get
            Return m_Maximum
        End Get
        Set(ByVal Value As Decimal)
            m_Maximum = Value
            Me.Value = m_Value
        End Set
    End Property
    Public Property Value() As Decimal
        Get
            Return m_Value
        End Get
        Set(ByVal Value As Decimal)
            ' A value in range is kept; otherwise NullEnable takes precedence over clamping, so
            ' with nulls enabled an out-of-range value is never clamped. Setting Text raises
            ' TextChanged, which parses the formatted text again. With two decimal places, 3.456
            ' is stored and then replaced by 3.46.
            If (Value >= m_Minimum And Value <= m_Maximum) Then
                m_Value = Value
                Me.Text = Value.ToString(m_ParseDP)
            ElseIf m_NullEnable Then
                m_Value = m_NullValue
                Me.Text = m_NullText
            ElseIf Value < m_Minimum Then
                m_Value = m_Minimum
                Me.Text = m_Value.ToString(m_ParseDP)
            ElseIf Value > m_Maximum Then
                m_Value = m_Maximum
                Me.Text = m_Value.ToString(m_ParseDP)
            End If
        End Set
    End Property
    Public ReadOnly Property IsNull() As Boolean
        Get
            ' Always False without NullEnable.
            If m_NullEnable = False Then Return False
            Return (Value = m_NullValue)
        End Get
    End Property

#End Region
#Region " Procedimientos Privados "

    Private Sub NumericBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Delete
        If e.KeyCode = Keys.Delete Then
            ' Borra el texto que había seleccionado
            If m_NullEnable = True Then
                ' Clears NullText so Delete starts from empty text; the key itself is not
                ' cancelled.
                If String.Compare(Me.Text, m_NullText) = 0 Then Me.Text = ""
            End If
            ' Tecla Del Pad
        ElseIf e.KeyData = Keys.Decimal Then
            ' Cambio automatico del punto del Pad por una coma
            e.Handled = True
            ' Replaces the keypad decimal key with the culture separator sent as a keystroke,
            ' which then goes through KeyPress and ValidKey like a typed separator.
            SendKeys.Send(m_DecimalSeparator)
            ' Flecha hacia abajo
        ElseIf e.KeyCode = Keys.Down Then
            e.Handled = True
            ' From null, Down jumps to Maximum and Up to Minimum. Otherwise the step goes through
            ' Value, which clamps: with Minimum 0 and nulls disabled, 0 minus 1 stays 0, and with
            ' nulls enabled it becomes NullValue.
            If Me.IsNull Then
                Me.Value = m_Maximum
            Else
                Me.Value = Me.Value - m_Increment
            End If
            ' Flecha hacia arriba
        ElseIf e.KeyCode = Keys.Up Then
            e.Handled = True
            If Me.IsNull Then
                Me.Value = m_Minimum
            Else
                Me.Value = Me.Value + m_Increment
            End If
        End If
    End Sub
    Private Sub NumericBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Rejected characters are swallowed; an accepted one first clears NullText so the typed
        ' character replaces it.
        If ValidKey(e.KeyChar) Then
            If m_NullEnable Then
                If String.Compare(Me.Text, m_NullText) = 0 Then Me.Text = ""
            End If
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub NumericBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ' Only text accepted by ValidString is parsed, and text that still fails to convert, such
        ' as a lone "-", leaves m_Value unchanged. The text itself stays as typed until LostFocus
        ' rewrites it, so typing 250 with Maximum 100 stores 100 while 250 remains shown.
        If ValidString(Me.Text) Then
            Try
                Dim D As Decimal
                ' Convert.ToDecimal parses with the current culture, the same culture
                ' m_DecimalSeparator was taken from; the second conversion rounds to DecimalPlaces
                ' through the format.
                D = Convert.ToDecimal(Me.Text)
                D = Convert.ToDecimal(D.ToString(m_ParseDP))
                If D >= m_Minimum And D <= m_Maximum Then
                    m_Value = D
                ElseIf m_NullEnable Then
                    m_Value = m_NullValue
                ElseIf D < m_Minimum Then
                    m_Value = m_Minimum
                ElseIf D > m_Maximum Then
                    m_Value = m_Maximum
                End If
            Catch ex As Exception
            End Try
        End If
        RaiseEvent ValueChange(Me, New EventArgs())
    End Sub
    Private Sub NumericBox_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' The wheel mirrors the arrow keys: a positive Delta raises the value, and from null the
        ' value jumps to Minimum or Maximum.
        If e.Delta > 0 Then
            If Me.IsNull Then
                Me.Value = m_Minimum
            Else
                Me.Value = Me.Value + m_Increment
            End If
        ElseIf e.Delta < 0 Then
            If Me.IsNull Then
                Me.Value = m_Maximum
            Else
                Me.Value = Me.Value - m_Increment
            End If
        End If
    End Sub
    Private Sub NumericBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Re-applies the stored value, which formats the text and replaces any out-of-range text
        ' still shown.
        Me.Value = m_Value
    End Sub

#End Region

#Region " Procedimientos Auxiliares "

    ''' <summary>
    ''' Digits and control characters such as Backspace always pass. The separator passes only when
    ''' DecimalPlaces is above 0 and the text has none yet, or its existing one lies inside the
    ''' selection about to be replaced. A minus passes only when Minimum is negative, the text has
    ''' no minus and the caret is at position 0.
    ''' </summary>
    Private Function ValidKey(ByVal Value As Char) As Boolean
        If Char.IsNumber(Value) Then Return True
        If Char.IsControl(Value) Then Return True
        If Value = m_DecimalSeparator And m_DecimalPlaces > 0 Then
            Dim Pos As Integer
            Pos = Me.Text.IndexOf(m_DecimalSeparator)
            If Pos = -1 Then
                Return True
            ElseIf Pos >= Me.SelectionStart And Pos < Me.SelectionStart + Me.SelectionLength Then
                Return True
            End If
        End If
        If Value = "-" And m_Minimum < 0 Then
            If Me.Text.IndexOf("-") = -1 Then
                If Me.SelectionStart = 0 Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Accepts digits with at most one separator, allowed only when DecimalPlaces is above 0, and a
    ''' minus only as the first character; NullText and empty text are rejected. With separator ","
    ''' and one decimal place, "-12,5" passes while "1-2" and "1,2,3" fail.
    ''' </summary>
    Private Function ValidString(ByVal Str As String) As Boolean
        If Str Is Nothing Then Return False
        If String.Compare(Str, m_NullText) = 0 Then Return False
        If Str.Length = 0 Then Return False
        Dim Pf As Integer = 0
        For I As Integer = 0 To Str.Length - 1
            If Char.IsNumber(Str.Chars(I)) Then Continue For
            If Str.Chars(I) = m_DecimalSeparator Then
                If m_DecimalPlaces = 0 Then Return False
                Pf += 1
                If Pf > 1 Then Return False
            ElseIf Str.Chars(I) = "-" Then
                If I > 0 Then Return False
            Else
                Return False
            End If
        Next
        Return True
    End Function

#End Region

End Class
