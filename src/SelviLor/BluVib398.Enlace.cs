using System;
using System.Runtime.InteropServices;

/// <summary>
/// Link to the SelviLor: Bluetooth search, the RFCOMM connection and the frames that read and
/// write its memory.
///
/// Protocol between RwmReadFrame/RwmWriteFrame and the SelviLor. Every frame fits the RWM's
/// 2048-byte buffer; numbers are little-endian except the samples.
///   request: command (1 byte, 'R' read or 'W' write), address (4 bytes), n (2 bytes), and for 'W'
///            the n data bytes (n at most 2041).
///   answer:  status (1 byte, 0 done; 1 bad address or length, 2 register not writable, 3 capture
///            refused), and for a done 'R' the n bytes (n at most 2047).
/// Addresses:
///   0x00000000 + slot   sample memory. Each slot is one 24-bit sample, most significant byte first
///                       (U24); a read of n bytes at slot s gives the bytes from byte 3 * s on.
///   0x01000000 + offset registers, each read or written whole:
///     0x000 IDENT  (R, 72)  name (32 bytes ASCII), hard, soft, model, serial number (0 when not
///                           calibrated), memory size (slots), slots taken by stored tests, channels,
///                           calibration of channels 1-3 (float, counts per mV at the input).
///     0x100 ESTADO (R, 20)  battery charge (%), battery (mV), polarisation of channels 1-3 (float V).
///     0x200 MANDO  (W, 4)   1 start a session, 2 start the capture set in FDOCFG, 3 stop it.
///     0x300 MEDCFG (W, 88)  velocity shift; velocity integrator pole (Q23, GetFactorDeInt);
///                           velocity high-pass, envelope high-pass and envelope low-pass, each
///                           b0 b1 b2 and the two feedback terms (Q22, FiltroCfg); envelope decay
///                           (Q23, GetFactorDeAmort); sensitivities of channels 1-3 (float mV/g);
///                           enabled magnitudes (BvService.Mag). All at 24 kHz.
///     0x400 FDOCFG (W, 108) GFDOConfig.
///     0x500 FDOEST (R, 12)  state (0 idle, 1 measuring, 2 samples ready, 3 stopped), measuring
///                           progress (%), overload bits (bit k for region k of GFDOConfig).
/// Acceleration and envelope samples are counts of the input (g * sensitivity * calibration);
/// velocity is the acceleration counts integrated at 24 kHz (MEDCFG's integrator and high-pass),
/// shifted right by the velocity shift.
/// </summary>
internal static unsafe partial class Module
{
    public const uint REG_IDENT = 0x01000000;
    public const uint REG_ESTADO = 0x01000100;
    public const uint REG_MANDO = 0x01000200;
    public const uint REG_MEDCFG = 0x01000300;
    public const uint REG_FDOCFG = 0x01000400;
    public const uint REG_FDOEST = 0x01000500;

    /// <summary>Results of RwmConnect (and MasterConnect).</summary>
    public const int CX_OK = 0, CX_LOCAL = 1, CX_REMOTO = 2;

    private const int AF_BTH = 32, SOCK_STREAM = 1, BTHPROTO_RFCOMM = 3;
    private const int SOL_SOCKET = 0xFFFF, SO_SNDTIMEO = 0x1005, SO_RCVTIMEO = 0x1006;
    private const int FIONBIO = unchecked((int)0x8004667E);
    private const int WSAEWOULDBLOCK = 10035, WSAENETDOWN = 10050, WSAENETUNREACH = 10051;
    /// <summary>Longest wait for one answer; past it the SelviLor counts as not answering.</summary>
    private const int RX_TIMEOUT_MS = 2000;

    /// <summary>
    /// Searches every radio for SelviLors (class of device 8024) and fills up to max entries of pBt
    /// with name and address. Returns how many were found (0 also when there is no radio).
    /// </summary>
    public static int RwmFindDevices(RWM* rwm, tagBTIdent* pBt, int max)
    {
        int cant = 0;
        _BLUETOOTH_FIND_RADIO_PARAMS frp;
        frp.dwSize = (uint)sizeof(_BLUETOOTH_FIND_RADIO_PARAMS);
        void* radio = null;
        void* findRadio = Module.BluetoothFindFirstRadio(&frp, &radio);
        if (findRadio == null)
        {
            return 0;
        }
        do
        {
            _BLUETOOTH_DEVICE_SEARCH_PARAMS sp = default(_BLUETOOTH_DEVICE_SEARCH_PARAMS);
            sp.dwSize = (uint)sizeof(_BLUETOOTH_DEVICE_SEARCH_PARAMS);
            sp.fReturnRemembered = 1;
            sp.fReturnUnknown = 1;
            sp.fReturnConnected = 1;
            sp.fIssueInquiry = 1;
            sp.cTimeoutMultiplier = 8;
            sp.hRadio = radio;
            _BLUETOOTH_DEVICE_INFO di = default(_BLUETOOTH_DEVICE_INFO);
            di.dwSize = (uint)sizeof(_BLUETOOTH_DEVICE_INFO);
            void* findDev = Module.BluetoothFindFirstDevice(&sp, &di);
            if (findDev != null)
            {
                do
                {
                    if (di.ulClassofDevice == 8024 && cant < max)
                    {
                        tagBTIdent* bt = pBt + cant;
                        for (int i = 0; i < 248; i++)
                        {
                            bt->nombre[i] = di.szName[i];
                        }
                        bt->nombre[247] = 0;
                        bt->addr = (long)(di.Address & 0xFFFFFFFFFFFFUL);
                        cant++;
                    }
                    di.dwSize = (uint)sizeof(_BLUETOOTH_DEVICE_INFO);
                }
                while (Module.BluetoothFindNextDevice(findDev, &di) != 0);
                Module.BluetoothFindDeviceClose(findDev);
            }
            Module.CloseHandle(radio);
        }
        while (Module.BluetoothFindNextRadio(findRadio, &radio) != 0);
        Module.BluetoothFindRadioClose(findRadio);
        return cant;
    }

