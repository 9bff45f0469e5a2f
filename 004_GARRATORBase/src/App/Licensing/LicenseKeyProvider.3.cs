using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Management;
using System.Net.NetworkInformation;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using System.Web.Services.Protocols;
using System.Windows.Forms;
using Microsoft.Win32;
using LicenseHandle = e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa;
using LicenseRecord = eCwIdcUvrwqsTBGR31.eVcR4M5fsy3baWha2Y;
using CurrentLicenseRecord = ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO;
using BigNumber = eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF;

namespace App.Licensing
{
	internal partial class LicenseKeyProvider : LicenseProvider
	{
		private uint ekmtUACuft;

		/// <summary>
		/// The same verification as the product's licensing provider, whose reading and
		/// verifying this class shares: a licence only for a verified licence key, else null.
		/// </summary>
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
		{
			return new eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7().GetLicense(context, type, instance, allowExceptions);
		}

		/// <summary>
		/// Reads the terms of a licence whose signature was verified: true when the licence
		/// parses and its expiry date, when it has one, has not passed.
		/// </summary>
		internal static bool ReadLicense(byte[] data)
		{
			LicenseParser parser = new LicenseParser();
			if (!parser.ParseLicense(data))
			{
				return false;
			}
			return !(parser.eRbPsvtRr && LicenseParser.CurrentTime() > parser.eoIqp3S8u);
		}

		/// <summary>Raised when an asynchronous Activate call completes.</summary>
		internal delegate void eEPpHNTpXuJROs0arW(object sender, ActivateCompletedEventArgs e);

		internal class ActivateCompletedEventArgs : AsyncCompletedEventArgs
		{
			private object[] results;

			internal ActivateCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
			{
				this.results = results;
			}

			public byte[] Result
			{
				get
				{
					RaiseExceptionIfNecessary();
					return (byte[])results[0];
				}
			}
		}

