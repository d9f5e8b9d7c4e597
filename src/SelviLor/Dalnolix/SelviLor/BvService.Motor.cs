using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;

namespace Dalnolix.SelviLor
{
	public partial class BvService
	{
		/// <summary>
		/// The SelviLor's filters and integrator run at 24 kHz, before each region is decimated.
		/// </summary>
		private const float FsBase = 24000f;

		/// <summary>
		/// Set by the connection worker once the SelviLor has started, until the link ends.
		/// </summary>
		private bool m_Conectado;

		public unsafe BvService()
		{
			// The native state starts zeroed; the socket slot starts closed (-1).
			this.m_BVmaster = (BVMaster*)Marshal.AllocHGlobal(sizeof(BVMaster));
			byte* p = (byte*)this.m_BVmaster;
			for (int i = 0; i < sizeof(BVMaster); i++)
			{
				p[i] = 0;
			}
			this.m_BVmaster->rwm.socket = -1;
			Module.InitializeCriticalSection((_RTL_CRITICAL_SECTION*)this.m_BVmaster->rwm.lockSlot);
			// One read of samples must fit one answer frame: a status byte and 3 bytes a sample.
			this.m_BVmaster->maxMuestras = (2048 - 1) / 3;
			this.m_BVmaster->rxBuffer = (byte*)Marshal.AllocHGlobal(this.m_BVmaster->maxMuestras * 3);
			this.m_FdoCfg = (GFDOConfig*)Marshal.AllocHGlobal(sizeof(GFDOConfig));
			*this.m_FdoCfg = default(GFDOConfig);

			// The values FormCfg and a new .bvc start with (BVTestService's defaults).
			this.m_BVmaster->sensChn1 = 100f;
			this.m_BVmaster->sensChn2 = 100f;
			this.m_BVmaster->sensChn3 = 100f;
			this.m_MagHab = BvService.Mag.All;
			this.m_VelFe = BvService.VelEsc.VR_250;
			this.m_VelFl = 5f;
			this.m_VelFi = this.m_VelFl / 10f;
			this.m_EnvFl = 1000f;
			this.m_EnvFh = 5000f;
			this.m_EnvTa = 1000f / this.m_EnvFl;

			// The finish events start signalled: Connect and FDOMedir take them as the idle gate.
			this.m_StartEvent = Module.CreateEventA(null, 0, 0, null);
			this.m_FinishEvent = Module.CreateEventA(null, 0, 1, null);
			this.m_FdoStartEvent = Module.CreateEventA(null, 0, 0, null);
			this.m_FdoFinishEvent = Module.CreateEventA(null, 0, 1, null);
			// Paces the keep-alive: never signalled, each wait on it lasts the period.
			this.m_TimerKA = Module.CreateEventA(null, 0, 0, null);

			// Mono waits at exit for threads blocked in a wait of the kernel32 stand-in: closing the
			// events they wait on ends both worker loops.
			AppDomain.CurrentDomain.ProcessExit += new EventHandler(this.Terminar);
			Thread motor = new Thread(new ThreadStart(this.Motor));
			motor.IsBackground = true;
			motor.Start();
			Thread fdoMotor = new Thread(new ThreadStart(this.FdoMotor));
			fdoMotor.IsBackground = true;
			fdoMotor.Start();
		}

		private unsafe void Terminar(object sender, EventArgs e)
		{
			this.m_KeepConnected = false;
			Module.CloseHandle(this.m_StartEvent);
			Module.CloseHandle(this.m_FdoStartEvent);
			Module.CloseHandle(this.m_TimerKA);
		}

		/// <summary>
		/// Ends the link. Returns at once; the worker closes the link at its next keep-alive (within
		/// a second) and raises OnDisconnected(UserDisconect). Does nothing when not connected.
		/// </summary>
		public void Disconnect()
		{
			this.m_KeepConnected = false;
		}

		/// <summary>
		/// Sends the measuring configuration (velocity range, integrator and high-pass, envelope band
		/// and decay, sensitivities, enabled magnitudes). False when not connected or when the
		/// SelviLor refuses it.
		/// </summary>
		public bool MedConfig()
		{
			if (!this.m_Conectado)
			{
				return false;
			}
			return this.EnviarCfg();
		}

