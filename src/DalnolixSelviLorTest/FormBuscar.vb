' Lets the user pick a nearby Bluetooth device of one device class and returns that device's name
' and address. Loading the form or pressing B_Buscar calls Buscar. Buscar resets the UI, starts a
' timer-driven progress bar and runs BuscarThread on a worker thread. Search walks every radio and
' its devices through irprops.cpl and marshals each match to the UI thread through Invoke into
' AddSelviLor, which wraps it in a BVItem. Choosing exactly one row and pressing B_Agregar stores
' the name and address and closes the form with OK.
Imports System.Threading
Imports System.Runtime.InteropServices

Public Class FormBuscar

    ''' <summary>
    ''' A list row that shows the device name as its text and the formatted address as a subitem,
    ''' while keeping the raw Long so Direccion returns it unformatted.
    ''' </summary>
    Private Class BVItem
        Inherits ListViewItem

        Private m_Addr As Long

        Public Sub New(ByVal Nombre As String, ByVal Direccion As Long)
            Me.Text = Nombre
            m_Addr = Direccion
            ' Formats the low six bytes, most significant first. For example, &H0012AB34CD56
            ' becomes "00:12:AB:34:CD:56". Bits above bit 47 are dropped by the shifts and masks.
            MyBase.SubItems.Add(ValueToHex((m_Addr >> 40) And &HFF) & ":" & _
                                ValueToHex((m_Addr >> 32) And &HFF) & ":" & _
                                ValueToHex((m_Addr >> 24) And &HFF) & ":" & _
                                ValueToHex((m_Addr >> 16) And &HFF) & ":" & _
                                ValueToHex((m_Addr >> 8) And &HFF) & ":" & _
                                ValueToHex((m_Addr) And &HFF))
            Me.ImageIndex = 0
        End Sub

        Public ReadOnly Property Nombre() As String
            Get
                Return MyBase.Text
            End Get
        End Property

        Public ReadOnly Property Direccion() As Long
            Get
                Return m_Addr
            End Get
        End Property

        ''' <summary>
        ''' Hex adds no leading zero, so one-digit values are padded: 5 gives "05" and 171 gives
        ''' "AB". The caller masks each value to 0..255, so at most two digits come back.
        ''' </summary>
        Private Function ValueToHex(ByVal Value As Integer) As String
            Dim pS As String = Hex(Value)

            If pS.Length = 1 Then
                Return "0" & pS
            Else
                Return pS
            End If
        End Function
    End Class

#Region " ListViewCursor "
    Private Class ListViewCursor
        Inherits ListView

        Private Const WM_SETCURSOR As Integer = &H20

        Declare Function SetCursor Lib "user32" (ByVal hCursor As IntPtr) As IntPtr

        ' Obviamente este if de vergas solo lo hacen debido a que al parecer un componente estraño
        ' setea el cursor del componente a una flecha mala y obliga a que sea cada "x" seg.
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            If m.Msg = WM_SETCURSOR Then
                SetCursor(Me.Cursor.Handle)
            Else
                MyBase.WndProc(m)
            End If
        End Sub

    End Class
#End Region