		/// <summary>
		/// The head of the IP_ADAPTER_INFO record as GetAdaptersInfo fills it: the hardware
		/// address (eYujXQh9Z) and its length (edZMpTlxv).
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		internal struct AdapterInfo
		{
			public IntPtr Next;
			public uint edZMpTlxv;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 8)]
			public byte[] eYujXQh9Z;
		}

		/// <summary>
		/// Fills buffer with the record of the first network adapter that has a hardware address,
		/// as the IP Helper call of that name does: 0 on success, 111 (buffer overflow) with the
		/// size needed in size, 232 (no data) when there is no such adapter.
		/// </summary>
		internal static int GetAdaptersInfo(IntPtr buffer, ref long size)
		{
			byte[] address = null;
			foreach (NetworkInterface adapter in NetworkInterface.GetAllNetworkInterfaces())
			{
				byte[] bytes = adapter.GetPhysicalAddress().GetAddressBytes();
				if (adapter.NetworkInterfaceType != NetworkInterfaceType.Loopback && bytes.Length > 0)
				{
					address = bytes;
					break;
				}
			}
			if (address == null)
			{
				return 232;
			}
			int needed = Marshal.SizeOf(typeof(AdapterInfo));
			if (size < needed)
			{
				size = needed;
				return 111;
			}
			AdapterInfo info = new AdapterInfo();
			info.eYujXQh9Z = new byte[8];
			info.edZMpTlxv = (uint)Math.Min(address.Length, 8);
			Array.Copy(address, info.eYujXQh9Z, (int)info.edZMpTlxv);
			Marshal.StructureToPtr(info, buffer, false);
			return 0;
		}

		/// <summary>
		/// The hardware ID: six four-digit hex segments joined by "-", each from two MD5 bytes of
		/// one identifier (Windows, CPU, disk, MAC address, mainboard, memory). An identifier left
		/// out is replaced by a hash of the segments built so far. alternateBoard reads the
		/// mainboard from its product name rather than its serial number.
		/// </summary>
		private static string BuildHardwareId(bool cpu, bool hdd, bool mac, bool mb, bool win, bool ram, bool alternateBoard)
		{
			MD5 md5 = new MD5CryptoServiceProvider();
			string id;
			byte[] hash;
			if (win)
			{
				hash = md5.ComputeHash(Encoding.UTF8.GetBytes(ReadHardware("Win32_OperatingSystem", "SerialNumber")));
				id = hash[3].ToString("x2") + hash[11].ToString("x2") + "-";
			}
			else
			{
				id = "NO-WINDOW-ACTIVATION-";
			}
			id += Segment(md5, cpu, () => ReadHardware("Win32_Processor", "ProcessorId"), id, 6, 7) + "-";
			id += Segment(md5, hdd, () => ReadHardware("Win32_DiskDrive", "SerialNumber"), id, 15, 7) + "-";
			id += Segment(md5, mac, GetMacAddress, id, 2, 14) + "-";
			id += Segment(md5, mb, () => ReadHardware("Win32_BaseBoard", alternateBoard ? "Product" : "SerialNumber"), id, 1, 9) + "-";
			id += Segment(md5, ram, () => ReadHardware("Win32_PhysicalMemory", "Capacity"), id, 6, 8);
			return id;
		}

		private static string Segment(MD5 md5, bool use, Func<string> read, string built, int first, int second)
		{
			byte[] hash;
			if (use)
			{
				hash = md5.ComputeHash(Encoding.UTF8.GetBytes(read()));
				return hash[3].ToString("x2") + hash[11].ToString("x2");
			}
			hash = md5.ComputeHash(Encoding.UTF8.GetBytes(built));
			return hash[first].ToString("x2") + hash[second].ToString("x2");
		}

		/// <summary>The first value of a WMI class property, or "" where WMI can't be read.</summary>
		private static string ReadHardware(string wmiClass, string property)
		{
			try
			{
				foreach (ManagementObject item in new ManagementClass(wmiClass).GetInstances())
				{
					object value = item[property];
					if (value != null)
					{
						return value.ToString().Trim();
					}
				}
			}
			catch
			{
			}
			return string.Empty;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object erdQNIxCVLfJK5Z4oaR(bool cpu, bool hdd, bool mac, bool mb, bool win, bool ram)
		{
			return BuildHardwareId(cpu, hdd, mac, mb, win, ram, false);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object egnjoYxD9M1eyLwy3aP(bool cpu, bool hdd, bool mac, bool mb, bool win, bool ram)
		{
			return BuildHardwareId(cpu, hdd, mac, mb, win, ram, true);
		}

		// The helpers of GetMacAddress and the constructor.
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static RuntimeTypeHandle e1nNbX3BRCjkTr9NgeC(int token)
		{
			// The one token passed here names the adapter record that the buffer holds.
			return typeof(AdapterInfo).TypeHandle;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static Type em8wT73Z63jhuPVO4q8(RuntimeTypeHandle handle)
		{
			return Type.GetTypeFromHandle(handle);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int esAkblm9WifYaUBrDKw(Type type)
		{
			return Marshal.SizeOf(type);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static IntPtr ep3j80m2MlkhWO2xfib(IntPtr size)
		{
			return Marshal.AllocHGlobal(size);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static IntPtr eyLmh4mRV6r5ny3DROr(IntPtr buffer, IntPtr size)
		{
			return Marshal.ReAllocHGlobal(buffer, size);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object ePMvPcmojj2BlRWpQsq(IntPtr pointer, Type type)
		{
			return Marshal.PtrToStructure(pointer, type);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void edcX6wmEsr6VQyNM6qt(IntPtr buffer)
		{
			Marshal.FreeHGlobal(buffer);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eB6GFG3Sgo2TeJeGye3(object first, object second)
		{
			return string.Concat((string)first, (string)second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool eNeq8K3DJQVcyXjofxs(object first, object second)
		{
			return (string)first == (string)second;
		}

		/// <summary>The protector's per-instance hook; it gates nothing.</summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eENVqKmKpyrsUShWgqd(object instance)
		{
		}

		// The licence parser's signature check: the product's RSA key and verification.
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ePo37DFGq(object xml)
		{
			return eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7.exdGCPbywBwNr3YBHcB(xml);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool eOVpVPc3c(object key, object content, object signature)
		{
			return eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7.emVWjEbPbTnGpHLQf1E(key, content, signature);
		}

		// The targets of the pass-through members of LicenseKeyProvider.cs.
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object er2ODOmY8tCAOW6YyqH(object value)
		{
			return ((System.Runtime.Remoting.ObjectHandle)value).Unwrap();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eWVukVm0JeWePGhIPTS(object first, object second)
		{
			return Delegate.Combine((Delegate)first, (Delegate)second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eSWkwSmaKyj95Da0l3c(object value)
		{
			return Convert.ToBase64String((byte[])value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eSiIUR3sqQIpMkaierK(object value)
		{
			return Convert.FromBase64String((string)value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eNLLY3mUvFRxCGC96hR(object value)
		{
			return ((Array)value).Clone();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eSFvgimH5FbR5LCQ7pq(object first, object second)
		{
			return new BigNumber(((BigNumber)first).Value + ((BigNumber)second).Value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object e0Us3JmnAFXwpmjvT8I(object value)
		{
			return value.ToString();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void e0NPwfmVyLsgopKVPoN(object target, long value)
		{
			((Stream)target).Position = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static long eUm0l4m1hOD0WWjtjME(object value)
		{
			return ((Stream)value).Length;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eMhFummSdNusJ4NtFkF(object target, int index)
		{
			return ((IList)target)[index];
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object e9ZafXmpZCdWsxQLctC()
		{
			return new ArrayList();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool eT639SmlRy9TKIf6q2M()
		{
			return Application.MessageLoop;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eDsXXdmt3CBOKYvDkk8(object key, object name, bool writable)
		{
			return ((RegistryKey)key).OpenSubKey((string)name, writable);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eSfavCmgk85xIovU2Yx(object first, object second)
		{
			return new BigNumber(((BigNumber)first).Value - ((BigNumber)second).Value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool eKeyAPmNgsLmfAThKua(object key, object data, object hashAlgorithm, object signature)
		{
			return ((RSACryptoServiceProvider)key).VerifyData((byte[])data, hashAlgorithm, (byte[])signature);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eVoiSxmzydW1CJufMq3(object value)
		{
			return new BigNumber(-((BigNumber)value).Value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int ejtPYV3J3a2BVRlVoLg(object value)
		{
			return ((string)value).Length;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool edETtpxdmwYoX8aemoh(object value)
		{
			return string.IsNullOrEmpty((string)value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eqQn7i3yZ26bsc0tqev(object value)
		{
			return ((string)value).Trim();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eHt1qQxjQoNibwVapEd(object first, object second)
		{
			return Path.Combine((string)first, (string)second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object ej7CWfxukDq0wZBbQBL(Environment.SpecialFolder folder)
		{
			return Environment.GetFolderPath(folder);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eBD0p13TtcOTvcL8O1E(object method, object target, object arguments)
		{
			return ((MethodInfo)method).Invoke(target, (object[])arguments);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object e01NAD3pRCD4aYoy29r()
		{
			return new MemoryStream();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object e6WG11xX4d7lp0JcPcT(object stream)
		{
			return new BinaryReader((Stream)stream);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eOwDmTxrSr6WUE4qd4u(object first, object second)
		{
			return new BigNumber(((BigNumber)first).Value % ((BigNumber)second).Value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int eq3RdgxBurnXCMFiQbc()
		{
			return Marshal.GetLastWin32Error();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eGHgiAxZa8KAnqhiGlh(object first, object second)
		{
			return new BigNumber(((BigNumber)first).Value | ((BigNumber)second).Value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eLdNnyxcwAUf7LgvvWJ(object key, object name, object defaultValue)
		{
			return ((RegistryKey)key).GetValue((string)name, defaultValue);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eCD23qxA535VED3TOeS(object key, object name, object value)
		{
			((RegistryKey)key).SetValue((string)name, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eFLWSDxs7QPhC2vcuZy(object value)
		{
			((IDisposable)value).Dispose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static uint edaBtWx1BpTFGYytcUN(object directory, object fileName, object content)
		{
			return eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7.elRQoRIuv(directory, fileName, content);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object e8KJla3OOwhw5Dr5ULb(object table, object key)
		{
			return ((Hashtable)table)[key];
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eG2UjymJ49uKEX6gdIN(object stream, object buffer, int offset, int count)
		{
			((Stream)stream).Write((byte[])buffer, offset, count);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eSKaOdxTLNgnFB5UCvA(object stream)
		{
			((Stream)stream).Close();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eWsei9xv2ak90hTjXV8(object algorithm, CipherMode mode)
		{
			((SymmetricAlgorithm)algorithm).Mode = mode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eGFpXnxJemZA9M76vtf(object algorithm, object key, object iv)
		{
			return ((SymmetricAlgorithm)algorithm).CreateEncryptor((byte[])key, (byte[])iv);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eRRXplmC1yW9CYKYd5y()
		{
			return System.ComponentModel.LicenseManager.CurrentContext;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eveW1exO89LSINHxwu3(object stream)
		{
			((CryptoStream)stream).FlushFinalBlock();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object euuIL6xFHC7pd5Xp0sf(object bytes)
		{
			return new MemoryStream((byte[])bytes);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eJAJpZxM8NZu1PFmFL7(object stream)
		{
			return ((MemoryStream)stream).ToArray();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eotI5hx7LWEvekIU8vK(object text)
		{
			return ((string)text).ToCharArray();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object etppe8xiU6ff5Pm1Q5K(object text, object oldValue, object newValue)
		{
			return ((string)text).Replace((string)oldValue, (string)newValue);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object edkHGlmOd2eiKq2shE7(object encoding, object bytes, int offset, int count)
		{
			return ((Encoding)encoding).GetString((byte[])bytes, offset, count);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int eS5Bmvmq61LT96AMcAX(object first, object second)
		{
			return ((BigNumber)first).Value.CompareTo(((BigNumber)second).Value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eRuxs2x6wCiuFqO0huK(object key)
		{
			((RegistryKey)key).Close();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool ekPbepxyZoscvMsE3eU(object first, object second)
		{
			return ((Type)first).IsAssignableFrom((Type)second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool elP2pXxPB4mMqwtyM84(object first, object second)
		{
			return object.Equals(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int eoo6iax3p5EBgsmOm7V(object value)
		{
			return value.GetHashCode();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void ewA7tTxm0EMt6VKlChm(object table, object key, object value)
		{
			((Hashtable)table)[key] = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eTukqjxxgXcm05j8fFn()
		{
			return Encoding.Unicode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void e2jREyx8gWJtwH7wbNr(object license, LicenseRecord location)
		{
			((CurrentLicenseRecord)license).LicenseLocation = location;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eHJkxoxbiJCITEbuXKQ(object license, LicenseHandle status)
		{
			((CurrentLicenseRecord)license).LicenseStatus = status;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eju7mCxw8E5VsCfZbZF(object license, LicenseHandle status)
		{
			((CurrentLicenseRecord)license).LicenseStatus_HDD = status;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void enQMiQxI4LINXXDib8H(object license, LicenseHandle status)
		{
			((CurrentLicenseRecord)license).LicenseStatus_ExternalAssembly = status;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static LicenseUsageMode eAr8U8xkDVFk1PZAsDH(object context)
		{
			return ((LicenseContext)context).UsageMode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eOhlpsxWo9cswoOjgeL(object value, Type type, object provider)
		{
			return Convert.ChangeType(value, type, (IFormatProvider)provider);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eDZdyH3fUXdJhmC8FKL()
		{
			return new Hashtable();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object el4Zch3hSXPij7Iy7FS(object type)
		{
			return ((Type)type).FullName;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eKMOH4x4IjQroI5LqXI(object type)
		{
			return ((Type)type).Assembly;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object e7JAevxeFyhhO23TUt6(object assembly)
		{
			return ((Assembly)assembly).GetName();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void etX4nyxfRn17bsMQs1w(object context, Type type, object key)
		{
			((LicenseContext)context).SetSavedLicenseKey(type, (string)key);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eCLXlrxht9xq7Po8fBo(object text, int start, int length)
		{
			return ((string)text).Substring(start, length);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool eSXpXem4HUS1stWO6Xu(object first, object second)
		{
			return string.Equals((string)first, (string)second, StringComparison.OrdinalIgnoreCase);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eYITO1xQkFtuBZKBGZ8(object collection)
		{
			return ((ICollection)collection).Count;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object epWCtZxGP7PQL7SURyu(object exception)
		{
			return ((Exception)exception).InnerException;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eFhRSLx5h2US22xtXf1(object handler)
		{
			return ((Delegate)handler).Target;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool ekA93om5C55HwZHLKuJ(object path)
		{
			return File.Exists((string)path);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eaUPlwxqJbMwwLVj4MH(object control, object text)
		{
			((Control)control).Text = (string)text;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eJxAvIxLT8tJmqu7JBF(object source, int sourceOffset, object destination, int destinationOffset, int count)
		{
			Buffer.BlockCopy((Array)source, sourceOffset, (Array)destination, destinationOffset, count);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eY5w3Ux9JnIhXdhdlC2(object first, object second)
		{
			return new BigNumber(((BigNumber)first).Value * ((BigNumber)second).Value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eO7M3Wx25sLjEB2dosh(object list, int start, int length)
		{
			return ((ArrayList)list).GetRange(start, length);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eebHMaxRxNP8fe8gQPv()
		{
			return Process.GetCurrentProcess();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool evLTlLxoFat6iFSsur7(object first, object second)
		{
			return object.ReferenceEquals(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int e93cIZmeNFVlDGGVebS(object first, object second)
		{
			return string.CompareOrdinal((string)first, (string)second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object e2qN2y3EYL9Chqkvtt6()
		{
			return Registry.LocalMachine;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object efCN4OxErW2N4SMbJMm()
		{
			return Registry.CurrentUser;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eAoNCK37f1TgMB1PXJN(object first, object second, object third)
		{
			return string.Concat((string)first, (string)second, (string)third);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eyKYD8xKkl5SfkI9h4m(object array, int index)
		{
			return ((Array)array).GetValue(index);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eC4aMBxY7Uu4Nopx46v(object list)
		{
			return ((IList)list)[0];
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object epmrDFmw66EysdmiuvR(object list)
		{
			return ((IList)list)[((IList)list).Count - 1];
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int e3pJMDmT6oPim2mXW7f(object array, object value, int start, int count)
		{
			return Array.IndexOf((Array)array, value, start, count);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int eupbBox0hicNfhDchMt(object collection)
		{
			return ((ICollection)collection).Count;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object e2jcdHxadjxieNaAhkk()
		{
			return Thread.CurrentThread;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eLecW3xUdkdudV2xAQg(object collection)
		{
			return new ArrayList((ICollection)collection);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool eJnPPRxHiepWsG3jy7f(object collection)
		{
			return ((ICollection)collection).Count == 0;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int ePdMelxnXe7mF4WL2hU(object first, object second)
		{
			return Comparer.Default.Compare(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object ei8kWZxVXKYTBeThD29(object value)
		{
			return value.GetType();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eBJY5LxSbA9fnIHI0me(object value)
		{
			return TypeDescriptor.GetProperties(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object ej2RuZxpiARwJX2De0F(object separator, object values)
		{
			return string.Join((string)separator, (string[])values);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eSt0XNxlXqpeSrIhDRM(object text, object separators)
		{
			return ((string)text).Split((char[])separators);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eIRH983cY1fNbL2A6q3()
		{
			return AppDomain.CurrentDomain;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static LicenseUsageMode emIos5xtZgDgrNDGrG3()
		{
			return System.ComponentModel.LicenseManager.UsageMode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eqyQ4qxgT4q4lNAWr7M(object timer)
		{
			((System.Threading.Timer)timer).Dispose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static object eKcwk8xNRM8Rfx0GNnl()
		{
			return new object();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static IntPtr etjU5ixzKabdnylH3jt(object process)
		{
			return ((Process)process).MainWindowHandle;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eDjs5k8dEys7J6Hfqap(object buffer)
		{
			Marshal.FreeHGlobal((IntPtr)buffer);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static DateTime egxPoY8jIOZ2OaCX2U1()
		{
			return DateTime.Now;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static LicenseRecord eTtgaL8uvBWkb2JB2Bt(object license)
		{
			return ((CurrentLicenseRecord)license).LicenseLocation;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static LicenseHandle eokbYZ8XcGBYjZkTsKH(object license)
		{
			return ((CurrentLicenseRecord)license).LicenseStatus;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void e04x3e8rG9OAqaKOE8K(object control, bool value)
		{
			((Control)control).Enabled = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eyoEXJ8BvJ3aeY5PrCg(object control, bool value)
		{
			((Control)control).Visible = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eVa9lY8ZE3uRe4QWWUt(object license, int value)
		{
			((CurrentLicenseRecord)license).GlobalTime_Current = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eFFnA48cHmPc9WclYaO(object license, int value)
		{
			((CurrentLicenseRecord)license).ExpirationDays_Current = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void enjjY48AHHDeTnXIBq2(object thread, bool value)
		{
			((Thread)thread).IsBackground = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eO0gnE8sPj7wahXqElC(object state, DateTime value)
		{
			((eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)state).eJuQ6oXbw = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void e1Qtyu816EUkVSHi4v5(object form, bool value)
		{
			((Form)form).TopMost = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eX8gGm8TTpoAJZZLpra(object thread, int value)
		{
			((Thread)thread).Priority = (ThreadPriority)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eR3Iu78vYsodysyR01R(object state, int value)
		{
			((eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)state).eM3FgO4nn = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void eTHrM58JTlepaICpMt4(object textBox, bool value)
		{
			((TextBoxBase)textBox).ReadOnly = value;
		}

		/// <summary>
		/// The licence's terms as ParseLicense reads them (key index in the comments where it
		/// matters): the flags, numbers, dates and texts of the licence, the entries list and the
		/// extra values table (index 58).
		/// </summary>
		private partial class LicenseParser
		{
			internal ArrayList eW64cjscj = new ArrayList();
			internal Hashtable ejciAdt7Vx = new Hashtable();
			internal bool eoTwOynuv, eM3FgO4nn, epjZ3sLaZ, eJuQ6oXbw, efMV97N5b, eOK60ekeG, eH5n5wnrL, eBPvaGuA5, eifJu3i0h, eX3L6Ffe9, ei2IL0fx0;
			internal string eWr8Uo75l, eVRspIVsU, eIVlfvKsQ, ecFysyVcr;
			internal bool eChDhcc86, e7Ok889MH, exK9AMwTc, eqnSaqkKd, eyuHciV0R, eiuEjbVS6, eT8f2U8kl, e6jXd2ipR, eeR3ve5qZ, eSC5Go9BB;
			internal int ejkgWpdti, e8Xhu3MPe, eXgcPKypc, e217xJn8O, eSkpT9yok, ewKNAuJw8, e5AaFKi50;
			/// <summary>The expiry date (25) and whether it applies (24).</summary>
			internal DateTime eoIqp3S8u;
			internal bool eRbPsvtRr;
			internal bool eI0jOPxAT, e6urmj5GR, ectxSvAom, eSjtsb7TW, eqFTnwvqs, eSnBu72se, eQPKLceI6, eoM0qBBet, eQCmoayar, e1kGNv4Xw, efUYhWCpa, ev2RKMGra, exWC3c5Fh, eOR2bxUAS;
			internal string ecMMi2uOA, egEevdjk4, e1BOqsZCY, eNr1w4HYb, ebJztJ7xi, e16id5IyVZ, eZmiuSVaqV, eXKiiq5NXG, e2GiWYoxKD, e7xioIKw3B;
		}

		internal partial class ActivationClient
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void enllEEb5x8atweeeR7Z(object instance)
			{
			}
		}

		/// <summary>The SOAP client's plumbing: the calls of SoapHttpClientProtocol it wraps.</summary>
		internal partial class ActivationService
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void e9RUmhb9AspabUtw2h8()
			{
				eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void eseilqb2wpbKcxf2VLA(object instance)
			{
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void eUPWeubRAqnjF022dML(object service, string url)
			{
				((ActivationService)service).Url = url;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object egv089bK2cRISg607k3(object service, string methodName, object[] parameters)
			{
				return ((ActivationService)service).Invoke(methodName, parameters);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object ewfd6kbY2JWjXtfddfk(object service, string methodName, object[] parameters, AsyncCallback callback, object asyncState)
			{
				return ((ActivationService)service).BeginInvoke(methodName, parameters, callback, asyncState);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object eEYP9Tb0dOTcleZ9G4Z(object service, IAsyncResult asyncResult)
			{
				return ((ActivationService)service).EndInvoke(asyncResult);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void e0VhJObaEPdenNbi5R9(object service, string methodName, object[] parameters, object callback, object userState)
			{
				((ActivationService)service).InvokeAsync(methodName, parameters, (SendOrPostCallback)callback, userState);
			}

			private void ePdAjbJki(object arg)
			{
				if (ActivateCompleted != null)
				{
					InvokeCompletedEventArgs invokeArgs = (InvokeCompletedEventArgs)arg;
					ActivateCompleted(this, new ActivateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
				}
			}
		}
	}

	/// <summary>Numbered string lookup of the obfuscator: the strings stay hidden.</summary>
	internal static class eXrrCr3SgfT0c8IQqvy
	{
		internal static string eDE1WRLrG(int id)
		{
			return string.Empty;
		}
	}
}
