''' <summary>
''' Edits a 48-bit value as six two-digit hexadecimal boxes, with HB_Dir5 holding the most
''' significant byte and HB_Dir0 the least; focus moves forward from HB_Dir5 toward HB_Dir0. Each
''' nested HexaBox filters keystrokes and does not move focus itself. Instead it raises
''' NextFieldBox, PreviusFieldBox, GoHome or GoEnd, and the outer handlers choose which neighbouring
''' box gets focus and how its caret and selection are set. Value joins the six boxes into one Long
''' only when ValidValue finds one or two uppercase hex digits in every box, and its setter splits a
''' Long back into the boxes byte by byte.
''' </summary>
Public Class MacBox

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Eventos Movimiento de Foco de Cajas"

    ''' <summary>
    ''' Forward moves run HB_Dir5, HB_Dir4 down to HB_Dir0, matching byte significance in Value. The
    ''' raising box passes SelectAll True for a separator key, Ctrl+Right/Down or a full box, so
    ''' typing overwrites the next byte. It passes False for a plain Right/Down past its last
    ''' character, which leaves the caret at the start of the next box.
    ''' </summary>
    Private Sub HB_Dir5_NextFieldBox(ByVal SelectAll As Boolean) Handles HB_Dir5.NextFieldBox
        HB_Dir4.Focus()
        HB_Dir4.SelectionStart = 0
        If SelectAll Then
            HB_Dir4.SelectionLength = HB_Dir4.TextLength
        Else
            HB_Dir4.SelectionLength = 0
        End If
    End Sub

    Private Sub HB_Dir4_NextFieldBox(ByVal SelectAll As Boolean) Handles HB_Dir4.NextFieldBox
        HB_Dir3.Focus()
        HB_Dir3.SelectionStart = 0
        If SelectAll Then
            HB_Dir3.SelectionLength = HB_Dir3.TextLength
        Else
            HB_Dir3.SelectionLength = 0
        End If
    End Sub

    Private Sub HB_Dir3_NextFieldBox(ByVal SelectAll As Boolean) Handles HB_Dir3.NextFieldBox
        HB_Dir2.Focus()
        HB_Dir2.SelectionStart = 0
        If SelectAll Then
            HB_Dir2.SelectionLength = HB_Dir2.TextLength
        Else
            HB_Dir2.SelectionLength = 0
        End If
    End Sub

    Private Sub HB_Dir2_NextFieldBox(ByVal SelectAll As Boolean) Handles HB_Dir2.NextFieldBox
        HB_Dir1.Focus()
        HB_Dir1.SelectionStart = 0
        If SelectAll Then
            HB_Dir1.SelectionLength = HB_Dir1.TextLength
        Else
            HB_Dir1.SelectionLength = 0
        End If
    End Sub

    Private Sub HB_Dir1_NextFieldBox(ByVal SelectAll As Boolean) Handles HB_Dir1.NextFieldBox
        HB_Dir0.Focus()
        HB_Dir0.SelectionStart = 0
        If SelectAll Then
            HB_Dir0.SelectionLength = HB_Dir0.TextLength
        Else
            HB_Dir0.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Backward moves run from HB_Dir0 toward HB_Dir5. Delete is True when Backspace is pressed at
    ''' the start of the raising box; the previous box then loses its last character and the caret
    ''' goes to its new end, so Backspace behaves as if the six boxes were one field. Otherwise
    ''' SelectAll selects the whole previous box (Ctrl+Left/Up) or puts the caret after its last
    ''' character (plain Left/Up).
    ''' </summary>
    Private Sub HB_Dir0_PreviusFieldBox(ByVal Delete As Boolean, ByVal SelectAll As Boolean) Handles HB_Dir0.PreviusFieldBox
        HB_Dir1.Focus()
        If Delete Then
            If HB_Dir1.TextLength > 0 Then
                ' The TextLength > 0 test guards this Substring, which throws on an empty box
                ' because its length argument would be -1; for example "1A" becomes "1".
                HB_Dir1.Text = HB_Dir1.Text.Substring(0, HB_Dir1.TextLength - 1)
                HB_Dir1.SelectionStart = HB_Dir1.TextLength
                HB_Dir1.SelectionLength = 0
            Else
                HB_Dir1.SelectionStart = 0
                HB_Dir1.SelectionLength = 0
            End If
        ElseIf SelectAll Then
            HB_Dir1.SelectionStart = 0
            HB_Dir1.SelectionLength = HB_Dir1.TextLength
        Else
            HB_Dir1.SelectionStart = HB_Dir1.TextLength
            HB_Dir1.SelectionLength = 0
        End If
    End Sub

    Private Sub HB_Dir1_PreviusFieldBox(ByVal Delete As Boolean, ByVal SelectAll As Boolean) Handles HB_Dir1.PreviusFieldBox
        HB_Dir2.Focus()
        If Delete Then
            If HB_Dir2.TextLength > 0 Then
                HB_Dir2.Text = HB_Dir2.Text.Substring(0, HB_Dir2.TextLength - 1)
                HB_Dir2.SelectionStart = HB_Dir2.TextLength
                HB_Dir2.SelectionLength = 0
            Else
                HB_Dir2.SelectionStart = 0
                HB_Dir2.SelectionLength = 0
            End If
        ElseIf SelectAll Then
            HB_Dir2.SelectionStart = 0
            HB_Dir2.SelectionLength = HB_Dir2.TextLength
        Else
            HB_Dir2.SelectionStart = HB_Dir2.TextLength
            HB_Dir2.SelectionLength = 0
        End If
    End Sub

    Private Sub HB_Dir2_PreviusFieldBox(ByVal Delete As Boolean, ByVal SelectAll As Boolean) Handles HB_Dir2.PreviusFieldBox
        HB_Dir3.Focus()
        If Delete Then
            If HB_Dir3.TextLength > 0 Then
                HB_Dir3.Text = HB_Dir3.Text.Substring(0, HB_Dir3.TextLength - 1)
                HB_Dir3.SelectionStart = HB_Dir3.TextLength
                HB_Dir3.SelectionLength = 0
            Else
                HB_Dir3.SelectionStart = 0
                HB_Dir3.SelectionLength = 0
            End If
        ElseIf SelectAll Then
            HB_Dir3.SelectionStart = 0
            HB_Dir3.SelectionLength = HB_Dir3.TextLength
        Else
            HB_Dir3.SelectionStart = HB_Dir3.TextLength
            HB_Dir3.SelectionLength = 0
        End If
    End Sub

    Private Sub HB_Dir3_PreviusFieldBox(ByVal Delete As Boolean, ByVal SelectAll As Boolean) Handles HB_Dir3.PreviusFieldBox
        HB_Dir4.Focus()
        If Delete Then
            If HB_Dir4.TextLength > 0 Then
                HB_Dir4.Text = HB_Dir4.Text.Substring(0, HB_Dir4.TextLength - 1)
                HB_Dir4.SelectionStart = HB_Dir4.TextLength
                HB_Dir4.SelectionLength = 0
            Else
                HB_Dir4.SelectionStart = 0
                HB_Dir4.SelectionLength = 0
            End If
        ElseIf SelectAll Then
            HB_Dir4.SelectionStart = 0
            HB_Dir4.SelectionLength = HB_Dir4.TextLength
        Else
            HB_Dir4.SelectionStart = HB_Dir4.TextLength
            HB_Dir4.SelectionLength = 0
        End If
    End Sub

    Private Sub HB_Dir4_PreviusFieldBox(ByVal Delete As Boolean, ByVal SelectAll As Boolean) Handles HB_Dir4.PreviusFieldBox
        HB_Dir5.Focus()
        If Delete Then
            If HB_Dir5.TextLength > 0 Then
                HB_Dir5.Text = HB_Dir5.Text.Substring(0, HB_Dir5.TextLength - 1)
                HB_Dir5.SelectionStart = HB_Dir5.TextLength
                HB_Dir5.SelectionLength = 0
            Else
                HB_Dir5.SelectionStart = 0
                HB_Dir5.SelectionLength = 0
            End If
        ElseIf SelectAll Then
            HB_Dir5.SelectionStart = 0
            HB_Dir5.SelectionLength = HB_Dir5.TextLength
        Else
            HB_Dir5.SelectionStart = HB_Dir5.TextLength
            HB_Dir5.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Every box, HB_Dir5 included, moves the caret to the start of HB_Dir5.
    ''' </summary>
    Private Sub HB_Dir012345_GoHome() Handles HB_Dir0.GoHome, HB_Dir1.GoHome, HB_Dir2.GoHome, HB_Dir3.GoHome, HB_Dir4.GoHome, HB_Dir5.GoHome
        HB_Dir5.Focus()
        HB_Dir5.SelectionStart = 0
        HB_Dir5.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Raised by HB_Dir1 through HB_Dir5, this puts the caret after the last character of HB_Dir0,
    ''' the least significant byte and the last box in forward order.
    ''' </summary>
    Private Sub HB_Dir12345_GoEnd() Handles HB_Dir1.GoEnd, HB_Dir2.GoEnd, HB_Dir3.GoEnd, HB_Dir4.GoEnd, HB_Dir5.GoEnd
        HB_Dir0.Focus()
        HB_Dir0.SelectionStart = HB_Dir0.TextLength
        HB_Dir0.SelectionLength = 0
    End Sub

#End Region

#Region "Propiedades"

    Public Property Value() As Long
        Get
            ' -1 serves as the no-value result because the setter's range excludes it, so it can
            ' never be a real value.
            If Not Me.ValidValue Then Return -1
            ' HexValue pads each box to two digits so the twelve digits stay byte-aligned, HB_Dir5
            ' first; for example, "00" everywhere except HB_Dir1 = "1" and HB_Dir0 = "2" gives
            ' "&H000000000102" = 258. Twelve hex digits top out at &HFFFFFFFFFFFF, so the result
            ' is never negative.
            Return CLng("&H" & Me.HexValue(HB_Dir5.Text) & _
                            Me.HexValue(HB_Dir4.Text) & _
                            Me.HexValue(HB_Dir3.Text) & _
                            Me.HexValue(HB_Dir2.Text) & _
                            Me.HexValue(HB_Dir1.Text) & _
                            Me.HexValue(HB_Dir0.Text))
        End Get
        Set(ByVal Value As Long)
            ' 281474976710655 is 2^48 - 1 (&HFFFFFFFFFFFF), the largest value six bytes hold.
            ' Anything outside that range, including -1, clears every box, which makes ValidValue
            ' False.
            If Value >= 0 And Value <= 281474976710655 Then
                'Cargar Bytes
                '----------------------------------------------------------------------------
                HB_Dir0.Text = Me.ValueToHex(Value And &HFF)
                ' Shifting and masking picks out one byte, least significant into HB_Dir0; 258
                ' (&H102) gives HB_Dir1 "01", HB_Dir0 "02" and "00" elsewhere. The masked Long is
                ' narrowed to ValueToHex's Integer parameter, which always fits since it is at
                ' most 255. Each assignment raises that box's TextChanged, which raises
                ' NextFieldBox when the two-character text equals the box's MaxLength.
                HB_Dir1.Text = Me.ValueToHex((Value >> 8) And &HFF)
                HB_Dir2.Text = Me.ValueToHex((Value >> 16) And &HFF)
                HB_Dir3.Text = Me.ValueToHex((Value >> 24) And &HFF)
                HB_Dir4.Text = Me.ValueToHex((Value >> 32) And &HFF)
                HB_Dir5.Text = Me.ValueToHex((Value >> 40) And &HFF)
            Else
                HB_Dir0.Text = ""
                HB_Dir1.Text = ""
                HB_Dir2.Text = ""
                HB_Dir3.Text = ""
                HB_Dir4.Text = ""
                HB_Dir5.Text = ""
            End If
        End Set
    End Property

    Public ReadOnly Property ValidValue() As Boolean
        Get
            ' Any box that is empty, longer than two characters or holds a character ValidChar
            ' rejects makes the whole value invalid.
            If Not Me.ValidText(HB_Dir0.Text) Then Return False
            If Not Me.ValidText(HB_Dir1.Text) Then Return False
            If Not Me.ValidText(HB_Dir2.Text) Then Return False
            If Not Me.ValidText(HB_Dir3.Text) Then Return False
            If Not Me.ValidText(HB_Dir4.Text) Then Return False
            If Not Me.ValidText(HB_Dir5.Text) Then Return False
            Return True
        End Get
    End Property

#End Region

#Region "Funciones Generales"

    ''' <summary>
    ''' Left-pads a single digit to two; empty and two-character strings pass unchanged, which is
    ''' why the Value getter checks ValidValue first.
    ''' </summary>
    Private Function HexValue(ByVal Value As String) As String
        If Value.Length = 1 Then Return "0" & Value
        Return Value
    End Function

    Private Function ValueToHex(ByVal Value As Integer) As String
        ' Hex returns uppercase digits without leading zeros, so 10 becomes "A" and is padded to
        ' "0A"; the output always passes ValidChar.
        Dim Retorno As String = Hex(Value)
        If Retorno.Length = 1 Then Return "0" & Retorno
        Return Retorno
    End Function

    Private Function ValidText(ByVal Value As String) As Boolean
        If Value.Length = 0 Then Return False
        If Value.Length > 2 Then Return False
        For Each C As Char In Value
            If Not Me.ValidChar(C) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The comparison is case-sensitive, so lowercase 'a' to 'f' return False.
    ''' </summary>
    Private Function ValidChar(ByVal Value As Char) As Boolean
        If CStr(Value) = "0" Then Return True
        If CStr(Value) = "1" Then Return True
        If CStr(Value) = "2" Then Return True
        If CStr(Value) = "3" Then Return True
        If CStr(Value) = "4" Then Return True
        If CStr(Value) = "5" Then Return True
        If CStr(Value) = "6" Then Return True
        If CStr(Value) = "7" Then Return True
        If CStr(Value) = "8" Then Return True
        If CStr(Value) = "9" Then Return True
        If CStr(Value) = "A" Then Return True
        If CStr(Value) = "B" Then Return True
        If CStr(Value) = "C" Then Return True
        If CStr(Value) = "D" Then Return True
        If CStr(Value) = "E" Then Return True
        If CStr(Value) = "F" Then Return True
        Return False
    End Function