#Region " BlueTooth "
    ''' <summary>
    ''' Passed ByRef to BluetoothFindFirstDevice; Search fills every field, including dwSize, before
    ''' each call.
    ''' </summary>
    Private Structure BluetoothDeviceSeachParams
        ' the size of the struct...
        Public dwSize As Integer
        ' indicates whether previously paired devices may be returned
        Public fReturnAuthenticated As Boolean
        ' indicates wether remembered devices may be returned
        Public fReturnRemembered As Boolean
        ' indicates whether unknown devices may be returned
        Public fReturnUnknown As Boolean
        ' indicates whether connected devices may be returned
        Public fReturnConnected As Boolean
        ' indicates whether a new inquiry is to be made (extremely slow)
        Public fIssueInquiry As Boolean
        ' the timeout to be used (in units of 1.28 seconds, max 48)
        Public cTimeoutMultiplier As Byte
        ' the radio whose devices we want handles on.  If NULL, all radios will be looked at
        Public hRadio As Integer
    End Structure

    ''' <summary>
    ''' Filled in by the device find calls. With the Unicode charset, szName is marshalled as an
    ''' inline 248-character buffer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Unicode)> _
    Private Structure BluetoothDeviceInfo
        ' The size of the struct...
        Public dwSize As Integer
        ' the address of the device
        Public Address As Long
        ' the class of the device.  
        Public ulClassofDevice As Integer
        ' whether the device is connected.  
        Public fConnected As Boolean
        ' whether the device is remembered
        Public fRemembered As Boolean
        ' whether the device is authenticated 
        Public fAuthenticated As Boolean
        ' the date and time last seen
        Public stLastSeen As SYSTEMTIME
        ' the date and time last used 
        Public stLastUsed As SYSTEMTIME
        ' the name of the device. 
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=248)> Public szName As String
    End Structure


    ''' <summary>
    ''' Eight 16-bit fields; they are declared so that BluetoothDeviceInfo gets its full size and
    ''' its field offsets.
    ''' </summary>
    Private Structure SYSTEMTIME
        Public wYear As Short
        Public wMonth As Short
        Public wDayOfWeek As Short
        Public wDay As Short
        Public wHour As Short
        Public wMinute As Short
        Public wSecond As Short
        Public wMilliseconds As Short
    End Structure


    ''' <summary>
    ''' Returns a radio find handle, or zero when no radio is found, and writes the first radio
    ''' handle to phRadio. The parameter block is passed as a single Integer that holds only its
    ''' size.
    ''' </summary>
    Private Declare Auto Function BluetoothFindFirstRadio Lib _
        "irprops.cpl" (ByRef pbtfrp As Integer, ByRef phRadio As Integer) As Integer

    Private Declare Auto Function BluetoothFindNextRadio Lib _
        "irprops.cpl" (ByVal hFind As Integer, ByRef phRadio As Integer) As Boolean

    Private Declare Auto Function BluetoothFindRadioClose Lib _
        "irprops.cpl" (ByVal hFind As Integer) As Boolean

    Private Declare Auto Function BluetoothFindFirstDevice Lib _
        "irprops.cpl" (ByRef pbtsp As BluetoothDeviceSeachParams, ByRef pbtdi As BluetoothDeviceInfo) As Integer

    Private Declare Auto Function BluetoothFindNextDevice Lib _
    "irprops.cpl" (ByVal hFind As Integer, ByRef pbtdi As BluetoothDeviceInfo) As Boolean

    Private Declare Auto Function BluetoothFindDeviceClose Lib _
        "irprops.cpl" (ByVal hFind As Integer) As Boolean

    Private Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As Integer) As Integer
