/*
 * Holds the settings, results and native handles for a three-channel instrument, with
 * acceleration, velocity and envelope blocks per channel, backed by a native device record
 * (m_BVmaster) and a capture configuration (m_FdoCfg). Callers set each block's length and rate
 * through the properties; FDOMedir then lays the blocks out in device memory and signals a worker
 * event. FdoMotor waits on that event, runs the capture and reports through OnFdoFinish. Connect
 * uses a second event pair in the same way. A start call proceeds only if its finish event is
 * already signaled, so each finish event marks the engine as idle.
 */
using System;
using Dalnolix.SelviLor.Test.Entitys;

namespace Dalnolix.SelviLor
{
	public partial class BvService
	{
		/// <summary>
		/// Bit flags grouped by magnitude, three bits per group, where suffix 1 is the highest bit
		/// of each group. Combinations pick magnitudes across channels; for example Chn1 = 32768 |
		/// 2048 | 128 = 34944, and All = 57344 + 3584 + 224 = 61152.
		/// </summary>
		public enum Mag
		{
			Vel3 = 32,
			Vel2 = 64,
			Vel1 = 128,
			Env3 = 512,
			Env2 = 1024,
			Env1 = 2048,
			Acl3 = 8192,
			Acl2 = 16384,
			Acl1 = 32768,

			Vel = Vel1 | Vel2 | Vel3,
			Env = Env1 | Env2 | Env3,
			Acl = Acl1 | Acl2 | Acl3,

			Chn1 = Acl1 | Env1 | Vel1,
			Chn2 = Acl2 | Env2 | Vel2,
			Chn3 = Acl3 | Env3 | Vel3,

			All = Acl | Env | Vel
		}

		/// <summary>
		/// Members carry ordinal values 0 to 7 in the order listed.
		/// </summary>
		public enum VelEsc
		{
			VR_32,
			VR_64,
			VR_125,
			VR_250,
			VR_500,
			VR_1000,
			VR_2000,
			VR_4000
		}

		/// <summary>
		/// Ordinals 0 to 8, each rate half of the one before it, starting from 24 kHz; GetFactorDec
		/// turns them into decimation factors 1 to 256.
		/// </summary>
		public enum Fs
		{
			Fs_24k,
			Fs_12k,
			Fs_6k,
			Fs_3k,
			Fs_1k5,
			Fs_750,
			Fs_375,
			Fs_187_5,
			Fs_93_75
		}

		public enum ECausaDes
		{
			ECxLocal,
			ECxRemoto,
			EBVInit,
			EBVKeepAlive,
			ESystem,
			UserDisconect
		}

		public BvService.Mag MagnitudesHabilitadas
		{
			get
			{
				return this.m_MagHab;
			}
			set
			{
				this.m_MagHab = value;
			}
		}

		public BvService.VelEsc VelRango
		{
			get
			{
				return this.m_VelFe;
			}
			set
			{
				this.m_VelFe = value;
			}
		}

		public float VelFint
		{
			get
			{
				return this.m_VelFi;
			}
			set
			{
				this.m_VelFi = value;
			}
		}

		public float VelFl
		{
			get
			{
				return this.m_VelFl;
			}
			set
			{
				this.m_VelFl = value;
			}
		}

		public float EnvTa
		{
			get
			{
				return this.m_EnvTa;
			}
			set
			{
				this.m_EnvTa = value;
			}
		}

		public float EnvFh
		{
			get
			{
				return this.m_EnvFh;
			}
			set
			{
				this.m_EnvFh = value;
			}
		}

		public float EnvFl
		{
			get
			{
				return this.m_EnvFl;
			}
			set
			{
				this.m_EnvFl = value;
			}
		}

		public float[] AclMuestras1
		{
			get
			{
				return this.m_AclMuestras1;
			}
		}

		public BvService.Fs AclFs1
		{
			get
			{
				return this.m_AclFs1;
			}
			set
			{
				this.m_AclFs1 = value;
			}
		}

		public int AclLen1
		{
			get
			{
				return this.m_AclLen1;
			}
			set
			{
				this.m_AclLen1 = value;
			}
		}

