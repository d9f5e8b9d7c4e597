using System.Runtime.InteropServices;

/// <summary>
/// 24-bit sample as the SelviLor stores it: three bytes, most significant first (see word2long).
/// </summary>
[StructLayout(LayoutKind.Sequential, Pack = 1)]
internal unsafe struct U24
{
	public fixed byte b[3];
}

/// <summary>
/// Where a capture puts each of its nine regions (channel 1 to 3, acceleration, velocity and
/// envelope in that order): the sample count, the decimation factor from 24 kHz and the first
/// sample slot in the SelviLor's memory. 108 bytes; the same block is written to the SelviLor
/// and kept in BVMaster, where MasterLeerMuestras reads the Ptr of each region.
/// </summary>
[StructLayout(LayoutKind.Sequential, Pack = 4)]
internal struct GFDOConfig
{
	public int NumMuestrasAcel1;
	public int FdAcelInst1;
	public int PtrAcelInst1;
	public int NumMuestrasVel1;
	public int FdVelInst1;
	public int PtrVelInst1;
	public int NumMuestrasEnvelope1;
	public int FdEnvInst1;
	public int PtrEnvelopeInst1;
	public int NumMuestrasAcel2;
	public int FdAcelInst2;
	public int PtrAcelInst2;
	public int NumMuestrasVel2;
	public int FdVelInst2;
	public int PtrVelInst2;
	public int NumMuestrasEnvelope2;
	public int FdEnvInst2;
	public int PtrEnvelopeInst2;
	public int NumMuestrasAcel3;
	public int FdAcelInst3;
	public int PtrAcelInst3;
	public int NumMuestrasVel3;
	public int FdVelInst3;
	public int PtrVelInst3;
	public int NumMuestrasEnvelope3;
	public int FdEnvInst3;
	public int PtrEnvelopeInst3;
}

/// <summary>
/// Read/write manager of one link: the 2048-byte frame buffer that RwmReadFrame and
/// RwmWriteFrame build and receive their frames in, the socket and the lock that keeps one
/// transfer whole. The lock slot holds only what InitializeCriticalSection keeps there (28
/// bytes). 2080 bytes.
/// </summary>
[StructLayout(LayoutKind.Explicit, Size = 2080)]
internal unsafe struct RWM
{
	[FieldOffset(0)] public fixed byte buffer[2048];
	[FieldOffset(2048)] public int socket;
	[FieldOffset(2052)] public fixed byte lockSlot[28];
}

/// <summary>
/// Native state of the driver for one SelviLor.
/// </summary>
[StructLayout(LayoutKind.Explicit, Size = 2356)]
internal unsafe struct BVMaster
{
	/// <summary>Most samples one MasterLeerMuestras may ask for (one frame of the RWM).</summary>
	[FieldOffset(0)] public int maxMuestras;
	/// <summary>Serial number; 0 when the unit is not calibrated.</summary>
	[FieldOffset(4)] public int bvNumber;
	/// <summary>Sample slots of the memory.</summary>
	[FieldOffset(8)] public int memorySize;
	/// <summary>Slots taken by the stored tests; a capture goes after them.</summary>
	[FieldOffset(12)] public int numberOfTestsDone;
	[FieldOffset(16)] public int channels;
	/// <summary>Calibration of each channel: counts per mV at the input.</summary>
	[FieldOffset(32)] public float calChn1;
	[FieldOffset(36)] public float calChn2;
	[FieldOffset(40)] public float calChn3;
	/// <summary>Sensitivities (mV/g) set by the user, sent with the next configuration.</summary>
	[FieldOffset(44)] public float sensChn1;
	[FieldOffset(48)] public float sensChn2;
	[FieldOffset(52)] public float sensChn3;
	/// <summary>Sensitivities (mV/g) of the configuration in force in the SelviLor.</summary>
	[FieldOffset(68)] public float sensEnUso1;
	[FieldOffset(72)] public float sensEnUso2;
	[FieldOffset(76)] public float sensEnUso3;
	[FieldOffset(88)] public RWM rwm;
	/// <summary>Right shift of the velocity integrator output (the velocity range).</summary>
	[FieldOffset(2168)] public int velShift;
	[FieldOffset(2240)] public GFDOConfig fdo;
	/// <summary>Receive buffer of MasterLeerMuestras, maxMuestras * 3 bytes.</summary>
	[FieldOffset(2348)] public byte* rxBuffer;
}

/// <summary>
/// One SelviLor found by a Bluetooth search: its name and 48-bit address.
/// </summary>
internal unsafe struct tagBTIdent
{
	public fixed ushort nombre[248];
	public long addr;
}

/// <summary>
/// Root of a managed object kept in native memory: a GCHandle as a 32-bit int (see InitUmbvRoot).
/// </summary>
internal struct UMBV
{
	public int handle;
}

/// <summary>
/// Root of the BvService kept in native memory: a GCHandle as a 32-bit int (see InitServiceRoot).
/// </summary>
internal struct ServiceRoot
{
	public int handle;
}