#End Region

    ''' <summary>
    ''' Written only in B_Agregar_Click; the caller reads these through Nombre and Direccion after
    ''' the dialog returns OK.
    ''' </summary>
    Private m_Nombre As String
    Private m_Direccion As Long
    ''' <summary>
    ''' Milliseconds counted by T_Progreso since the current scan started; reset by Buscar.
    ''' </summary>
    Private m_Progreso As Integer

    Public ReadOnly Property Nombre() As String
        Get
            Return m_Nombre
        End Get
    End Property

    Public ReadOnly Property Direccion() As Long
        Get
            Return m_Direccion
        End Get
    End Property

    Private Sub FormBuscar_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Buscar()
    End Sub

    Private Sub B_Agregar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_Agregar.Click
        If LV_SelviLors.SelectedItems.Count <> 1 Then Exit Sub

        ' The direct cast holds because AddSelviLor is the only code that adds rows, and it always
        ' adds BVItem instances.
        Dim pItem As BVItem = LV_SelviLors.SelectedItems(0)

        m_Nombre = pItem.Nombre
        m_Direccion = pItem.Direccion

        ' On a modal form, setting DialogResult closes the form.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub LV_SelviLors_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LV_SelviLors.SelectedIndexChanged
        If LV_SelviLors.SelectedItems.Count = 1 Then
            B_Agregar.Enabled = True
        Else
            B_Agregar.Enabled = False
        End If
    End Sub

    Private Sub B_Buscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_Buscar.Click
        Buscar()
    End Sub

    ''' <summary>
    ''' Both buttons stay disabled until BuscarThread re-enables B_Buscar, so a second scan cannot
    ''' start while one is running.
    ''' </summary>
    Public Sub Buscar()
        Dim pT As Thread

        ' Stopping first makes the following Start begin a fresh interval for the new scan.
        T_Progreso.Stop()

        Cursor = Cursors.WaitCursor
        LV_SelviLors.Cursor = Cursors.WaitCursor
        LV_SelviLors.SelectedItems.Clear()
        LV_SelviLors.Items.Clear()
        B_Agregar.Enabled = False
        B_Buscar.Enabled = False
        m_Progreso = 0
        PB_Progreso.Value = 0
        PB_Progreso.Show()

        T_Progreso.Start()

        pT = New Thread(AddressOf BuscarThread)
        pT.Start()
    End Sub

    Private Sub BuscarThread()
        ' Search returns False only when no radio exists; the message box is then shown on the UI
        ' thread.
        If Not Search() Then
            Try
                Invoke(New DRadioError(AddressOf RadioError))
            Catch ex As Exception

            End Try
        End If
        ' The controls belong to the UI thread; Invoke throws if the form was closed during the
        ' scan, and then there is nothing left to restore.
        Try
            Invoke(New MethodInvoker(Sub()
                                         PB_Progreso.Hide()
                                         Cursor = Cursors.Default
                                         LV_SelviLors.Cursor = Cursors.Default
                                         B_Buscar.Enabled = True
                                     End Sub))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True whenever at least one radio was found, even if no device matched. For each
    ''' radio it runs one device search, closes the device find handle, and then closes the radio
    ''' handle before the next radio handle is fetched into pr.
    ''' </summary>
    Public Function Search() As Boolean
        Dim pbtfrp As Integer = 0
        Dim rf As Integer = 0
        Dim pr As Integer = 0
        Dim dev As BluetoothDeviceInfo
        Dim srch As BluetoothDeviceSeachParams
        Dim devHandle As Integer = 0

        ' The size of an Integer, 4, is the only field of the radio search parameters.
        pbtfrp = Marshal.SizeOf(pbtfrp)
        rf = BluetoothFindFirstRadio(pbtfrp, pr)

        If rf = 0 Then Return False

        Do
            dev.dwSize = Marshal.SizeOf(dev)
            srch.dwSize = Marshal.SizeOf(srch)
            srch.fReturnAuthenticated = False
            srch.fReturnRemembered = True
            srch.fReturnUnknown = True
            srch.fReturnConnected = True
            srch.fIssueInquiry = True
            ' Per the field's comment, 8 × 1.28 s gives about 10.24 s of inquiry per radio. That
            ' is close to the 10000 ms the progress timer counts.
            srch.cTimeoutMultiplier = 8
            srch.hRadio = pr

            devHandle = BluetoothFindFirstDevice(srch, dev)
            If devHandle <> 0 Then
                Do
                    ' Only devices whose class value equals 8024 are listed. Invoke blocks the
                    ' worker until the row is added, and the exception it throws after the form
                    ' closes is ignored.
                    If dev.ulClassofDevice = 8024 Then
                        Try
                            Invoke(New DAddSelviLor(AddressOf AddSelviLor), New Object() {dev.szName, dev.Address})
                        Catch ex As Exception

                        End Try
                    End If
                Loop While BluetoothFindNextDevice(devHandle, dev)
                BluetoothFindDeviceClose(devHandle)
            End If

            ' Each radio handle is closed once its devices have been enumerated, before
            ' BluetoothFindNextRadio overwrites pr.
            CloseHandle(pr)
        Loop While BluetoothFindNextRadio(rf, pr)

        BluetoothFindRadioClose(rf)

        Return True
    End Function

    Private Delegate Sub DRadioError()
    Private Sub RadioError()
        MsgBox("No se encuentra una Radio BlueTooth disponible", MsgBoxStyle.Exclamation, "SelviLor Test")
    End Sub

    Private Delegate Sub DAddSelviLor(ByVal Nombre As String, ByVal Direccion As Long)
    Private Sub AddSelviLor(ByVal Nombre As String, ByVal Direccion As Long)
        LV_SelviLors.Items.Add(New BVItem(Nombre, Direccion))
    End Sub

    ''' <summary>
    ''' The bar tracks elapsed time, not actual scan progress. For example, with a 100 ms interval,
    ''' 25 ticks give 2500 ms and a value of 25. The timer stops itself at 10000 ms, and the bar
    ''' stays full until the scan ends.
    ''' </summary>
    Private Sub T_Progreso_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles T_Progreso.Tick
        If m_Progreso >= 10000 Then
            T_Progreso.Stop()
            Exit Sub
        End If

        m_Progreso += T_Progreso.Interval

        ' CInt rounds the quotient, and the clamping keeps the value within 0 to 100.
        Dim pVal As Integer = CInt(m_Progreso / 100)
        If pVal < 0 Then pVal = 0
        If pVal > 100 Then pVal = 100

        PB_Progreso.Value = pVal
    End Sub
End Class
