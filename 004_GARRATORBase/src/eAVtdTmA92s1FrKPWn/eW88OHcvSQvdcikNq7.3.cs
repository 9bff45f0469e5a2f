using System;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.ComponentModel;
using System.IO;
using System.Web;
using System.Reflection;
using Microsoft.Win32;
using System.Data.Linq;
using System.Management;
using System.Management.Instrumentation;
using System.Runtime.CompilerServices;
using System.Runtime.Remoting.Lifetime;
using System.Text;
using System.Threading;
using System.Web.Services;
using eAVtdTmA92s1FrKPWn;
namespace eAVtdTmA92s1FrKPWn
{
	internal partial class eW88OHcvSQvdcikNq7 : LicenseProvider
	{
		private partial class eWc3VJEHbbUaAfMnfk
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static uint StoreLicense(object e, object g, object p)
			{
				return eW88OHcvSQvdcikNq7.elRQoRIuv(e, g, p);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetFolderPath(Environment.SpecialFolder e)
			{
				return Environment.GetFolderPath(e);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object Concat3(object e, object g, object p)
			{
				return (string)e + (string)g + (string)p;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetUnicodeEncoding()
			{
				return Encoding.Unicode;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetBytes(object e, object g)
			{
				return ((Encoding)e).GetBytes((string)g);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void WriteStream(object e, object g, int p, int t)
			{
				((Stream)e).Write((byte[])g, p, t);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void CloseStream(object e)
			{
				((Stream)e).Close();
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static bool IsOnOrAfter(DateTime e, DateTime g)
			{
				return e >= g;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetCurrentLicense()
			{
				return eDmUrVnf72B3BuRH97.ePOVh32ZZrTOABcfGV.CurrentLicense;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void SetLicenseStatus(object e, e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa g)
			{
				((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).LicenseStatus = g;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static eCwIdcUvrwqsTBGR31.eVcR4M5fsy3baWha2Y GetLicenseLocation(object e)
			{
				return ((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).LicenseLocation;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa GetLicenseStatus(object e)
			{
				return ((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).LicenseStatus;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void SetHddLicenseStatus(object e, e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa g)
			{
				((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).LicenseStatus_HDD = g;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void SetExternalAssemblyLicenseStatus(object e, e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa g)
			{
				((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).LicenseStatus_ExternalAssembly = g;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object ReplaceText(object e, object g, object p)
			{
				return ((string)e).Replace((string)g, (string)p);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetCurrentProcess()
			{
				return Process.GetCurrentProcess();
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static IntPtr GetMainWindowHandle(object e)
			{
				return ((Process)e).MainWindowHandle;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void ShowMessageBox(object e)
			{
				eW88OHcvSQvdcikNq7.ShowMessage(e);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void ExitMonitor(object e)
			{
				Monitor.Exit(e);
			}
		}
		private partial class e8oAWsq7s6qo1EpcAG
		{
			/// <summary>
			/// Shared by all instances; Stop sets it to null.
			/// </summary>
			internal static object ActiveInstance;
			internal object CheckTimer;
			private object trialSettings;
			private object trialState;
			/// <summary>
			/// Only used when the settings flag at the expiry check is set: the tick count over the
			/// limit at which expiry happens.
			/// </summary>
			internal int CheckLimit;
			/// <summary>
			/// Counts only ticks on which the day limit is exceeded; it is never reset here.
			/// </summary>
			internal int CheckCount;
			private Type ownerType;
			private object keyBytes;
			private object saltBytes;
			[MethodImpl(MethodImplOptions.NoInlining)]
			public e8oAWsq7s6qo1EpcAG(eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk settings, eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8 state, Type owner, byte[] key, byte[] salt)
			{
				Initialize();
				// The empty arrays keep the fields non-null until the arguments are assigned
				// below.
				keyBytes = new byte[0];
				saltBytes = new byte[0];
				// This call runs before the fields are assigned, so it sees the empty arrays and
				// null settings and state.
				eeDniGwzof6ZbjHNJqr(this);
				trialSettings = settings;
				trialState = state;
				ownerType = owner;
				keyBytes = key;
				saltBytes = salt;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			public void Stop()
			{
				if (CheckTimer != null)
				{
					// The timer is disposed but the field keeps the reference, so a later Stop
					// disposes it again; Timer.Dispose allows repeated calls.
					DisposeTimer(CheckTimer);
				}
				// ActiveInstance is cleared even when no timer was ever set.
				ActiveInstance = null;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal void OnTimer(object e)
			{
				bool lockTaken = false;
				object lockObject = null;
				try
				{
					// With the ref overload lockTaken is set only when the lock is really taken,
					// and the finally block checks it before releasing.
					Monitor.Enter(lockObject = eW88OHcvSQvdcikNq7.e3wt2g3qrv, ref lockTaken);
					int previousDays;
					// Runs the save block only when at least one whole day has passed since the
					// stored date, because adding zero days leaves the count unchanged. Abs means
					// a clock set backwards still adds days instead of subtracting them.
					if ((previousDays = ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)trialState).eM3FgO4nn) != ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)trialState).eM3FgO4nn + Abs(GetNow().Subtract(((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)trialState).eJuQ6oXbw).Days))
					{
						object state = trialState;
						((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)state).eM3FgO4nn = ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)state).eM3FgO4nn + Abs(GetNow().Subtract(((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)trialState).eJuQ6oXbw).Days);
						// The stored date is cut to midnight, so the part of today already used is
						// counted again on the next day boundary and not lost.
						DateTime today = GetNow().Date;
						((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)trialState).eJuQ6oXbw = today;
						// The licence object gets the new day count before any store is written,
						// so it is updated even if every write below fails.
						SetCurrentExpirationDays(GetCurrentLicense(), ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)trialState).eM3FgO4nn);
						// Each of the three stores has its own empty catch, so a failure in one
						// still lets the others be written.
						try
						{
							string basePath = (string)eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.ej6iNtRlq;
							string subPath = (string)Concat(eW88OHcvSQvdcikNq7.e7TtKZjwmd, ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(29384));
							RegistryKey rootKey = Registry.CurrentUser;
							// The root key is chosen again before each registry step; all three
							// choices follow the same UseLocalMachine result.
							if (UseLocalMachine())
							{
								rootKey = Registry.LocalMachine;
							}
							// The key is opened read-only first, only to find out whether it
							// exists.
							RegistryKey trialKey = (RegistryKey)OpenSubKey(rootKey, Concat(basePath, subPath), false);
							if (trialKey == null)
							{
								rootKey = Registry.CurrentUser;
								if (UseLocalMachine())
								{
									rootKey = Registry.LocalMachine;
								}
								// A missing key is created here, so the writable open below finds
								// it.
								trialKey = (RegistryKey)CreateSubKey(rootKey, Concat(basePath, subPath));
							}
							rootKey = Registry.CurrentUser;
							if (UseLocalMachine())
							{
								rootKey = Registry.LocalMachine;
							}
							// The key is opened again with write access because the handles above
							// are read-only or may be null.
							trialKey = (RegistryKey)OpenSubKey(rootKey, Concat(basePath, subPath), true);
							if (trialKey != null)
							{
								// The state is serialized with the key and salt given to the
								// constructor; the same call produces the data for the file stores
								// below.
								SetRegistryValue(trialKey, ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(29390), SerializeState(trialState, keyBytes, saltBytes));
								CloseKey(trialKey);
							}
						}
						catch
						{
						}
						try
						{
							// The copy beside the program is written only when the assembly
							// location is non-empty and names an existing file.
							if (GetLength(GetAssemblyLocation(ownerType.Assembly).ToString()) > 0 && FileExists(GetAssemblyLocation(ownerType.Assembly).ToString()))
							{
								StoreLicense(GetDirectoryName(GetAssemblyLocation(ownerType.Assembly).ToString()), eW88OHcvSQvdcikNq7.eortCp2Cy8, SerializeState(trialState, keyBytes, saltBytes));
							}
						}
						catch
						{
						}
						try
						{
							// The path parts are joined with no separator, so the second part must
							// supply its own. FileMode.Create overwrites any earlier file.
							FileStream fileStream = new FileStream((string)Concat3(GetFolderPath(Environment.SpecialFolder.CommonApplicationData), eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.ey7W5HZAX, eW88OHcvSQvdcikNq7.eortCp2Cy8), FileMode.Create, FileAccess.ReadWrite);
							// The serialized text is written as UTF-16 bytes, so readers must
							// decode it as Unicode.
							byte[] data = (byte[])GetBytes(GetUnicodeEncoding(), SerializeState(trialState, keyBytes, saltBytes));
							WriteStream(fileStream, data, 0, data.Length);
							CloseStream(fileStream);
						}
						catch
						{
						}
					}
					// Expiry needs strictly more days than allowed; reaching the limit exactly
					// still passes.
					if (((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)trialState).eM3FgO4nn > ((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)trialSettings).eXgcPKypc)
					{
						if (eW88OHcvSQvdcikNq7.eWc3VJEHbbUaAfMnfk.ekCTBwCOP != null)
						{
							object owner = eW88OHcvSQvdcikNq7.eWc3VJEHbbUaAfMnfk.ekCTBwCOP;
							((eW88OHcvSQvdcikNq7.eWc3VJEHbbUaAfMnfk)owner).eYujXQh9Z = ((eW88OHcvSQvdcikNq7.eWc3VJEHbbUaAfMnfk)owner).eYujXQh9Z + 1;
						}
						CheckCount++;
						// With the flag set, expiry happens only on the tick where CheckCount
						// equals CheckLimit, so a CheckLimit of zero or less never expires.
						// Without the flag, the first tick over the limit expires it, because
						// CheckCount was just raised to at least 1.
						if ((((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)trialSettings).e6urmj5GR && CheckLimit == CheckCount) || (!((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)trialSettings).e6urmj5GR && CheckCount > 0))
						{
							try
							{
								SetLicenseStatus(GetCurrentLicense(), e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa.EvaluationExpired);
								// The location-specific status copies are only updated for HDD or
								// ExternalAssembly locations; any other location keeps just
								// LicenseStatus.
								if (GetLicenseLocation(GetCurrentLicense()) == eCwIdcUvrwqsTBGR31.eVcR4M5fsy3baWha2Y.HDD)
								{
									SetHddLicenseStatus(GetCurrentLicense(), GetLicenseStatus(GetCurrentLicense()));
								}
								if (GetLicenseLocation(GetCurrentLicense()) == eCwIdcUvrwqsTBGR31.eVcR4M5fsy3baWha2Y.ExternalAssembly)
								{
									SetExternalAssemblyLicenseStatus(GetCurrentLicense(), GetLicenseStatus(GetCurrentLicense()));
								}
								// The check timer is stopped once the licence is expired, so this
								// branch runs only once per instance.
								DisposeTimer(CheckTimer);
								if (((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)trialSettings).eQPKLceI6)
								{
									// The day count is above the allowed days at this point, so
									// the difference is always negative and the clamp makes the
									// shown value 0.
									int remainingDays = ((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)trialSettings).eXgcPKypc - ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)trialState).eM3FgO4nn;
									if (remainingDays < 0)
									{
										remainingDays = 0;
									}
									string message;
									message = (string)((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)trialSettings).ecMMi2uOA;
									// Placeholders are replaced in order: days used, days allowed,
									// days left. A placeholder not found in the message is left as
									// it is.
									message = (string)ReplaceText(message, eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.eM3FgO4nn, ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)trialState).eM3FgO4nn.ToString());
									message = (string)ReplaceText(message, eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.eH5n5wnrL, ((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)trialSettings).eXgcPKypc.ToString());
									message = (string)ReplaceText(message, eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.eWr8Uo75l, remainingDays.ToString());
									if (((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)trialSettings).eqFTnwvqs)
									{
										// This second timer first fires after 90 seconds and then
										// every 30 seconds. It is started before the message box,
										// which may block this thread.
										eW88OHcvSQvdcikNq7.e9p3XbwyN25cn7EcEU.emsqnMcD7 = new System.Threading.Timer(new TimerCallback(new eW88OHcvSQvdcikNq7.e9p3XbwyN25cn7EcEU().eJj7ocmXy), null, 90000, 30000);
										try
										{
											// A failure here is ignored, as it is when the process
											// has no main window.
											eW88OHcvSQvdcikNq7.eps5TtVv2(GetMainWindowHandle(GetCurrentProcess()), false);
										}
										catch
										{
										}
									}
									// The notice is shown while the lock is still held, so other
									// ticks wait until it is closed.
									ShowMessageBox(message);
								}
								if (((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)trialSettings).eqFTnwvqs)
								{
									try
									{
										eW88OHcvSQvdcikNq7.eLQHA67mA(eW88OHcvSQvdcikNq7.eCHRnCF4I(), 1);
									}
									catch
									{
									}
									// The return still runs the finally block, so the lock is
									// released.
									return;
								}
							}
							catch
							{
							}
						}
					}
				}
				finally
				{
					// Monitor.Exit is called only when Enter succeeded; calling it without holding
					// the lock would throw.
					if (lockTaken)
					{
						ExitMonitor(lockObject);
					}
				}
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			static e8oAWsq7s6qo1EpcAG()
			{
				Initialize();
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void Initialize()
			{
				eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void DisposeTimer(object e)
			{
				((System.Threading.Timer)e).Dispose();
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static DateTime GetNow()
			{
				return DateTime.Now;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static int Abs(int e)
			{
				return Math.Abs(e);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetCurrentLicense()
			{
				return eDmUrVnf72B3BuRH97.ePOVh32ZZrTOABcfGV.CurrentLicense;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void SetCurrentExpirationDays(object e, int g)
			{
				((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).ExpirationDays_Current = g;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object Concat(object e, object g)
			{
				return (string)e + (string)g;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static bool UseLocalMachine()
			{
				return eW88OHcvSQvdcikNq7.ebdfCH2Jy();
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object OpenSubKey(object e, object g, bool p)
			{
				return ((RegistryKey)e).OpenSubKey((string)g, p);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object CreateSubKey(object e, object g)
			{
				return ((RegistryKey)e).CreateSubKey((string)g);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object SerializeState(object e, object g, object p)
			{
				return ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)e).e48UU3QQJ((byte[])g, (byte[])p);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void SetRegistryValue(object e, object g, object p)
			{
				((RegistryKey)e).SetValue((string)g, p);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void CloseKey(object e)
			{
				((RegistryKey)e).Close();
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetAssemblyLocation(object e)
			{
				return ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eQTW2l3Id(e);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static int GetLength(object e)
			{
				return ((string)e).Length;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static bool FileExists(object e)
			{
				return File.Exists((string)e);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetDirectoryName(object e)
			{
				return Path.GetDirectoryName((string)e);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static uint StoreLicense(object e, object g, object p)
			{
				return eW88OHcvSQvdcikNq7.elRQoRIuv(e, g, p);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetFolderPath(Environment.SpecialFolder e)
			{
				return Environment.GetFolderPath(e);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object Concat3(object e, object g, object p)
			{
				return (string)e + (string)g + (string)p;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetUnicodeEncoding()
			{
				return Encoding.Unicode;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetBytes(object e, object g)
			{
				return ((Encoding)e).GetBytes((string)g);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void WriteStream(object e, object g, int p, int t)
			{
				((Stream)e).Write((byte[])g, p, t);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void CloseStream(object e)
			{
				((Stream)e).Close();
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void SetLicenseStatus(object e, e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa g)
			{
				((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).LicenseStatus = g;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static eCwIdcUvrwqsTBGR31.eVcR4M5fsy3baWha2Y GetLicenseLocation(object e)
			{
				return ((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).LicenseLocation;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa GetLicenseStatus(object e)
			{
				return ((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).LicenseStatus;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void SetHddLicenseStatus(object e, e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa g)
			{
				((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).LicenseStatus_HDD = g;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void SetExternalAssemblyLicenseStatus(object e, e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa g)
			{
				((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)e).LicenseStatus_ExternalAssembly = g;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object ReplaceText(object e, object g, object p)
			{
				return ((string)e).Replace((string)g, (string)p);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object GetCurrentProcess()
			{
				return Process.GetCurrentProcess();
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static IntPtr GetMainWindowHandle(object e)
			{
				return ((Process)e).MainWindowHandle;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void ShowMessageBox(object e)
			{
				eW88OHcvSQvdcikNq7.ShowMessage(e);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void ExitMonitor(object e)
			{
				Monitor.Exit(e);
			}
		}
		private partial class e38abCA4iGBfX2mJPY
		{
			internal static object ActiveInstance;
			internal object CheckTimer;
			private object trialSettings;
			private object trialState;
			private Type ownerType;
			private object keyBytes;
			private object saltBytes;
			[MethodImpl(MethodImplOptions.NoInlining)]
			public void Stop()
			{
				if (CheckTimer != null)
				{
					e2efJ6IhCYRCalieAIo(CheckTimer);
				}
				// Cleared whether or not a timer was set.
				ActiveInstance = null;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			public e38abCA4iGBfX2mJPY(eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk settings, eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8 state, Type owner, byte[] key, byte[] salt)
			{
				e2Zu42IDeYPWt9gfrVg();
				// The empty arrays keep the fields non-null until the arguments are assigned
				// below.
				keyBytes = new byte[0];
				saltBytes = new byte[0];
				eAStdaIQtLY84M59RHZ(this);
				trialSettings = settings;
				trialState = state;
				ownerType = owner;
				keyBytes = key;
				saltBytes = salt;
			}
		}
	}
}