		private unsafe bool EnviarCfg()
		{
			int* p = stackalloc int[22];
			p[0] = (int)this.m_VelFe;
			p[1] = (int)Module.GetFactorDeInt(this.m_VelFi, FsBase);
			Module.FiltroCfg(p + 2, (sbyte)_tagFilterType.High, this.m_VelFl, FsBase);
			Module.FiltroCfg(p + 7, (sbyte)_tagFilterType.High, this.m_EnvFl, FsBase);
			Module.FiltroCfg(p + 12, (sbyte)_tagFilterType.Low, this.m_EnvFh, FsBase);
			p[17] = (int)Module.GetFactorDeAmort(this.m_EnvTa, FsBase);
			float* s = (float*)(p + 18);
			s[0] = this.m_BVmaster->sensChn1;
			s[1] = this.m_BVmaster->sensChn2;
			s[2] = this.m_BVmaster->sensChn3;
			p[21] = (int)this.m_MagHab;
			if (!Module.RwmWrite(&this.m_BVmaster->rwm, p, Module.REG_MEDCFG, 88))
			{
				return false;
			}
			// The samples are scaled with the configuration now in force in the SelviLor.
			this.m_BVmaster->velShift = p[0];
			this.m_BVmaster->sensEnUso1 = s[0];
			this.m_BVmaster->sensEnUso2 = s[1];
			this.m_BVmaster->sensEnUso3 = s[2];
			return true;
		}

		/// <summary>
		/// Connection worker: one connection for each Connect, ended by OnDisconnected.
		/// </summary>
		internal unsafe void Motor()
		{
			while (Module.WaitForSingleObject(this.m_StartEvent, uint.MaxValue) == 0u)
			{
				this.m_KeepConnected = true;
				this.raise_OnConnecting();
				BvService.ECausaDes causa;
				try
				{
					causa = this.Conexion();
				}
				catch (Exception)
				{
					causa = BvService.ECausaDes.ESystem;
				}
				this.m_Conectado = false;
				Module.MasterDisconnect(this.m_BVmaster);
				// As in FdoMotor, the gate opens before the event, so a handler can connect again.
				Module.SetEvent(this.m_FinishEvent);
				this.raise_OnDisconnected(causa);
			}
		}

		private unsafe BvService.ECausaDes Conexion()
		{
			int cx = Module.MasterConnect(this.m_BVmaster, this.m_BTAddr, (uint)this.m_TimeOut);
			if (cx == Module.CX_LOCAL)
			{
				return BvService.ECausaDes.ECxLocal;
			}
			if (cx != Module.CX_OK)
			{
				return BvService.ECausaDes.ECxRemoto;
			}
			if (!this.Iniciar())
			{
				return BvService.ECausaDes.EBVInit;
			}
			this.m_Conectado = true;
			this.raise_OnConnected();
			// Keep-alive: battery and sensors once a second, until Disconnect or no answer.
			while (this.m_KeepConnected)
			{
				if (!this.LeerEstado())
				{
					return this.m_KeepConnected ? BvService.ECausaDes.EBVKeepAlive : BvService.ECausaDes.UserDisconect;
				}
				Module.WaitForSingleObject(this.m_TimerKA, 1000u);
			}
			return BvService.ECausaDes.UserDisconect;
		}

		/// <summary>
		/// Reads identity, serial, memory, channels and calibration, sends the configuration and
		/// starts the session.
		/// </summary>
		private unsafe bool Iniciar()
		{
			byte* id = stackalloc byte[72];
			if (!Module.RwmRead(&this.m_BVmaster->rwm, id, Module.REG_IDENT, 72))
			{
				return false;
			}
			int largo = 0;
			while (largo < 32 && id[largo] != 0)
			{
				largo++;
			}
			int* v = (int*)(id + 32);
			this.m_Ident.SetParametros(Encoding.ASCII.GetString(id, largo), v[0], v[1], v[2]);
			this.m_BVmaster->bvNumber = v[3];
			this.m_BVmaster->memorySize = v[4];
			this.m_BVmaster->numberOfTestsDone = v[5];
			this.m_BVmaster->channels = v[6];
			float* cal = (float*)(id + 60);
			this.m_BVmaster->calChn1 = cal[0];
			this.m_BVmaster->calChn2 = cal[1];
			this.m_BVmaster->calChn3 = cal[2];
			if (!this.EnviarCfg())
			{
				return false;
			}
			int mando = 1;
			return Module.RwmWrite(&this.m_BVmaster->rwm, &mando, Module.REG_MANDO, 4);
		}