#End Region

#Region "Control HexaBox"

    ''' <summary>
    ''' A TextBox that reports navigation by raising events instead of moving focus, leaving the
    ''' containing control to decide which box comes next.
    ''' </summary>
    Public Class HexaBox
        Inherits TextBox

#Region "Eventos"

        ''' <summary>
        ''' Delete asks the handler to remove the previous box's last character, and SelectAll asks
        ''' it to select the whole target box.
        ''' </summary>
        Public Event PreviusFieldBox(ByVal Delete As Boolean, ByVal SelectAll As Boolean)
        Public Event GoHome()
        Public Event GoEnd()
        Public Event NextFieldBox(ByVal SelectAll As Boolean)

#End Region

#Region "Declaraciones"

        ''' <summary>
        ''' Set in KeyDown and read in KeyPress for the same keystroke. KeyDown is where KeyCode and
        ''' modifiers are known, while only KeyPress can discard the typed character.
        ''' </summary>
        Private m_ValidKeyDown As Boolean
        ''' <summary>
        ''' True while LostFocus rewrites Text, so TextChanged does not mistake the padded
        ''' two-character text for a full box and raise NextFieldBox from a box that is losing
        ''' focus.
        ''' </summary>
        Private m_CancelEvent As Boolean

#End Region

#Region "Entradas de Teclado"

        ''' <summary>
        ''' Key is the KeyCode without modifiers, so Shift+A and A both pass. Space and period
        ''' return False, so the separator character itself is never typed even though CederFoco
        ''' still advances on it.
        ''' </summary>
        Private Function IsValidKey(ByVal Key As Keys, ByVal Modificador As Keys) As Boolean
            '---------------------------------------------------------------------
            'Permitir Teclas Control
            '---------------------------------------------------------------------
            If Key = Keys.Back Then Return True
            If Key = Keys.Delete Then Return True
            '---------------------------------------------------------------------
            'Permitir Numeros del 0 al 9
            '---------------------------------------------------------------------
            If Key >= Keys.D0 AndAlso Key <= Keys.D9 Then Return True
            ' Numpad digits are accepted, but Keys.Decimal is not, so the numpad point acts only
            ' as a separator.
            If Key >= Keys.NumPad0 AndAlso Key <= Keys.NumPad9 Then Return True
            '---------------------------------------------------------------------
            'Permitir Letras del A al F, y Control para accesos
            '---------------------------------------------------------------------
            If Modificador = Keys.Control Then
                ' This branch applies only when Control is the sole modifier; it is what admits
                ' Ctrl+V and Ctrl+X, while C passes through the Select Case below anyway.
                If Key = Keys.C Then Return True
                If Key = Keys.V Then Return True
                If Key = Keys.X Then Return True
            End If
            Select Case Key
                Case Keys.A : Return True
                Case Keys.B : Return True
                Case Keys.C : Return True
                Case Keys.D : Return True
                Case Keys.E : Return True
                Case Keys.F : Return True
            End Select

            Return False
        End Function

        Private Sub HexaBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
            ' KeyDown fires before KeyPress for each keystroke, so m_ValidKeyDown is set by the
            ' time HexaBox_KeyPress reads it.
            m_ValidKeyDown = IsValidKey(e.KeyCode, e.Modifiers)
            CederFoco(e.KeyCode, e.Modifiers)
        End Sub

        Private Sub HexaBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
            ' Setting Handled to True discards the character; the control characters produced by
            ' Ctrl+V and Ctrl+X get through because KeyDown accepted those keys.
            e.Handled = Not m_ValidKeyDown
        End Sub

        Private Sub CederFoco(ByVal Key As Keys, ByVal Modificador As Keys)
            'Avanzar a la proxima caja
            '----------------------------------------------------------------------------
            If Key = Keys.OemPeriod OrElse Key = Keys.Decimal OrElse Key = Keys.Space Then
                ' Advances only when the box has text and the caret sits after at least one
                ' character with no selection, so a separator on an empty box or at its start is
                ' ignored.
                If Me.TextLength > 0 And Me.SelectionLength = 0 And Me.SelectionStart > 0 Then
                    RaiseEvent NextFieldBox(True)
                End If
                Exit Sub
            End If
            'Retroceder a la caja anterior
            '----------------------------------------------------------------------------
            If Key = Keys.Left Or Key = Keys.Up Then
                ' Modificador must be exactly Keys.Control; with Shift also held, the plain-arrow
                ' rule below applies instead.
                If Modificador = Keys.Control Then
                    RaiseEvent PreviusFieldBox(False, True)
                ElseIf Me.SelectionLength = 0 AndAlso Me.SelectionStart = 0 Then
                    RaiseEvent PreviusFieldBox(False, False)
                End If
                Exit Sub
            End If
            'Avanzar a la proxima caja
            '----------------------------------------------------------------------------
            If Key = Keys.Right Or Key = Keys.Down Then
                If Modificador = Keys.Control Then
                    RaiseEvent NextFieldBox(True)
                ElseIf Me.SelectionLength = 0 AndAlso Me.SelectionStart = Me.TextLength Then
                    RaiseEvent NextFieldBox(False)
                End If
                Exit Sub
            End If
            'Borrar Caracter o Retroceder Foco
            '----------------------------------------------------------------------------
            If Key = Keys.Back Then
                ' At the start of the box Backspace crosses into the previous box with Delete
                ' True; anywhere else the TextBox deletes within this box.
                If Me.SelectionStart = 0 AndAlso Me.SelectionLength = 0 Then
                    RaiseEvent PreviusFieldBox(True, False)
                End If
                Exit Sub
            End If
            ' Home and End jump to the ends of the whole six-box field, not of this box.
            If Key = Keys.Home Then
                RaiseEvent GoHome()
                Exit Sub
            End If
            If Key = Keys.End Then
                RaiseEvent GoEnd()
                Exit Sub
            End If
        End Sub

#End Region

#Region "Propiedades"

        Private Sub HexaBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
            If m_CancelEvent Then Exit Sub
            ' Reaching MaxLength advances automatically with the next box selected, so typing
            ' continues without a separator key. TextLength > 0 keeps an empty text from matching
            ' a MaxLength of 0.
            If Me.TextLength > 0 AndAlso Me.TextLength = Me.MaxLength Then
                RaiseEvent NextFieldBox(True)
            End If
        End Sub

        Private Sub HexaBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
            ' Pads a single digit to two on leaving, so "A" becomes "0A"; empty text stays empty
            ' and keeps ValidValue False.
            If Me.Text.Length = 1 Then
                m_CancelEvent = True
                MyBase.Text = "0" & Me.Text
                m_CancelEvent = False
            End If
        End Sub

#End Region

    End Class

#End Region

End Class