		public bool AclOvf1
		{
			get
			{
				return this.m_AclOvf1;
			}
		}

		public float[] VelMuestras1
		{
			get
			{
				return this.m_VelMuestras1;
			}
		}

		public BvService.Fs VelFs1
		{
			get
			{
				return this.m_VelFs1;
			}
			set
			{
				this.m_VelFs1 = value;
			}
		}

		public int VelLen1
		{
			get
			{
				return this.m_VelLen1;
			}
			set
			{
				this.m_VelLen1 = value;
			}
		}

		public bool VelOvf1
		{
			get
			{
				return this.m_VelOvf1;
			}
		}

		public float[] EnvMuestras1
		{
			get
			{
				return this.m_EnvMuestras1;
			}
		}

		public BvService.Fs EnvFs1
		{
			get
			{
				return this.m_EnvFs1;
			}
			set
			{
				this.m_EnvFs1 = value;
			}
		}

		public int EnvLen1
		{
			get
			{
				return this.m_EnvLen1;
			}
			set
			{
				this.m_EnvLen1 = value;
			}
		}

		public bool EnvOvf1
		{
			get
			{
				return this.m_EnvOvf1;
			}
		}

		public float[] AclMuestras2
		{
			get
			{
				return this.m_AclMuestras2;
			}
		}

		public BvService.Fs AclFs2
		{
			get
			{
				return this.m_AclFs2;
			}
			set
			{
				this.m_AclFs2 = value;
			}
		}

		public int AclLen2
		{
			get
			{
				return this.m_AclLen2;
			}
			set
			{
				this.m_AclLen2 = value;
			}
		}

		public bool AclOvf2
		{
			get
			{
				return this.m_AclOvf2;
			}
		}

		public float[] VelMuestras2
		{
			get
			{
				return this.m_VelMuestras2;
			}
		}

		public BvService.Fs VelFs2
		{
			get
			{
				return this.m_VelFs2;
			}
			set
			{
				this.m_VelFs2 = value;
			}
		}

		public int VelLen2
		{
			get
			{
				return this.m_VelLen2;
			}
			set
			{
				this.m_VelLen2 = value;
			}
		}

		public bool VelOvf2
		{
			get
			{
				return this.m_VelOvf2;
			}
		}

		public float[] EnvMuestras2
		{
			get
			{
				return this.m_EnvMuestras2;
			}
		}

		public BvService.Fs EnvFs2
		{
			get
			{
				return this.m_EnvFs2;
			}
			set
			{
				this.m_EnvFs2 = value;
			}
		}

		public int EnvLen2
		{
			get
			{
				return this.m_EnvLen2;
			}
			set
			{
				this.m_EnvLen2 = value;
			}
		}

		public bool EnvOvf2
		{
			get
			{
				return this.m_EnvOvf2;
			}
		}

		public float[] AclMuestras3
		{
			get
			{
				return this.m_AclMuestras3;
			}
		}

		public BvService.Fs AclFs3
		{
			get
			{
				return this.m_AclFs3;
			}
			set
			{
				this.m_AclFs3 = value;
			}
		}

		public int AclLen3
		{
			get
			{
				return this.m_AclLen3;
			}
			set
			{
				this.m_AclLen3 = value;
			}
		}

		public bool AclOvf3
		{
			get
			{
				return this.m_AclOvf3;
			}
		}

		public float[] VelMuestras3
		{
			get
			{
				return this.m_VelMuestras3;
			}
		}

		public BvService.Fs VelFs3
		{
			get
			{
				return this.m_VelFs3;
			}
			set
			{
				this.m_VelFs3 = value;
			}
		}

		public int VelLen3
		{
			get
			{
				return this.m_VelLen3;
			}
			set
			{
				this.m_VelLen3 = value;
			}
		}

		public bool VelOvf3
		{
			get
			{
				return this.m_VelOvf3;
			}
		}

		public float[] EnvMuestras3
		{
			get
			{
				return this.m_EnvMuestras3;
			}
		}

		public BvService.Fs EnvFs3
		{
			get
			{
				return this.m_EnvFs3;
			}
			set
			{
				this.m_EnvFs3 = value;
			}
		}