		private unsafe bool LeerEstado()
		{
			int* e = stackalloc int[5];
			if (!Module.RwmRead(&this.m_BVmaster->rwm, e, Module.REG_ESTADO, 20))
			{
				return false;
			}
			float* pol = (float*)(e + 2);
			this.raise_OnBateryStatus(e[0], e[1]);
			this.raise_OnSensorStatus(pol[0], pol[1], pol[2]);
			return true;
		}

		/// <summary>
		/// One capture: sends m_FdoCfg and starts it, waits for the SelviLor reporting the measuring
		/// progress, then reads the nine regions reporting the transfer. False when FDOStop stopped it
		/// or the link failed.
		/// </summary>
		private unsafe bool FdoMedirMotor()
		{
			BVMaster* m = this.m_BVmaster;
			int mando = 2;
			if (!Module.RwmWrite(&m->rwm, this.m_FdoCfg, Module.REG_FDOCFG, (ushort)sizeof(GFDOConfig), &mando, Module.REG_MANDO, 4))
			{
				return false;
			}
			m->fdo = *this.m_FdoCfg;
			int* est = stackalloc int[3];
			while (true)
			{
				if (this.m_FdoStop)
				{
					mando = 3;
					Module.RwmWrite(&m->rwm, &mando, Module.REG_MANDO, 4);
					return false;
				}
				if (!Module.RwmRead(&m->rwm, est, Module.REG_FDOEST, 12))
				{
					return false;
				}
				if (est[0] == 2)
				{
					break;
				}
				if (est[0] != 1)
				{
					return false;
				}
				this.raise_OnFdoStatus((float)est[1], 0f);
				Thread.Sleep(100);
			}
			this.raise_OnFdoStatus(100f, 0f);

			int* region = (int*)this.m_FdoCfg;
			int total = 0;
			for (int k = 0; k < 9; k++)
			{
				total += region[k * 3];
			}
			int leidas = 0;
			float[][] muestras = new float[9][];
			for (int k = 0; k < 9; k++)
			{
				int n = region[k * 3];
				if (n <= 0)
				{
					continue;
				}
				float[] x = new float[n];
				fixed (float* px = x)
				{
					for (int desde = 0; desde < n; desde += m->maxMuestras)
					{
						int cant = Math.Min(m->maxMuestras, n - desde);
						if (this.m_FdoStop)
						{
							return false;
						}
						if (!Module.MasterLeerMuestras(m, px + desde, (ushort)(k / 3), (ushort)(k % 3), (ushort)desde, (ushort)cant))
						{
							return false;
						}
						leidas += cant;
						this.raise_OnFdoStatus(100f, 100f * leidas / total);
					}
				}
				this.SacarValorMedio(x);
				muestras[k] = x;
			}
			int ovf = est[2];
			this.m_AclMuestras1 = muestras[0];
			this.m_VelMuestras1 = muestras[1];
			this.m_EnvMuestras1 = muestras[2];
			this.m_AclMuestras2 = muestras[3];
			this.m_VelMuestras2 = muestras[4];
			this.m_EnvMuestras2 = muestras[5];
			this.m_AclMuestras3 = muestras[6];
			this.m_VelMuestras3 = muestras[7];
			this.m_EnvMuestras3 = muestras[8];
			this.m_AclOvf1 = (ovf & 1) != 0;
			this.m_VelOvf1 = (ovf & 2) != 0;
			this.m_EnvOvf1 = (ovf & 4) != 0;
			this.m_AclOvf2 = (ovf & 8) != 0;
			this.m_VelOvf2 = (ovf & 16) != 0;
			this.m_EnvOvf2 = (ovf & 32) != 0;
			this.m_AclOvf3 = (ovf & 64) != 0;
			this.m_VelOvf3 = (ovf & 128) != 0;
			this.m_EnvOvf3 = (ovf & 256) != 0;
			return true;
		}
	}
}
