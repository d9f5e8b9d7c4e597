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
        umbv->handle = ((IntPtr)GCHandle.Alloc(null)).ToInt32();
        return umbv;
    }
    public static void FreeUmbvRoot(UMBV* umbv)
    {
        // Frees the handle and then zeroes the slot so the stale handle value stays out of the
        // struct.
        GCHandle gchandle = (GCHandle)new IntPtr(umbv->handle);
        gchandle.Free();
        umbv->handle = 0;
    }
    public static ServiceRoot* InitServiceRoot(ServiceRoot* root)
    {
        // Same scheme as InitUmbvRoot: the first int of the struct holds a GCHandle whose Target
        // is set later by AssignServiceRoot.
        root->handle = ((IntPtr)GCHandle.Alloc(null)).ToInt32();
        return root;
    }
    public static void FreeServiceRoot(ServiceRoot* root)
    {
        GCHandle gchandle = (GCHandle)new IntPtr(root->handle);
        gchandle.Free();
        root->handle = 0;
    }
    public static ServiceRoot* AssignServiceRoot(ServiceRoot* root, BvService service)
    {
        GCHandle gchandle = (GCHandle)new IntPtr(root->handle);
        gchandle.Target = service;
        return root;
    }
    /// <summary>
    /// Copies the target from one root to another. Both roots keep their own handles, so each must
    /// still be freed separately.
    /// </summary>
    public static ServiceRoot* AssignServiceRoot(ServiceRoot* root, ServiceRoot* source)
    {
        GCHandle gchandle = (GCHandle)new IntPtr(source->handle);
        BvService bvService = (BvService)gchandle.Target;
        GCHandle gchandle2 = (GCHandle)new IntPtr(root->handle);
        gchandle2.Target = bvService;
        return root;
    }
    public static BvService ServiceRootTarget(ServiceRoot* root)
    {
        GCHandle gchandle = (GCHandle)new IntPtr(root->handle);
        return (BvService)gchandle.Target;
    }
    public static BvService ServiceRootValue(ServiceRoot* root)
    {
        GCHandle gchandle = (GCHandle)new IntPtr(root->handle);
        return (BvService)gchandle.Target;
    }
    public static int MasterFindDevices(BVMaster* master, tagBTIdent* pBt, int max)
    {
        return Module.RwmFindDevices(&master->rwm, pBt, max);
    }
    public static int MasterConnect(BVMaster* master, long BTAddr, uint TimeOut)
    {
        return Module.RwmConnect(&master->rwm, BTAddr, TimeOut);
    }
    public static void MasterDisconnect(BVMaster* master)
    {
        Module.RwmClose(&master->rwm);
    }
    /// <summary>
    /// Reads Cantidad 24-bit samples for one axis (Eje) and one magnitude, starting at sample
    /// Desde, and scales them to floats in Muestras. Returns false if the count is too large or the
    /// device read fails.
    /// </summary>
    public static bool MasterLeerMuestras(BVMaster* master, float* Muestras, ushort Eje, ushort Magnitud, ushort Desde, ushort Cantidad)
    {
        float escala = 0f;
        // maxMuestras caps how many samples one call may request.
        if (Cantidad > master->maxMuestras)
        {
            return false;
        }
        // The device address is Desde plus a per-axis, per-magnitude base taken from a
        // 12-byte-stride table, with three magnitudes per axis.
        uint direccion = (uint)(Desde + *(&master->fdo.PtrAcelInst1 + (Eje * 3 + Magnitud) * 3));
        uint cantidad = (uint)Cantidad;
        // Each sample is 3 bytes on the wire, so the transfer length is Cantidad * 3. That length
        // is cast to ushort, so a large Cantidad wraps.
        if (!Module.RwmRead(&master->rwm, master->rxBuffer, direccion, (ushort)(cantidad * 3u)))
        {
            return false;
        }
        if (Eje == 0)
        {
            // The per-axis scale is the product of two stored float factors.
            escala = master->sensEnUso1 * master->calChn1;
        }
        else if (Eje == 1)
        {
            escala = master->sensEnUso2 * master->calChn2;
        }
        else if (Eje == 2)
        {
            escala = master->sensEnUso3 * master->calChn3;
        }
        if (Magnitud == 1)
        {
            // For magnitude 1 the scale is also divided by 2 raised to a stored shift, then
            // multiplied by a constant factor.
            escala = escala / (1 << master->velShift) * 2.4464831f;
        }
        if (0u < Cantidad)
        {
            // Multiplies by the reciprocal once instead of dividing for every sample.
            float inversa = 1f / escala;
            int desplazamiento = 0;
            float* ptr = Muestras;
            uint restantes = cantidad;
            do
            {
                *ptr = Module.word2long((U24*)(master->rxBuffer + desplazamiento)) * inversa;
                // Steps 3 bytes in the raw buffer and one float in the output for each sample.
                desplazamiento += 3;
                ptr++;
                restantes -= 1u;
            }
            while (restantes > 0u);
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
            double wc = Fc * 2.0 * System.Math.PI;
            // Pre-warped analog frequency for the bilinear transform: K = wc / tan(pi*Fc/Fs), so
            // the digital cutoff lands exactly on Fc.
            double K = wc / System.Math.Tan(Fc * System.Math.PI / Fs);
            double wc2 = wc * wc;
            double K2 = K * K;
            // The sqrt(2) term gives the Butterworth Q of 1/sqrt(2).
            double sqrt2Kwc = K * wc * 1.4142135623730951;
            double den = sqrt2Kwc + K2 + wc2;
            double b0f;
            double b1f;
            if (Tipo == (sbyte)_tagFilterType.High)
            {
                // High-pass numerator is K^2/den * (1, -2, 1).
                b0f = K2 / den;
                b1f = b0f * -2.0;
            }
            else if (Tipo == (sbyte)_tagFilterType.Low)
            {
                // Low-pass numerator is wc^2/den * (1, 2, 1).
                b0f = wc2 / den;
                b1f = b0f * 2.0;
            }
            else
            {
                b0f = 0.0;
                b1f = 0.0;
            }
            // Truncates toward zero rather than rounding, and b2 reuses b0.
            int b0 = (int)(b0f * 4194304.0);
            Coef[0] = b0;
            Coef[1] = (int)(b1f * 4194304.0);
            Coef[2] = b0;
            Coef[3] = (int)((wc2 - K2) / den * -2.0 * 4194304.0);
            Coef[4] = (int)((K2 + wc2 - sqrt2Kwc) * (-1.0 / den) * 4194304.0);
            return;
        }
        Coef[0] = 4194304;
        Coef[1] = 0;
        Coef[2] = 0;
        Coef[3] = 0;
        Coef[4] = 0;
    }

	/// <summary>
	/// Q23 decay factor exp(-1000/(Ta*Fs)), with Ta read as milliseconds. Example: Ta=100, Fs=1000
	/// gives exp(-0.01) ≈ 0.99005, about 8305140. Ta or Fs of zero gives exp(-inf) = 0.
	/// </summary>
	public static uint GetFactorDeAmort(float Ta, float Fs)
	{
		return (uint)(System.Math.Pow(System.Math.E, -1000.0 / (Ta * Fs)) * 8388608.0);
	}
	public static uint GetFactorDeInt(float Fc, float Fs)
	{
        // num = 4 - 2cos(w). The result is the smaller root of x^2 - num*x + 1 = 0, in Q23.
        double num = 4.0 - System.Math.Cos(Fc * 2.0 * System.Math.PI / Fs) * 2.0;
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
        Module.DeleteCriticalSection((_RTL_CRITICAL_SECTION*)rwm->lockSlot);
        Module.closesocket((uint)rwm->socket);
        rwm->socket = -1;
    }
    /// <summary>
    /// Succeeds only if exactly n bytes arrived. Partial reads count as failure, and TimeOut is not
    /// used here.
    /// </summary>
    public static bool RwmReceive(RWM* rwm, void* ptr, ushort n, uint TimeOut)
    {
        bool result = false;
        Module.EnterCriticalSection((_RTL_CRITICAL_SECTION*)rwm->lockSlot);
        // The lock keeps a concurrent read or write from interleaving bytes with this receive.
        if (Module.RecvAll(rwm, (sbyte*)ptr, n) == n)
        {
            result = true;
        }
        Module.LeaveCriticalSection((_RTL_CRITICAL_SECTION*)rwm->lockSlot);
        return result;
    }
    public static bool RwmRead(RWM* rwm, void* ptr, uint address, ushort n)
    {
        Module.EnterCriticalSection((_RTL_CRITICAL_SECTION*)rwm->lockSlot);
        bool result = Module.RwmReadFrame(rwm, ptr, address, n);
        Module.LeaveCriticalSection((_RTL_CRITICAL_SECTION*)rwm->lockSlot);
        return result;
    }
    public static bool RwmWrite(RWM* rwm, void* ptr, uint address, ushort n)
    {
        Module.EnterCriticalSection((_RTL_CRITICAL_SECTION*)rwm->lockSlot);
        bool result = Module.RwmWriteFrame(rwm, ptr, address, n);
        Module.LeaveCriticalSection((_RTL_CRITICAL_SECTION*)rwm->lockSlot);
        return result;
    }
    /// <summary>
    /// Both writes run under one lock so no other transfer gets between them. The second write runs
    /// only if the first succeeded.
    /// </summary>
    public static bool RwmWrite(RWM* rwm, void* ptr1, uint addr1, ushort n1, void* ptr2, uint addr2, ushort n2)
    {
        bool result = false;
        Module.EnterCriticalSection((_RTL_CRITICAL_SECTION*)rwm->lockSlot);
        if (Module.RwmWriteFrame(rwm, ptr1, addr1, n1))
        {
            result = Module.RwmWriteFrame(rwm, ptr2, addr2, n2);
        }
        Module.LeaveCriticalSection((_RTL_CRITICAL_SECTION*)rwm->lockSlot);
        return result;
    }
    public static void RwmClose(RWM* rwm)
    {
        // Sets the socket to -1 after closing so a later close or read sees it as gone.
        Module.closesocket((uint)rwm->socket);
        rwm->socket = -1;
    }
    /// <summary>
    /// Loops recv until len bytes are in ptr. Returns len on success and -1 on error, on a closed
    /// connection (recv returns 0), or when len is 0 or less.
    /// </summary>
    public static int RecvAll(RWM* rwm, sbyte* ptr, int len)
    {
        int recibidos = 0;
        int vueltas = 0;
        if (0 < len)
        {
            do
            {
                int r = Module.recv((uint)rwm->socket, ptr + recibidos, len - recibidos, 0);
                if (r <= 0)
                {
                    return -1;
                }
                recibidos = r + recibidos;
                if (recibidos >= len)
                {
                    return recibidos;
                }
                vueltas++;
            }
            while (vueltas < len);
        }
        return -1;
    }

  /// <summary>
  /// Decodes a big-endian 24-bit two's-complement value. Example: FF FF FE gives 0xFFFFFE; the sign
  /// bit is set, so the top byte is filled to give -2.
  /// </summary>
  public static int word2long(U24* Src)
  {
      int num = (Src->b[0] * 256 + Src->b[1]) * 256 + Src->b[2];
      if (*(sbyte*)Src < 0)
      {
          // Sign-extends by setting bits 24 to 31 when the top bit of the first byte is set.
          num |= -16777216;
      }
      return num;
  }
}