		public int EnvLen3
		{
			get
			{
				return this.m_EnvLen3;
			}
			set
			{
				this.m_EnvLen3 = value;
			}
		}

		public bool EnvOvf3
		{
			get
			{
				return this.m_EnvOvf3;
			}
		}

		/// <summary>
		/// Returned unchanged by Ident; nothing shown here assigns it.
		/// </summary>
		private DeviceId m_Ident;

		/// <summary>
		/// Native device record; NumeroDeSerie, MaxMuestras, the Sensibilidad properties and the
		/// channel flags all read or write it directly, so it must be valid before any of them is
		/// used.
		/// </summary>
		unsafe private BVMaster* m_BVmaster;
		private long m_BTAddr;
		private int m_TimeOut;

		/// <summary>
		/// Native capture configuration that FDOMedir fills with one offset, length and decimation
		/// factor per block.
		/// </summary>
		unsafe private GFDOConfig* m_FdoCfg;

		private BvService.Mag m_MagHab;
		private BvService.VelEsc m_VelFe;
		private float m_VelFi;
		private float m_VelFl;
		private float m_EnvTa;
		private float m_EnvFh;
		private float m_EnvFl;

		unsafe private void* m_MotorHnd;
		unsafe private void* m_FdoMotorHnd;
		/// <summary>
		/// Connect signals this event after checking that m_FinishEvent is signaled.
		/// </summary>
		unsafe private void* m_StartEvent;
		unsafe private void* m_FinishEvent;
		/// <summary>
		/// FDOMedir signals this event to wake FdoMotor, and FdoMotor signals m_FdoFinishEvent once
		/// a run ends, which lets the next FDOMedir call through.
		/// </summary>
		unsafe private void* m_FdoStartEvent;
		unsafe private void* m_FdoFinishEvent;
		unsafe private void* m_TimerKA;

		private bool m_KeepConnected;
		/// <summary>
		/// Cleared by FDOMedir before every start, so a stop requested while idle does not cancel
		/// the next capture.
		/// </summary>
		private bool m_FdoStop;

		/// <summary>
		/// The nine sample, rate, length and overflow groups follow one layout: channel 1, 2, 3,
		/// each with Acl, Vel and Env. FDOMedir reads the lengths and rates, and drops the sample
		/// arrays before each run.
		/// </summary>
		private float[] m_AclMuestras1;
		private BvService.Fs m_AclFs1;
		private int m_AclLen1;
		private bool m_AclOvf1;

		private float[] m_VelMuestras1;
		private BvService.Fs m_VelFs1;
		private int m_VelLen1;
		private bool m_VelOvf1;

		private float[] m_EnvMuestras1;
		private BvService.Fs m_EnvFs1;
		private int m_EnvLen1;
		private bool m_EnvOvf1;

		private float[] m_AclMuestras2;
		private BvService.Fs m_AclFs2;
		private int m_AclLen2;
		private bool m_AclOvf2;

		private float[] m_VelMuestras2;
		private BvService.Fs m_VelFs2;
		private int m_VelLen2;
		private bool m_VelOvf2;

		private float[] m_EnvMuestras2;
		private BvService.Fs m_EnvFs2;
		private int m_EnvLen2;
		private bool m_EnvOvf2;

		private float[] m_AclMuestras3;
		private BvService.Fs m_AclFs3;
		private int m_AclLen3;
		private bool m_AclOvf3;

		private float[] m_VelMuestras3;
		private BvService.Fs m_VelFs3;
		private int m_VelLen3;
		private bool m_VelOvf3;

		private float[] m_EnvMuestras3;
		private BvService.Fs m_EnvFs3;
		private int m_EnvLen3;
		private bool m_EnvOvf3;

		public delegate void OnConnectedEventHandler();
		public delegate void OnConnectingEventHandler();
		public delegate void OnDisconnectedEventHandler(BvService.ECausaDes Causa);
		public delegate void OnBateryStatusEventHandler(int Carga, int Tension);
		public delegate void OnSensorStatusEventHandler(float Pol1, float Pol2, float Pol3);
		public delegate void OnFdoStatusEventHandler(float PorcMedicion, float PorcTx);
		public delegate void OnFdoFinishEventHandler(bool FdoOk);
		public delegate void OnBVFindEventHandler(string Nombre, long Addr);

