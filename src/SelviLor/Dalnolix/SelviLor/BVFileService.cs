using System;
using System.IO;
using System.Reflection;
using System.Text;
using Dalnolix.SelviLor.Test.Entitys;

namespace Dalnolix.SelviLor
{
	/// <summary>
	/// Reads and writes measurement files (.bvt). The file is binary, little-endian, as written by
	/// BinaryWriter, so it reads the same on any machine and culture:
	///   the 12 ASCII bytes "SelviLorBVT1";
	///   Analisis: Fecha (Int64, DateTime.ToBinary), Magnitud (Int32), Muestras (array), Fs,
	///     Lineas (array), Fmax, Fw, Rpm (Single), Promedios (Int32);
	///   FdoInfo: EjeXMin, EjeXMax, EjeYMax, SelectorVisible, SelectorX1, SelectorX2,
	///     CursorPpalVisible, CursorPpalX, CursorSecdVisible, CursorSecdX, CursorPerdVisible,
	///     CursorPerdX, CursorPerdDelta;
	///   EspInfo: EjeYMax, EjeYLogMax, EjeYLogMin, FrecInf, FrecSup, SelectorVisible, SelectorFinf,
	///     SelectorFsup, CursorVisible, CursorFrec, CursorArmVisible, CursorArmFrec,
	///     CursorBandasVisible, CursorBandasFrec, CursorBandasDelta, CursorPicosVisible,
	///     CursorPicosNivel, OrdenVisible, UnidadFrecHz, EscalaAmpLineal, EtiquetasVisibles, the
	///     label count (Int32) and each label's Nombre (string), Unidad (Int32), Frecuencia (Single).
	/// Numbers are Single and flags Boolean (one byte) unless said otherwise. An array is its length
	/// (Int32, -1 for Nothing) and its Singles; a string is a Boolean (False for Nothing) and, if
	/// True, the string as BinaryWriter writes it (UTF-8, length first).
	/// </summary>
	public class BVFileService
	{
		private static readonly byte[] Firma = Encoding.ASCII.GetBytes("SelviLorBVT1");

		/// <summary>
		/// Writes the measurement and the view of both charts. False if the file can't be written.
		/// </summary>
		public static bool Write(string FileName, Analisis A, FdoInfo FI, EspInfo EI)
		{
			try
			{
				MemoryStream M = new MemoryStream();
				BinaryWriter W = new BinaryWriter(M, Encoding.UTF8);
				W.Write(Firma);

				W.Write(A.Fecha.ToBinary());
				W.Write((int)A.Magnitud);
				EscribirArray(W, A.Muestras);
				W.Write(A.Fs);
				EscribirArray(W, A.Lineas);
				W.Write(A.Fmax);
				W.Write(A.Fw);
				W.Write(A.Rpm);
				W.Write(A.Promedios);

				W.Write(FI.EjeXMin);
				W.Write(FI.EjeXMax);
				W.Write(FI.EjeYMax);
				W.Write(FI.SelectorVisible);
				W.Write(FI.SelectorX1);
				W.Write(FI.SelectorX2);
				W.Write(FI.CursorPpalVisible);
				W.Write(FI.CursorPpalX);
				W.Write(FI.CursorSecdVisible);
				W.Write(FI.CursorSecdX);
				W.Write(FI.CursorPerdVisible);
				W.Write(FI.CursorPerdX);
				W.Write(FI.CursorPerdDelta);

				W.Write(EI.EjeYMax);
				W.Write(EI.EjeYLogMax);
				W.Write(EI.EjeYLogMin);
				W.Write(EI.FrecInf);
				W.Write(EI.FrecSup);
				W.Write(EI.SelectorVisible);
				W.Write(EI.SelectorFinf);
				W.Write(EI.SelectorFsup);
				W.Write(EI.CursorVisible);
				W.Write(EI.CursorFrec);
				W.Write(EI.CursorArmVisible);
				W.Write(EI.CursorArmFrec);
				W.Write(EI.CursorBandasVisible);
				W.Write(EI.CursorBandasFrec);
				W.Write(EI.CursorBandasDelta);
				W.Write(EI.CursorPicosVisible);
				W.Write(EI.CursorPicosNivel);
				W.Write(EI.OrdenVisible);
				W.Write(EI.UnidadFrecHz);
				W.Write(EI.EscalaAmpLineal);
				W.Write(EI.EtiquetasVisibles);
				W.Write(EI.Etiquetas.Count);
				foreach (Etiqueta E in EI.Etiquetas)
				{
					W.Write(E.Nombre != null);
					if (E.Nombre != null) W.Write(E.Nombre);
					W.Write((int)E.Unidad);
					W.Write(E.Frecuencia);
				}
				W.Flush();

				// Built in memory first, so a failure above leaves an existing file as it was.
				File.WriteAllBytes(FileName, M.ToArray());
				return true;
			}
			catch (Exception)
			{
				return false;
			}
		}

