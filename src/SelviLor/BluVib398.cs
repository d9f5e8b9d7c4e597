using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;
using Dalnolix.SelviLor;

/// <summary>
/// Off is -1 so that the two active filter types keep the values 0 and 1.
/// </summary>
internal enum _tagFilterType
{
	Off = -1,
	Low,
	High
};

internal static unsafe partial class Module
{
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern sbyte* strncpy(sbyte* p0, sbyte* p1, uint p2);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int fclose(_iobuf* p0);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern uint fwrite(void* p0, uint p1, uint p2, _iobuf* p3);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern _iobuf* fopen(sbyte* p0, sbyte* p1);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int strcmp(sbyte* p0, sbyte* p1);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern uint fread(void* p0, uint p1, uint p2, _iobuf* p3);
    [DllImport("kernel32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int CloseHandle(void* p0);
    [DllImport("kernel32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int SetEvent(void* p0);
    [DllImport("kernel32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern uint WaitForSingleObject(void* p0, uint p1);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern uint SignalObjectAndWait(void* p0, void* p1, uint p2, int p3);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void Sleep(uint p0);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern uint GetTickCount();
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void delete(void* p0);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* CreateWaitableTimerA(_SECURITY_ATTRIBUTES* p0, int p1, sbyte* p2);
    [DllImport("kernel32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* CreateEventA(_SECURITY_ATTRIBUTES* p0, int p1, int p2, sbyte* p3);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* @new(uint p0);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void free(void* p0);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* calloc(uint p0, uint p1);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int strncmp(sbyte* p0, sbyte* p1, uint p2);
    [DllImport("ws2_32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int WSAStartup(ushort p0, WSAData* p1);
    [DllImport("kernel32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void InitializeCriticalSection(_RTL_CRITICAL_SECTION* p0);
    [DllImport("ws2_32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int closesocket(uint p0);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void DeleteCriticalSection(_RTL_CRITICAL_SECTION* p0);
    [DllImport("bthprops.cpl")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int BluetoothFindRadioClose(void* p0);
    [DllImport("bthprops.cpl")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int BluetoothFindNextRadio(void* p0, void** p1);
    [DllImport("bthprops.cpl")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int BluetoothFindDeviceClose(void* p0);
    [DllImport("bthprops.cpl")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int BluetoothFindNextDevice(void* p0, _BLUETOOTH_DEVICE_INFO* p1);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern ushort* wcsncpy(ushort* p0, ushort* p1, uint p2);
    [DllImport("bthprops.cpl")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* BluetoothFindFirstDevice(_BLUETOOTH_DEVICE_SEARCH_PARAMS* p0, _BLUETOOTH_DEVICE_INFO* p1);
    [DllImport("bthprops.cpl")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* BluetoothFindFirstRadio(_BLUETOOTH_FIND_RADIO_PARAMS* p0, void** p1);
    [DllImport("ws2_32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int select(int p0, fd_set* p1, fd_set* p2, fd_set* p3, timeval* p4);
    [DllImport("ws2_32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int WSAGetLastError();
    [DllImport("ws2_32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int connect(uint p0, sockaddr* p1, int p2);
    [DllImport("ws2_32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int setsockopt(uint p0, int p1, int p2, sbyte* p3, int p4);
    [DllImport("ws2_32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int ioctlsocket(uint p0, int p1, uint* p2);
    [DllImport("ws2_32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern uint socket(int p0, int p1, int p2);
    [DllImport("ws2_32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int recv(uint p0, sbyte* p1, int p2, int p3);
    [DllImport("kernel32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void LeaveCriticalSection(_RTL_CRITICAL_SECTION* p0);
    [DllImport("kernel32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void EnterCriticalSection(_RTL_CRITICAL_SECTION* p0);
    [DllImport("ws2_32.dll")]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int send(uint p0, sbyte* p1, int p2, int p3);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int bf(void* p0, uint p1, void* p2);
    /// <summary>
    /// Stores a new GCHandle as a 32-bit int in the first field of the native struct, which ties
    /// this layout to 32-bit handles. The handle starts with no target.
    /// </summary>
    public static UMBV* InitUmbvRoot(UMBV* umbv)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(null);
        *(int*)umbv = intPtr.ToInt32();
        return umbv;
    }
    public static void FreeUmbvRoot(UMBV* umbv)
    {
        // Frees the handle and then zeroes the slot so the stale handle value stays out of the
        // struct.
        IntPtr value = new IntPtr(*(int*)umbv);
        GCHandle gchandle = (GCHandle)value;
        gchandle.Free();
        *(int*)umbv = 0;
    }
    public static g* InitServiceRoot(g* root)
    {
        // Same scheme as InitUmbvRoot: the first int of the struct holds a GCHandle whose Target
        // is set later by AssignServiceRoot.
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(null);
        *(int*)root = intPtr.ToInt32();
        return root;
    }
    public static void FreeServiceRoot(g* root)
    {
        IntPtr value = new IntPtr(*(int*)root);
        GCHandle gchandle = (GCHandle)value;
        gchandle.Free();
        *(int*)root = 0;
    }
    public static g* AssignServiceRoot(g* root, BvService service)
    {
        IntPtr value = new IntPtr(*(int*)root);
        GCHandle gchandle = (GCHandle)value;
        gchandle.Target = service;
        return root;
    }
    /// <summary>
    /// Copies the target from one root to another. Both roots keep their own handles, so each must
    /// still be freed separately.
    /// </summary>
    public static g* AssignServiceRoot(g* root, g* source)
    {
        IntPtr value = new IntPtr(*(int*)source);
        GCHandle gchandle = (GCHandle)value;
        BvService bvService = (BvService)gchandle.Target;
        IntPtr value2 = new IntPtr(*(int*)root);
        GCHandle gchandle2 = (GCHandle)value2;
        gchandle2.Target = bvService;
        return root;
    }
    public static BvService ServiceRootTarget(g* root)
    {
        IntPtr value = new IntPtr(*(int*)root);
        GCHandle gchandle = (GCHandle)value;
        return (BvService)gchandle.Target;
    }
    public static BvService ServiceRootValue(g* root)
    {
        IntPtr value = new IntPtr(*(int*)root);
        GCHandle gchandle = (GCHandle)value;
        return (BvService)gchandle.Target;
    }
    public static int MasterFindDevices(BVMaster* master, tagBTIdent* pBt, int max)
    {
        return Module.az((RWM*)((IntPtr)master + 88), pBt, max);
    }
    public static int MasterConnect(BVMaster* master, long BTAddr, uint TimeOut)
    {
        return Module.ba((RWM*)((IntPtr)master + 88), BTAddr, TimeOut);
    }
    public static void MasterDisconnect(BVMaster* master)
    {
        Module.RwmClose((RWM*)((IntPtr)master + 88));
    }
    /// <summary>
    /// Reads Cantidad 24-bit samples for one axis (Eje) and one magnitude, starting at sample
    /// Desde, and scales them to floats in Muestras. Returns false if the count is too large or the
    /// device read fails.
    /// </summary>
    public static bool MasterLeerMuestras(BVMaster* master, float* Muestras, ushort Eje, ushort Magnitud, ushort Desde, ushort Cantidad)
    {
        float num = 0f;
        // The first int of the master caps how many samples one call may request.
        if (Cantidad > (uint)(*(int*)master))
        {
            return false;
        }
        // The device address is Desde plus a per-axis, per-magnitude base taken from a
        // 12-byte-stride table, with three magnitudes per axis.
        uint num2 = (uint)(Desde + *(int*)((IntPtr)((void*)master) + (Eje * 3 + Magnitud) * 12 + 2248));
        uint cantidad = (uint)Cantidad;
        // Each sample is 3 bytes on the wire, so the transfer length is Cantidad * 3. That length
        // is cast to ushort, so a large Cantidad wraps.
        if (!Module.RwmRead((RWM*)((IntPtr)master + 88), (void*)(*(IntPtr*)((IntPtr)master + 2348)), num2, (ushort)(cantidad * 3u)))
        {
            return false;
        }
        int num3 = Eje;
        if (num3 == 0)
        {
            // The per-axis scale is the product of two stored float factors.
            num = *(float*)((IntPtr)master + 68) * *(float*)((IntPtr)master + 32);
        }
        else if (num3 == 1)
        {
            num = *(float*)((IntPtr)master + 72) * *(float*)((IntPtr)master + 36);
        }
        else if (num3 == 2)
        {
            num = *(float*)((IntPtr)master + 76) * *(float*)((IntPtr)master + 40);
        }
        if (Magnitud == 1)
        {
            // For magnitude 1 the scale is also divided by 2 raised to a stored shift, then
            // multiplied by a constant factor.
            num = num / (float)(1 << *(int*)((IntPtr)master + 2168)) * 2.4464831f;
        }
        if (0u < Cantidad)
        {
            // Multiplies by the reciprocal once instead of dividing for every sample.
            float num4 = 1f / num;
            int num5 = 0;
            float* ptr = Muestras;
            uint num6 = cantidad;
            do
            {
                *ptr = (float)Module.word2long((U24*)(*(IntPtr*)((IntPtr)master + 2348) + num5)) * num4;
                // Steps 3 bytes in the raw buffer and one float in the output for each sample.
                num5 += 3;
                ptr += 4 / sizeof(float);
                num6 -= 1u;
            }
            while (num6 > 0u);
        }
        return true;
    }
    /// <summary>
    /// Fills five Q22 fixed-point coefficients (1.0 = 4194304) for a second-order Butterworth
    /// section. The order is b0, b1, b2, then the two feedback terms.
    /// </summary>
    public static void FiltroCfg(int* Coef, sbyte Tipo, float Fc, float Fs)
    {
        // Fc must be above zero and below 5/12 of Fs, and the filter must not be Off. Otherwise
        // the tail of the method writes a pass-through (b0 = 1.0, the rest 0).
        if (!(Fc <= 0f) && !(Fc >= Fs * 0.4166666666666667) && Tipo != (sbyte)_tagFilterType.Off)
        {
            double num = Fc * 6.283185307179586;
            // Pre-warped analog frequency for the bilinear transform: K = wc / tan(pi*Fc/Fs), so
            // the digital cutoff lands exactly on Fc.
            double num6 = num / System.Math.Tan(Fc * 3.141592653589793 / Fs);
            double num9 = num * num;
            double num10 = num6 * num6;
            // The sqrt(2) term gives the Butterworth Q of 1/sqrt(2).
            double num7 = num6 * num * 1.4142135623730951;
            double num8;
			num8= num7 + num10 + num9;
            double num5;
            double num4;
            if (Tipo == (sbyte)_tagFilterType.High)
            {
                // High-pass numerator is K^2/den * (1, -2, 1).
                num5 = num10 / num8;
                num4 = num5 * -2.0;
            }
            else if (Tipo == (sbyte)_tagFilterType.Low)
            {
                // Low-pass numerator is wc^2/den * (1, 2, 1).
                num5 = num9 / num8;
                num4 = num5 * 2.0;
            }
            else
            {
                num5 = 0.0;
                num4 = 0.0;
            }
            // Truncates toward zero rather than rounding, and b2 reuses b0.
            int num13 = (int)(num5 * 4194304.0);
            *Coef = num13;
            *(Coef + 4 / sizeof(int)) = (int)(num4 * 4194304.0);
            *(Coef + 8 / sizeof(int)) = num13;
            *(Coef + 12 / sizeof(int)) = (int)((num9 - num10) / num8 * -2.0 * 4194304.0);
            *(Coef + 16 / sizeof(int)) = (int)((num10 + num9 - num7) * (-1.0 / num8) * 4194304.0);
            return;
        }
        *Coef = 4194304;
        *(Coef + 4 / sizeof(int)) = 0;
        *(Coef + 8 / sizeof(int)) = 0;
        *(Coef + 12 / sizeof(int)) = 0;
        *(Coef + 16 / sizeof(int)) = 0;
    }

	/// <summary>
	/// Q23 decay factor exp(-1000/(Ta*Fs)), with Ta read as milliseconds. Example: Ta=100, Fs=1000
	/// gives exp(-0.01) ≈ 0.99005, about 8305140. Ta or Fs of zero gives exp(-inf) = 0.
	/// </summary>
	public static uint GetFactorDeAmort(float Ta, float Fs)
	{
		return (uint)(System.Math.Pow(2.718281828459045, -1000.0 / (Ta * Fs)) * 8388608.0);
	}
	public static uint GetFactorDeInt(float Fc, float Fs)
	{
        // num = 4 - 2cos(w). The result is the smaller root of x^2 - num*x + 1 = 0, in Q23.
        double num = 4.0 - System.Math.Cos(Fc * 6.283185307179586 / Fs) * 2.0;
        // Example: Fc = Fs/4 gives num=4, x=(4-sqrt 12)/2 ≈ 0.268. Fc=0 gives num=2, x=1.0
        // (8388608).
        return (uint)((num - System.Math.Sqrt(num * num - 4.0)) * 0.5 * 8388608.0);
	}
    /// <summary>
    /// Unlike RwmClose, this also deletes the critical section, so the RWM must not be locked again
    /// afterward.
    /// </summary>
    public static void RwmDestroy(RWM* rwm)
    {
        Module.DeleteCriticalSection((_RTL_CRITICAL_SECTION*)((IntPtr)rwm + 2052));
        Module.closesocket((uint)(*(int*)((IntPtr)rwm + 2048)));
        *(int*)((IntPtr)rwm + 2048) = -1;
    }
    /// <summary>
    /// Succeeds only if exactly n bytes arrived. Partial reads count as failure, and TimeOut is not
    /// used here.
    /// </summary>
    public static bool RwmReceive(RWM* rwm, void* ptr, ushort n, uint TimeOut)
    {
        bool result = false;
        Module.EnterCriticalSection((_RTL_CRITICAL_SECTION*)((IntPtr)rwm + 2052));
        // The lock keeps a concurrent read or write from interleaving bytes with this receive.
        if ((int)Module.RecvAll(rwm, (sbyte*)ptr, (int)n) == (int)n)
        {
            result = true;
        }
        Module.LeaveCriticalSection((_RTL_CRITICAL_SECTION*)((IntPtr)rwm + 2052));
        return result;
    }
    public static bool RwmRead(RWM* rwm, void* ptr, uint address, ushort n)
    {
        Module.EnterCriticalSection((_RTL_CRITICAL_SECTION*)((IntPtr)rwm + 2052));
        bool result = Module.bc(rwm, ptr, address, n);
        Module.LeaveCriticalSection((_RTL_CRITICAL_SECTION*)((IntPtr)rwm + 2052));
        return result;
    }
    public static bool RwmWrite(RWM* rwm, void* ptr, uint address, ushort n)
    {
        Module.EnterCriticalSection((_RTL_CRITICAL_SECTION*)((IntPtr)rwm + 2052));
        bool result = Module.bd(rwm, ptr, address, n);
        Module.LeaveCriticalSection((_RTL_CRITICAL_SECTION*)((IntPtr)rwm + 2052));
        return result;
    }
    /// <summary>
    /// Both writes run under one lock so no other transfer gets between them. The second write runs
    /// only if the first succeeded.
    /// </summary>
    public static bool RwmWrite(RWM* rwm, void* ptr1, uint addr1, ushort n1, void* ptr2, uint addr2, ushort n2)
    {
        bool result = false;
        Module.EnterCriticalSection((_RTL_CRITICAL_SECTION*)((IntPtr)rwm + 2052));
        if (Module.bd(rwm, ptr1, addr1, n1))
        {
            result = Module.bd(rwm, ptr2, addr2, n2);
        }
        Module.LeaveCriticalSection((_RTL_CRITICAL_SECTION*)((IntPtr)rwm + 2052));
        return result;
    }
    public static void RwmClose(RWM* rwm)
    {
        // Sets the socket to -1 after closing so a later close or read sees it as gone.
        Module.closesocket((uint)(*(int*)((IntPtr)rwm + 2048)));
        *(int*)((IntPtr)rwm + 2048) = -1;
    }
    /// <summary>
    /// Loops recv until len bytes are in ptr. Returns len on success and -1 on error, on a closed
    /// connection (recv returns 0), or when len is 0 or less.
    /// </summary>
    public static int RecvAll(RWM* rwm, sbyte* ptr, int len)
    {
        int num = 0;
        int num2 = 0;
        if (0 < len)
        {
            // The socket handle sits at offset 2048 of the RWM.
            RWM* ptr2 = (RWM*)((IntPtr)rwm + 2048);
            do
            {
                int num3 = Module.recv((uint)(*(int*)ptr2), ptr + num, len - num, 0);
                if (num3 <= 0)
                {
                    return -1;
                }
                num = num3 + num;
                if (num >= len)
                {
                    return num;
                }
                num2++;
            }
            while (num2 < len);
        }
        return -1;
    }

  /// <summary>
  /// Decodes a big-endian 24-bit two's-complement value. Example: FF FF FE gives 0xFFFFFE; the sign
  /// bit is set, so the top byte is filled to give -2.
  /// </summary>
  public static int word2long(U24* Src)
  {
      int num = ((int)(*(byte*)Src) * 256 + (int)(*(byte*)((IntPtr)Src + 1))) * 256 + (int)(*(byte*)((IntPtr)Src + 2));
      if (*(sbyte*)Src < 0)
      {
          // Sign-extends by setting bits 24 to 31 when the top bit of the first byte is set.
          num |= -16777216;
      }
      return num;
  }
}