		/// <summary>
		/// Returns false without changing anything when the zero-timeout wait does not succeed,
		/// meaning the finish event is not signaled and a connection attempt is still busy.
		/// Otherwise it stores the address and timeout, then signals the start event.
		/// </summary>
		public unsafe bool Connect(long Addr, int TimeOut)
		{
			if (Module.WaitForSingleObject(this.m_FinishEvent, 0u) != 0u)
			{
				return false;
			}
			this.m_BTAddr = Addr;
			this.m_TimeOut = TimeOut;
			Module.SetEvent(this.m_StartEvent);
			return true;
		}

		public unsafe bool FDOMedir()
		{
			// Same idle check as Connect. A capture cannot start while the previous one has not
			// signaled its finish event.
			if (Module.WaitForSingleObject(this.m_FdoFinishEvent, 0u) != 0u)
			{
				return false;
			}
			// Blocks are placed back to back from the first free slot, in the order Acl, Vel, Env
			// for channel 1, then 2, then 3. For example, with numberOfTestsDone = 100, AclLen1 =
			// 1000, VelLen1 = 500 and all other lengths 0: PtrAcelInst1 = 100, PtrVelInst1 = 1100,
			// every later pointer is 1600, and ptr ends at 1600. A zero-length block shares its
			// offset with the next one.
			uint ptr = (uint)this.m_BVmaster->numberOfTestsDone;
			this.m_FdoCfg->PtrAcelInst1 = (int)ptr;
			this.m_FdoCfg->NumMuestrasAcel1 = this.m_AclLen1;
			this.m_FdoCfg->FdAcelInst1 = (int)this.GetFactorDec(this.m_AclFs1);
			ptr += (uint)this.m_AclLen1;
			this.m_FdoCfg->PtrVelInst1 = (int)ptr;
			this.m_FdoCfg->NumMuestrasVel1 = this.m_VelLen1;
			this.m_FdoCfg->FdVelInst1 = (int)this.GetFactorDec(this.m_VelFs1);
			ptr += (uint)this.m_VelLen1;
			this.m_FdoCfg->PtrEnvelopeInst1 = (int)ptr;
			this.m_FdoCfg->NumMuestrasEnvelope1 = this.m_EnvLen1;
			this.m_FdoCfg->FdEnvInst1 = (int)this.GetFactorDec(this.m_EnvFs1);
			ptr += (uint)this.m_EnvLen1;
			this.m_FdoCfg->PtrAcelInst2 = (int)ptr;
			this.m_FdoCfg->NumMuestrasAcel2 = this.m_AclLen2;
			this.m_FdoCfg->FdAcelInst2 = (int)this.GetFactorDec(this.m_AclFs2);
			ptr += (uint)this.m_AclLen2;
			this.m_FdoCfg->PtrVelInst2 = (int)ptr;
			this.m_FdoCfg->NumMuestrasVel2 = this.m_VelLen2;
			this.m_FdoCfg->FdVelInst2 = (int)this.GetFactorDec(this.m_VelFs2);
			ptr += (uint)this.m_VelLen2;
			this.m_FdoCfg->PtrEnvelopeInst2 = (int)ptr;
			this.m_FdoCfg->NumMuestrasEnvelope2 = this.m_EnvLen2;
			this.m_FdoCfg->FdEnvInst2 = (int)this.GetFactorDec(this.m_EnvFs2);
			ptr += (uint)this.m_EnvLen2;
			this.m_FdoCfg->PtrAcelInst3 = (int)ptr;
			this.m_FdoCfg->NumMuestrasAcel3 = this.m_AclLen3;
			this.m_FdoCfg->FdAcelInst3 = (int)this.GetFactorDec(this.m_AclFs3);
			ptr += (uint)this.m_AclLen3;
			this.m_FdoCfg->PtrVelInst3 = (int)ptr;
			this.m_FdoCfg->NumMuestrasVel3 = this.m_VelLen3;
			this.m_FdoCfg->FdVelInst3 = (int)this.GetFactorDec(this.m_VelFs3);
			ptr += (uint)this.m_VelLen3;
			this.m_FdoCfg->PtrEnvelopeInst3 = (int)ptr;
			this.m_FdoCfg->NumMuestrasEnvelope3 = this.m_EnvLen3;
			this.m_FdoCfg->FdEnvInst3 = (int)this.GetFactorDec(this.m_EnvFs3);
			ptr += (uint)this.m_EnvLen3;
			// The capture starts only if the total length is above zero and fits in the free
			// slots (MaxMuestras): the last slot used, ptr - 1, lies below memorySize. Otherwise
			// nothing is started.
			if (ptr > (uint)this.m_BVmaster->numberOfTestsDone && ptr <= (uint)this.m_BVmaster->memorySize)
			{
				// Earlier results are released, so the sample properties return null until new
				// arrays are assigned.
				this.m_AclMuestras1 = null;
				this.m_VelMuestras1 = null;
				this.m_EnvMuestras1 = null;
				this.m_AclMuestras2 = null;
				this.m_VelMuestras2 = null;
				this.m_EnvMuestras2 = null;
				this.m_AclMuestras3 = null;
				this.m_VelMuestras3 = null;
				this.m_EnvMuestras3 = null;
				this.m_FdoStop = false;
				Module.SetEvent(this.m_FdoStartEvent);
				return true;
			}
			// The successful wait above passed through the finish event, so it is signaled again
			// here; this leaves the engine marked idle after a rejected layout.
			Module.SetEvent(this.m_FdoFinishEvent);
			return false;
		}

