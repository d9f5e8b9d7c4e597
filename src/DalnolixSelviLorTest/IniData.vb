' Reads and writes typed settings in one section of an INI file through the Windows profile-string
' functions, using whatever FileName and Seccion are set at the time of each call. Each SaveProp
' overload writes its value as text in a fixed form, and the matching Get…Value reads that form
' back. A getter returns the caller's default when the key is missing or its text does not
' convert. Numbers use a culture-independent format; Long is stored as hexadecimal, Decimal as its
' four raw Int32 parts, Boolean as si/no and DateTime as UTC ticks.
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Drawing

Public Class IniData

    Private m_FileName As String
    Private m_Seccion As String
    ''' <summary>
    ''' A new NumberFormatInfo has invariant settings, with '.' as the decimal separator, so a file
    ''' written under one regional setting reads back under another.
    ''' </summary>
    Private m_NumberFormat As New System.Globalization.NumberFormatInfo()

#Region "Declaracion de APIs"

    ''' <summary>
    ''' These are the ANSI ("A") entry points. Callers pass a space-filled string whose length
    ''' tells the API how much room the result has. The strings the API only reads are LPStr, so
    ''' that no copy is written back into them (Mono writes one back, cut to the string's length).
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias _
        "GetPrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpAppName As String, _
                     <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
                     <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, _
                     ByVal lpReturnedString As String, _
                     ByVal nSize As Int32, _
                     <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Int32

    Private Declare Function WritePrivateProfileString Lib "kernel32" _
                                      Alias "WritePrivateProfileStringA" _
                                      (<MarshalAs(UnmanagedType.LPStr)> ByVal lpAppName As String, _
                                       <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
                                       <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, _
                                       <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Int32


    Private Declare Function GetPrivateProfileInt Lib "kernel32" Alias _
        "GetPrivateProfileIntA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpAppName As String, _
                                 <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
                                 ByVal nDefault As Integer, _
                                 <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Int32


#End Region

#Region "Constructores"

    Public Sub New()

    End Sub

    Public Sub New(ByVal FileName As String)
        ' The name is taken relative to the application's startup folder. The parameterless
        ' constructor leaves the name to be set through FileName.
        m_FileName = System.Windows.Forms.Application.StartupPath & "\" & FileName
    End Sub

#End Region

#Region "Propiedades"

    Public Property Seccion() As String
        Get
            Return m_Seccion
        End Get
        Set(ByVal Value As String)
            m_Seccion = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property

#End Region

#Region "Metodos Publicos"

    Public Function SeccionExists() As Boolean
        Dim Buffer As String = New String(" "c, 10)
        Dim ret As Int32
        ' A null key makes the API return the section's key names instead of a value. When the
        ' section is absent it returns the default "-", which is how absence is detected here. Ten
        ' characters are enough because only that marker is compared.
        ret = GetPrivateProfileString(m_Seccion, Nothing, "-", Buffer, 10, m_FileName)
        ' ret is the number of characters copied, so Left drops the space padding that is left
        ' over; the readers below do the same.
        Buffer = Left(Buffer, ret)
        Return (Buffer <> "-")
    End Function

    Public Function SaveProp(ByVal Entrada As String, ByVal Valor As String) As Int32
        Return WritePrivateProfileString(m_Seccion, Entrada, Valor, m_FileName)
    End Function

    Public Function SaveProp(ByVal Entrada As String, ByVal Valor As Int32) As Int32
        Return WritePrivateProfileString(m_Seccion, Entrada, _
            Valor.ToString(m_NumberFormat), m_FileName)
    End Function

    Public Function SaveProp(ByVal Entrada As String, ByVal Valor As Single) As Int32
        ' The "r" round-trip format keeps every digit, so GetSingleValue parses back the same
        ' value.
        Return WritePrivateProfileString(m_Seccion, Entrada, _
            Valor.ToString("r", m_NumberFormat), m_FileName)
    End Function

    Public Function SaveProp(ByVal Entrada As String, ByVal Valor As Double) As Int32
        Return WritePrivateProfileString(m_Seccion, Entrada, _
            Valor.ToString("r", m_NumberFormat), m_FileName)
    End Function

    Public Function SaveProp(ByVal Entrada As String, ByVal Valor As Decimal) As Int32
        Dim sValue As New StringBuilder
        ' Written as the decimal's four Int32 parts joined by commas. For example, 1.5 is 15
        ' scaled by one digit and is written "15,0,0,65536"; GetDecimalValue rebuilds it exactly.
        Dim bits() As Int32 = Decimal.GetBits(Valor)
        Dim i As Integer
        For i = 0 To bits.Length - 1
            If i > 0 Then sValue.Append(",")
            sValue.Append(bits(i).ToString(m_NumberFormat))
        Next
        Return WritePrivateProfileString(m_Seccion, Entrada, sValue.ToString, m_FileName)
    End Function

    Public Function SaveProp(ByVal Entrada As String, ByVal Valor As Long) As Int32
        ' Written as hex text without a prefix; GetLongValue adds &H before converting.
        Return WritePrivateProfileString(m_Seccion, Entrada, _
            Hex(Valor), m_FileName)
    End Function

    Public Function SaveProp(ByVal Entrada As String, ByVal Valor As Boolean) As Int32

        If Valor Then
            Return WritePrivateProfileString(m_Seccion, Entrada, "si", m_FileName)
        Else
            Return WritePrivateProfileString(m_Seccion, Entrada, "no", m_FileName)
        End If
    End Function

    Public Function SaveProp(ByVal Entrada As String, ByVal Valor As DateTime) As Int32
        ' Stored as ticks of the UTC time so the moment survives a time-zone change; GetDateValue
        ' converts back to local time.
        Return WritePrivateProfileString(m_Seccion, Entrada, _
                    Valor.ToUniversalTime.Ticks.ToString(m_NumberFormat), m_FileName)
    End Function

    ''' <summary>
    ''' The colour is written as a signed decimal ARGB integer, which GetColorValue reads back.
    ''' </summary>
    Public Function SaveProp(ByVal Entrada As String, ByVal Valor As Color) As Int32
        Return WritePrivateProfileString(m_Seccion, Entrada, _
            Valor.ToArgb.ToString(m_NumberFormat), m_FileName)
    End Function

    Public Function GetStringValue(ByVal Clave As String, _
                            ByVal ValorPorDefecto As String) As String
        Dim Buffer As String = New String(" "c, 100)
        Dim Lon As Int32
        ' Values longer than 99 characters come back cut, because the API keeps one place of the
        ' 100-character buffer for its terminating null.
        Lon = GetPrivateProfileString(m_Seccion, Clave, ValorPorDefecto, Buffer, Buffer.Length, m_FileName)
        Return Left(Buffer, Lon)
    End Function

    Public Function GetDateValue(ByVal Clave As String, _
                            ByVal ValorPorDefecto As DateTime) As DateTime
        Dim Buffer As String = New String(" "c, 100)
        Dim Lon As Int32
        ' "Error" marks a missing key here and in the readers below. A missing key and a key whose
        ' text is exactly "Error" both give ValorPorDefecto.
        Lon = GetPrivateProfileString(m_Seccion, Clave, _
            "Error", Buffer, Buffer.Length, m_FileName)
        Buffer = Left(Buffer, Lon)
        If Buffer = "Error" Then
            Return ValorPorDefecto
        Else
            Try
                ' Text that is not an integer, or ticks outside DateTime's range, throw, and the
                ' catch returns the default.
                Return New DateTime(Convert.ToInt64(Buffer, m_NumberFormat)).ToLocalTime
            Catch ex As Exception
                Return ValorPorDefecto
            End Try
        End If
    End Function

    Public Function GetLongValue(ByVal Clave As String, _
                            ByVal ValorPorDefecto As Long) As Long
        Dim Buffer As String = New String(" "c, 100)
        Dim Lon As Int32
        Lon = GetPrivateProfileString(m_Seccion, Clave, _
            "Error", Buffer, Buffer.Length, m_FileName)
        Buffer = Left(Buffer, Lon)
        If Buffer = "Error" Then
            Return ValorPorDefecto
        Else
            Try
                ' Reads the hexadecimal text that SaveProp(Long) writes; anything that does not
                ' convert gives the default.
                Return CType("&H" & Buffer, Long)
            Catch ex As Exception
                Return ValorPorDefecto
            End Try

        End If
    End Function

    Public Function GetSingleValue(ByVal Clave As String, _
                            ByVal ValorPorDefecto As Single) As Single
        Dim Buffer As String = New String(" "c, 100)
        Dim Lon As Int32
        Lon = GetPrivateProfileString(m_Seccion, Clave, "Error", _
                    Buffer, Buffer.Length, m_FileName)
        Buffer = Left(Buffer, Lon)
        If Buffer = "Error" Then
            Return ValorPorDefecto
        ElseIf Buffer = "NaN" Then
            Return Single.NaN
        Else
            Try
                Return Convert.ToSingle(Buffer, m_NumberFormat)
            Catch ex As Exception
                Return ValorPorDefecto
            End Try
        End If
    End Function

    Public Function GetDoubleValue(ByVal Clave As String, _
                    ByVal ValorPorDefecto As Double) As Double
        Dim Buffer As String = New String(" "c, 100)
        Dim Lon As Int32
        Lon = GetPrivateProfileString(m_Seccion, Clave, "Error", _
                    Buffer, Buffer.Length, m_FileName)
        Buffer = Left(Buffer, Lon)
        If Buffer = "Error" Then
            Return ValorPorDefecto
        ElseIf Buffer = "NaN" Then
            Return Double.NaN
        Else
            Try
                Return Convert.ToDouble(Buffer, m_NumberFormat)
            Catch ex As Exception
                Return ValorPorDefecto
            End Try
        End If
    End Function

    Public Function GetDecimalValue(ByVal Clave As String, _
                    ByVal ValorPorDefecto As Decimal) As Decimal
        Dim Buffer As String = New String(" "c, 100)
        Dim Lon As Int32
        Lon = GetPrivateProfileString(m_Seccion, Clave, "Error", _
                    Buffer, Buffer.Length, m_FileName)
        Buffer = Left(Buffer, Lon)
        If Buffer = "Error" Then
            Return ValorPorDefecto
        Else
            Try
                Dim sValues As String() = Buffer.Split(","c)
                If sValues Is Nothing Then
                    Return ValorPorDefecto
                ElseIf sValues.Length = 0 Then
                    Return ValorPorDefecto
                Else
                    ' Decimal's constructor needs exactly four parts. Any other count, or a part
                    ' that is not an integer, throws and returns the default.
                    Dim Values(sValues.Length - 1) As Integer
                    Dim i As Integer
                    For i = 0 To Values.Length - 1
                        Values(i) = Convert.ToInt32(sValues(i))
                    Next
                    Return New Decimal(Values)
                End If
            Catch ex As Exception
                Return ValorPorDefecto
            End Try
        End If
    End Function

    Public Function GetIntValue(ByVal Clave As String, _
                                ByVal ValorPorDefecto As Int32) As Int32

        ' The API parses the text itself and returns ValorPorDefecto when the key is missing.
        Return GetPrivateProfileInt(m_Seccion, Clave, ValorPorDefecto, m_FileName)

    End Function

    Public Function GetBoolValue(ByVal Clave As String, _
                                ByVal ValorPorDefecto As Boolean) As Boolean
        ' The empty default sends a missing key to Case Else. Only the two words SaveProp(Boolean)
        ' writes map to True or False.
        Dim Buffer As String = GetStringValue(Clave, "")
        Select Case Buffer
            Case "si"
                Return True
            Case "no"
                Return False
            Case Else
                Return ValorPorDefecto
        End Select
    End Function

    ''' <summary>
    ''' GetDoubleValue gets the default's ARGB value, so a missing key rebuilds ValorPorDefecto. The
    ''' number SaveProp(Color) writes fits an Int32 and comes back through CInt.
    ''' </summary>
    Public Function GetColorValue(ByVal Clave As String, _
                ByVal ValorPorDefecto As Color) As Color
        ' Read as text: GetPrivateProfileInt is documented to give 0 for a negative value, and
        ' every opaque colour (alpha 255) is one.
        Return Color.FromArgb(CInt(GetDoubleValue(Clave, ValorPorDefecto.ToArgb)))
    End Function

#End Region

End Class
