// Win32 / C runtime types used by the externs in Module, in their documented x64 layouts
// (pointers, HANDLE, SOCKET and ULONG_PTR are 8 bytes; BOOL, DWORD, ULONG and long are 4).

/// <summary>C runtime FILE.</summary>
internal unsafe struct _iobuf
{
    public sbyte* _ptr;
    public int _cnt;
    public sbyte* _base;
    public int _flag;
    public int _file;
    public int _charbuf;
    public int _bufsiz;
    public sbyte* _tmpfname;
}

internal unsafe struct _SECURITY_ATTRIBUTES
{
    public uint nLength;
    public void* lpSecurityDescriptor;
    public int bInheritHandle;
}

/// <summary>WSADATA as on 64-bit Windows (the counters and vendor pointer come before the strings).</summary>
internal unsafe struct WSAData
{
    public ushort wVersion;
    public ushort wHighVersion;
    public ushort iMaxSockets;
    public ushort iMaxUdpDg;
    public sbyte* lpVendorInfo;
    public fixed sbyte szDescription[257];
    public fixed sbyte szSystemStatus[129];
}

/// <summary>CRITICAL_SECTION, 40 bytes on x64.</summary>
internal unsafe struct _RTL_CRITICAL_SECTION
{
    public void* DebugInfo;
    public int LockCount;
    public int RecursionCount;
    public void* OwningThread;
    public void* LockSemaphore;
    public ulong SpinCount;
}

internal unsafe struct _SYSTEMTIME
{
    public ushort wYear;
    public ushort wMonth;
    public ushort wDayOfWeek;
    public ushort wDay;
    public ushort wHour;
    public ushort wMinute;
    public ushort wSecond;
    public ushort wMilliseconds;
}

/// <summary>BLUETOOTH_DEVICE_INFO, 560 bytes; Address is the BLUETOOTH_ADDRESS union (ullLong / rgBytes[6]).</summary>
internal unsafe struct _BLUETOOTH_DEVICE_INFO
{
    public uint dwSize;
    public ulong Address;
    public uint ulClassofDevice;
    public int fConnected;
    public int fRemembered;
    public int fAuthenticated;
    public _SYSTEMTIME stLastSeen;
    public _SYSTEMTIME stLastUsed;
    public fixed ushort szName[248];
}

/// <summary>BLUETOOTH_DEVICE_SEARCH_PARAMS, 40 bytes on x64.</summary>
internal unsafe struct _BLUETOOTH_DEVICE_SEARCH_PARAMS
{
    public uint dwSize;
    public int fReturnAuthenticated;
    public int fReturnRemembered;
    public int fReturnUnknown;
    public int fReturnConnected;
    public int fIssueInquiry;
    public byte cTimeoutMultiplier;
    public void* hRadio;
}

internal unsafe struct _BLUETOOTH_FIND_RADIO_PARAMS
{
    public uint dwSize;
}

/// <summary>Winsock fd_set: a count and up to 64 SOCKETs.</summary>
internal unsafe struct fd_set
{
    public uint fd_count;
    public fixed ulong fd_array[64];
}

/// <summary>Winsock timeval (long is 32-bit on Windows).</summary>
internal unsafe struct timeval
{
    public int tv_sec;
    public int tv_usec;
}

internal unsafe struct sockaddr
{
    public ushort sa_family;
    public fixed sbyte sa_data[14];
}