		/// <summary>
		/// Sets only the flag. No event is signaled and nothing waits for the capture to stop.
		/// </summary>
		public void FDOStop()
		{
			this.m_FdoStop = true;
		}

		public DeviceId Ident { get { return m_Ident; } }
		
		unsafe public int NumeroDeSerie
		{
			get
			{
				return this.m_BVmaster->bvNumber;
			}
		}

		/// <summary>
		/// Free slots left in device memory; for example, memorySize = 4096 with numberOfTestsDone
		/// = 100 gives 3996. FDOMedir applies the same bound to the total of all block lengths.
		/// </summary>
		unsafe public int MaxMuestras
		{
			get
			{
				return this.m_BVmaster->memorySize - this.m_BVmaster->numberOfTestsDone;
			}
		}

		/// <summary>
		/// The setters write straight into the native record.
		/// </summary>
		unsafe public float Sensibilidad1
		{
			get
			{
				return this.m_BVmaster->sensChn1;
			}
			set
			{
				this.m_BVmaster->sensChn1 = value;
			}
		}

		unsafe public float Sensibilidad2
		{
			get
			{
				return this.m_BVmaster->sensChn2;
			}
			set
			{
				this.m_BVmaster->sensChn2 = value;
			}
		}

		unsafe public float Sensibilidad3
		{
			get
			{
				return this.m_BVmaster->sensChn3;
			}
			set
			{
				this.m_BVmaster->sensChn3 = value;
			}
		}

		/// <summary>
		/// Derived from the channel count; for example, channels = 2 makes Canal1Enable and
		/// Canal2Enable true and Canal3Enable false.
		/// </summary>
		unsafe public bool Canal1Enable
		{
			get
			{
				return this.m_BVmaster->channels >= 1;
			}
		}

		unsafe public bool Canal2Enable
		{
			get
			{
				return this.m_BVmaster->channels >= 2;
			}
		}

		unsafe public bool Canal3Enable
		{
			get
			{
				return this.m_BVmaster->channels >= 3;
			}
		}

		/// <summary>
		/// Worker loop. An infinite wait (uint.MaxValue) blocks until FDOMedir signals, and the
		/// loop ends as soon as a wait returns anything but 0. The finish event is set before
		/// OnFdoFinish is raised, so a handler may call FDOMedir again straight away.
		/// </summary>
		internal unsafe void FdoMotor()
		{
			while (Module.WaitForSingleObject(this.m_FdoStartEvent, uint.MaxValue) == 0u)
			{
				bool FdoMedMotOk = this.FdoMedirMotor();
				Module.SetEvent(this.m_FdoFinishEvent);
				this.raise_OnFdoFinish(FdoMedMotOk);
			}
		}