    /// <summary>
    /// Opens the RFCOMM link to BTAddr, waiting at most TimeOut seconds. Returns CX_OK, CX_LOCAL
    /// when this PC can't open a link (no Bluetooth) or CX_REMOTO when the SelviLor does not
    /// answer.
    /// </summary>
    public static int RwmConnect(RWM* rwm, long BTAddr, uint TimeOut)
    {
        WSAData wsa;
        if (Module.WSAStartup(0x0202, &wsa) != 0)
        {
            return CX_LOCAL;
        }
        uint s = Module.socket(AF_BTH, SOCK_STREAM, BTHPROTO_RFCOMM);
        if (s == 0xFFFFFFFFu)
        {
            return CX_LOCAL;
        }
        // SOCKADDR_BTH (packed, 30 bytes): family, address, service class GUID, RFCOMM channel 1.
        byte* sa = stackalloc byte[30];
        for (int i = 0; i < 30; i++)
        {
            sa[i] = 0;
        }
        *(ushort*)sa = AF_BTH;
        *(long*)(sa + 2) = BTAddr & 0xFFFFFFFFFFFFL;
        *(uint*)(sa + 26) = 1;
        uint noBloq = 1;
        Module.ioctlsocket(s, FIONBIO, &noBloq);
        int res = CX_OK;
        if (Module.connect(s, (sockaddr*)sa, 30) != 0)
        {
            int err = Module.WSAGetLastError();
            if (err == WSAENETDOWN || err == WSAENETUNREACH)
            {
                res = CX_LOCAL;
            }
            else if (err != WSAEWOULDBLOCK)
            {
                res = CX_REMOTO;
            }
            else
            {
                // The connection is made when the socket turns writable within the timeout; a
                // failed one turns up in the error set instead.
                fd_set wr = default(fd_set);
                fd_set ex = default(fd_set);
                wr.fd_count = 1;
                wr.fd_array[0] = s;
                ex.fd_count = 1;
                ex.fd_array[0] = s;
                timeval tv;
                tv.tv_sec = (int)TimeOut;
                tv.tv_usec = 0;
                if (Module.select(0, null, &wr, &ex, &tv) <= 0 || wr.fd_count == 0 || ex.fd_count != 0)
                {
                    res = CX_REMOTO;
                }
            }
        }
        if (res != CX_OK)
        {
            Module.closesocket(s);
            return res;
        }
        noBloq = 0;
        Module.ioctlsocket(s, FIONBIO, &noBloq);
        int to = RX_TIMEOUT_MS;
        Module.setsockopt(s, SOL_SOCKET, SO_RCVTIMEO, (sbyte*)&to, 4);
        Module.setsockopt(s, SOL_SOCKET, SO_SNDTIMEO, (sbyte*)&to, 4);
        rwm->socket = (int)s;
        return CX_OK;
    }

    private static bool SendAll(RWM* rwm, byte* ptr, int len)
    {
        int enviados = 0;
        while (enviados < len)
        {
            int r = Module.send((uint)rwm->socket, (sbyte*)(ptr + enviados), len - enviados, 0);
            if (r <= 0)
            {
                return false;
            }
            enviados += r;
        }
        return true;
    }

    private static void Cabecera(byte* b, byte cmd, uint address, ushort n)
    {
        b[0] = cmd;
        b[1] = (byte)address;
        b[2] = (byte)(address >> 8);
        b[3] = (byte)(address >> 16);
        b[4] = (byte)(address >> 24);
        b[5] = (byte)n;
        b[6] = (byte)(n >> 8);
    }

    /// <summary>
    /// Closes the link after a frame that failed part-way: its answer, or what is left of it, may
    /// still come, and the next frame would take it as its own. Later transfers fail at once, and
    /// the keep-alive reports the disconnect. Returns false.
    /// </summary>
    private static bool Cortar(RWM* rwm)
    {
        Module.RwmClose(rwm);
        return false;
    }

    /// <summary>Reads n bytes at a SelviLor address into ptr (one 'R' frame).</summary>
    public static bool RwmReadFrame(RWM* rwm, void* ptr, uint address, ushort n)
    {
        byte* b = (byte*)rwm;
        if (n > 2047 || rwm->socket == -1)
        {
            return false;
        }
        Module.Cabecera(b, (byte)'R', address, n);
        if (!Module.SendAll(rwm, b, 7) || Module.RecvAll(rwm, (sbyte*)b, 1) != 1)
        {
            return Module.Cortar(rwm);
        }
        if (b[0] != 0)
        {
            return false;
        }
        if (n > 0 && Module.RecvAll(rwm, (sbyte*)b, n) != n)
        {
            return Module.Cortar(rwm);
        }
        Buffer.MemoryCopy(b, ptr, n, n);
        return true;
    }

    /// <summary>Writes n bytes from ptr at a SelviLor address (one 'W' frame).</summary>
    public static bool RwmWriteFrame(RWM* rwm, void* ptr, uint address, ushort n)
    {
        byte* b = (byte*)rwm;
        if (n > 2041 || rwm->socket == -1)
        {
            return false;
        }
        Module.Cabecera(b, (byte)'W', address, n);
        Buffer.MemoryCopy(ptr, b + 7, n, n);
        if (!Module.SendAll(rwm, b, 7 + n) || Module.RecvAll(rwm, (sbyte*)b, 1) != 1)
        {
            return Module.Cortar(rwm);
        }
        return b[0] == 0;
    }
}