		/// <summary>
		/// Fills A, FI and EI (adding to EI.Etiquetas) from the file. False, with the objects
		/// untouched, for a missing, unreadable, truncated or foreign file.
		/// </summary>
		public static bool Read(string FileName, Analisis A, FdoInfo FI, EspInfo EI)
		{
			// The file is read into new objects, copied over only once all of it has been read.
			Analisis a = new Analisis();
			FdoInfo fi = new FdoInfo();
			EspInfo ei = new EspInfo();
			try
			{
				using (BinaryReader R = new BinaryReader(File.OpenRead(FileName), Encoding.UTF8))
				{
					byte[] f = R.ReadBytes(Firma.Length);
					if (f.Length != Firma.Length) return false;
					for (int i = 0; i < Firma.Length; i++)
						if (f[i] != Firma[i]) return false;

					a.Fecha = DateTime.FromBinary(R.ReadInt64());
					a.Magnitud = (Enums.EMagnitud)R.ReadInt32();
					a.Muestras = LeerArray(R);
					a.Fs = R.ReadSingle();
					a.Lineas = LeerArray(R);
					a.Fmax = R.ReadSingle();
					a.Fw = R.ReadSingle();
					a.Rpm = R.ReadSingle();
					a.Promedios = R.ReadInt32();

					fi.EjeXMin = R.ReadSingle();
					fi.EjeXMax = R.ReadSingle();
					fi.EjeYMax = R.ReadSingle();
					fi.SelectorVisible = R.ReadBoolean();
					fi.SelectorX1 = R.ReadSingle();
					fi.SelectorX2 = R.ReadSingle();
					fi.CursorPpalVisible = R.ReadBoolean();
					fi.CursorPpalX = R.ReadSingle();
					fi.CursorSecdVisible = R.ReadBoolean();
					fi.CursorSecdX = R.ReadSingle();
					fi.CursorPerdVisible = R.ReadBoolean();
					fi.CursorPerdX = R.ReadSingle();
					fi.CursorPerdDelta = R.ReadSingle();

					ei.EjeYMax = R.ReadSingle();
					ei.EjeYLogMax = R.ReadSingle();
					ei.EjeYLogMin = R.ReadSingle();
					ei.FrecInf = R.ReadSingle();
					ei.FrecSup = R.ReadSingle();
					ei.SelectorVisible = R.ReadBoolean();
					ei.SelectorFinf = R.ReadSingle();
					ei.SelectorFsup = R.ReadSingle();
					ei.CursorVisible = R.ReadBoolean();
					ei.CursorFrec = R.ReadSingle();
					ei.CursorArmVisible = R.ReadBoolean();
					ei.CursorArmFrec = R.ReadSingle();
					ei.CursorBandasVisible = R.ReadBoolean();
					ei.CursorBandasFrec = R.ReadSingle();
					ei.CursorBandasDelta = R.ReadSingle();
					ei.CursorPicosVisible = R.ReadBoolean();
					ei.CursorPicosNivel = R.ReadSingle();
					ei.OrdenVisible = R.ReadBoolean();
					ei.UnidadFrecHz = R.ReadBoolean();
					ei.EscalaAmpLineal = R.ReadBoolean();
					ei.EtiquetasVisibles = R.ReadBoolean();
					int n = R.ReadInt32();
					if (n < 0) return false;
					for (int i = 0; i < n; i++)
					{
						Etiqueta E = new Etiqueta();
						if (R.ReadBoolean()) E.Nombre = R.ReadString();
						E.Unidad = (Enums.EFrecCtUnidad)R.ReadInt32();
						E.Frecuencia = R.ReadSingle();
						ei.Etiquetas.Add(E);
					}
				}
			}
			catch (Exception)
			{
				return false;
			}

			Copiar(a, A);
			Copiar(fi, FI);
			Copiar(ei, EI);
			foreach (Etiqueta E in ei.Etiquetas)
				EI.Etiquetas.Add(E);

			return true;
		}

		/// <summary>
		/// Copies every property with a setter (all that the file holds) from De to A.
		/// </summary>
		private static void Copiar(object De, object A)
		{
			foreach (PropertyInfo P in De.GetType().GetProperties())
				if (P.CanWrite) P.SetValue(A, P.GetValue(De, null), null);
		}

		private static void EscribirArray(BinaryWriter W, float[] V)
		{
			if (V == null)
			{
				W.Write(-1);
				return;
			}
			W.Write(V.Length);
			foreach (float x in V)
				W.Write(x);
		}

		private static float[] LeerArray(BinaryReader R)
		{
			int n = R.ReadInt32();
			if (n == -1) return null;
			// A length the rest of the file can't hold means a damaged or foreign file.
			if (n < 0 || n > (R.BaseStream.Length - R.BaseStream.Position) / 4)
				throw new InvalidDataException();
			float[] V = new float[n];
			for (int i = 0; i < n; i++)
				V[i] = R.ReadSingle();
			return V;
		}
	}
}