		/// <summary>
		/// This maps a sample rate to its decimation factor from 24 kHz. For example, Fs_750 gives
		/// 32, and 24000 / 32 = 750. Fs_93_75 gives 256. Any value outside the enum falls through to
		/// 8, the same as Fs_3k.
		/// </summary>
		private uint GetFactorDec(BvService.Fs value)
		{
			if (value == BvService.Fs.Fs_24k)
			{
				return 1u;
			}
			if (value == BvService.Fs.Fs_12k)
			{
				return 2u;
			}
			if (value == BvService.Fs.Fs_6k)
			{
				return 4u;
			}
			if (value == BvService.Fs.Fs_3k)
			{
				return 8u;
			}
			if (value == BvService.Fs.Fs_1k5)
			{
				return 16u;
			}
			if (value == BvService.Fs.Fs_750)
			{
				return 32u;
			}
			if (value == BvService.Fs.Fs_375)
			{
				return 64u;
			}
			if (value == BvService.Fs.Fs_187_5)
			{
				return 128u;
			}
			if (value == BvService.Fs.Fs_93_75)
			{
				return 256u;
			}
			return 8u;
		}

		/// <summary>
		/// Removes the mean in place. For example, [1, 2, 3] has mean 2 and becomes [-1, 0, 1]. A
		/// null argument is ignored, and an empty array is left unchanged because neither loop
		/// runs.
		/// </summary>
		private void SacarValorMedio(float[] Value)
		{
			float media = 0f;
			if (Value != null)
			{
				int i = 0;
				if (0 < Value.Length)
				{
					do
					{
						media += Value[i];
						i++;
					}
					while (i < Value.Length);
				}
				media /= (float)Value.Length;
				int j = 0;
				if (0 < Value.Length)
				{
					do
					{
						Value[j] -= media;
						j++;
					}
					while (j < Value.Length);
				}
			}
		}

		/// <summary>
		/// Only suppresses finalization; it releases none of the native handles held in the fields.
		/// </summary>
		public void __dtor()
		{
			GC.SuppressFinalize(this);
		}

		public event BvService.OnConnectedEventHandler OnConnected;
		/// <summary>
		/// Each raise_ helper invokes its event only when at least one handler is subscribed, so
		/// raising with no subscribers does nothing.
		/// </summary>
		protected void raise_OnConnected()
		{
			if (OnConnected != null)
				OnConnected();
		}
		public event BvService.OnConnectingEventHandler OnConnecting;
		protected void raise_OnConnecting()
		{
			if (OnConnecting != null)
				OnConnecting();
		}
		public event BvService.OnDisconnectedEventHandler OnDisconnected;
		protected void raise_OnDisconnected(BvService.ECausaDes Causa)
		{
			if (OnDisconnected != null)
				OnDisconnected(Causa);
		}

		public event BvService.OnBateryStatusEventHandler OnBateryStatus;
		protected void raise_OnBateryStatus(int Carga, int Tension)
		{
			if (OnBateryStatus != null)
				OnBateryStatus(Carga, Tension);
		}
		public event BvService.OnSensorStatusEventHandler OnSensorStatus;
		protected void raise_OnSensorStatus(float Pol1, float Pol2, float Pol3)
		{
			if (OnSensorStatus != null)
				OnSensorStatus(Pol1, Pol2, Pol3);
		}
		public event BvService.OnFdoStatusEventHandler OnFdoStatus;
		protected void raise_OnFdoStatus(float PorcMedicion, float PorcTx)
		{
			if (OnFdoStatus != null)
				OnFdoStatus(PorcMedicion, PorcTx);
		}
		public event BvService.OnFdoFinishEventHandler OnFdoFinish;
		protected void raise_OnFdoFinish(bool FdoOk)
		{
			if (OnFdoFinish != null)
				OnFdoFinish(FdoOk);
		}
		public event BvService.OnBVFindEventHandler OnBVFind;
		protected void raise_OnBVFind(string Nombre, long Addr)
		{
			if (OnBVFind != null)
				OnBVFind(Nombre, Addr);
		}
	}
}
