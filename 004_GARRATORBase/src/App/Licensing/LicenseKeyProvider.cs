using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using LicenseHandle = e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa;
using LicenseRecord = eCwIdcUvrwqsTBGR31.eVcR4M5fsy3baWha2Y;

namespace App.Licensing
{
	internal partial class LicenseKeyProvider : LicenseProvider
	{
		/// <summary>
		/// Builds a machine identifier from the hardware address of the first adapter that
		/// GetAdaptersInfo lists. It never throws. Every failure ends in the fallback value set
		/// below. NoInlining keeps the JIT from inlining this method, so it stays a separate call.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string GetMacAddress()
		{
			// Starts empty so the check below can tell whether any byte was read. Success is
			// judged only by this emptiness, not by the API result.
			string address = string.Empty;
			try
			{
				// This is only the first guess at the buffer size. GetAdaptersInfo takes size by
				// reference and overwrites it with the size it needs when the guess is too small.
				long size = esAkblm9WifYaUBrDKw(em8wT73Z63jhuPVO4q8(e1nNbX3BRCjkTr9NgeC(33554587)));
				IntPtr buffer = ep3j80m2MlkhWO2xfib(new IntPtr(size));
				// The return value is a Win32 error code, not a count of adapters.
				int result = GetAdaptersInfo(buffer, ref size);
				// A result of 111 means the buffer was too small, and size now holds the required
				// byte count. The buffer is replaced and the call is retried exactly once. If the
				// retry also fails, the else branch below handles it.
				if (result == 111)
				{
					// The old pointer is overwritten here, so only the buffer returned by this
					// call is released later.
					buffer = eyLmh4mRV6r5ny3DROr(buffer, new IntPtr(size));
					result = GetAdaptersInfo(buffer, ref size);
				}
				// Only a result of 0 means the buffer holds adapter records. Any other code leaves
				// address empty and leads to the fallback.
				if (result == 0)
				{
					// current is only a copy of buffer. It must not be read after buffer is
					// released.
					IntPtr current = buffer;
					// Only the first record is read. Other adapters are ignored, so which adapter
					// identifies the machine depends on the order the system reports them in.
					LicenseKeyProvider.AdapterInfo adapter = (LicenseKeyProvider.AdapterInfo)ePMvPcmojj2BlRWpQsq(current, em8wT73Z63jhuPVO4q8(e1nNbX3BRCjkTr9NgeC(33554587)));
					// The length is widened through ulong to long, so an unsigned count can never
					// compare as negative. With a length of 0 the loop does not run, address stays
					// empty, and the fallback applies.
					for (int i = 0; i < (long)((ulong)adapter.edZMpTlxv); i++)
					{
						// Each address byte is formatted as hex text and combined into address in
						// byte order. Changing the format or the order changes the identifier and
						// would break licences already bound to it.
						address = (string)eB6GFG3Sgo2TeJeGye3(address, adapter.eYujXQh9Z[i].ToString(NumberFormats.HexFormat.eDE1WRLrG(23542)));
					}
					// Releases the unmanaged buffer after its bytes have been copied into a
					// managed string.
					edcX6wmEsr6VQyNM6qt(buffer);
				}
				else
				{
					// Releases the buffer on the failure path as well, so a failed call leaves no
					// unmanaged memory behind.
					edcX6wmEsr6VQyNM6qt(buffer);
				}
			}
			catch
			{
			}
			// An empty result is replaced by one fixed fallback value. Every machine whose adapter
			// cannot be read gets that same value.
			if (eNeq8K3DJQVcyXjofxs(address, string.Empty))
			{
				address = eXrrCr3SgfT0c8IQqvy.eDE1WRLrG(29037);
			}
			return address;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public LicenseKeyProvider()
		{
			// The field is set before the call below receives this, so that call already sees it
			// as 1.
			this.ekmtUACuft = 1U;
			eENVqKmKpyrsUShWgqd(this);
		}

		/// <summary>
		/// Always returns true. A caller that branches on it always takes the same path.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsSupported()
		{
			return true;
		}

		/// <summary>
		/// Always returns false. It is the constant counterpart of IsSupported.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsUnsupported()
		{
			return false;
		}

		/// <summary>
		/// This member and those after it each pass their arguments unchanged to one call and
		/// return its result. They add no checks of their own, so null or out-of-range input is
		/// handled only by the target call. NoInlining keeps each one a distinct method at run
		/// time.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object UnwrapObject(object value)
		{
			return er2ODOmY8tCAOW6YyqH(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CombineObjects(object first, object second)
		{
			return eWVukVm0JeWePGhIPTS(first, second);
		}

		/// <summary>
		/// Forwards to the same call GetMacAddress uses to get a Type for the buffer-size and
		/// record read.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Type GetTypeFromHandle(RuntimeTypeHandle handle)
		{
			return em8wT73Z63jhuPVO4q8(handle);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object TransformObject(object value)
		{
			return eSWkwSmaKyj95Da0l3c(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ConvertObject(object value)
		{
			return eSiIUR3sqQIpMkaierK(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CopyObject(object value)
		{
			return eNLLY3mUvFRxCGC96hR(value);
		}

		/// <summary>
		/// Forwards to the same comparison GetMacAddress uses to detect an empty address.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool ObjectsEqual(object first, object second)
		{
			return eNeq8K3DJQVcyXjofxs(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object AddObjects(object first, object second)
		{
			return eSFvgimH5FbR5LCQ7pq(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object DescribeObject(object value)
		{
			return e0Us3JmnAFXwpmjvT8I(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetLongValue(object target, long value)
		{
			e0NPwfmVyLsgopKVPoN(target, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static long GetLongValue(object value)
		{
			return eUm0l4m1hOD0WWjtjME(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetIndexedValue(object target, int index)
		{
			return eMhFummSdNusJ4NtFkF(target, index);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CreateDefaultObject()
		{
			return e9ZafXmpZCdWsxQLctC();
		}

		/// <summary>
		/// Forwards to the same call GetMacAddress uses to combine each formatted byte into the
		/// address.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ConcatObjects(object first, object second)
		{
			return eB6GFG3Sgo2TeJeGye3(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool HasPendingState()
		{
			return eT639SmlRy9TKIf6q2M();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object InvokeWithFlag(object first, object second, bool flag)
		{
			return eDsXXdmt3CBOKYvDkk8(first, second, flag);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object SubtractObjects(object first, object second)
		{
			return eSfavCmgk85xIovU2Yx(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool MatchesAll(object first, object second, object third, object fourth)
		{
			return eKeyAPmNgsLmfAThKua(first, second, third, fourth);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object NegateObject(object value)
		{
			return eVoiSxmzydW1CJufMq3(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetObjectCode(object value)
		{
			return ejtPYV3J3a2BVRlVoLg(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsNullObject(object value)
		{
			return edETtpxdmwYoX8aemoh(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object TrimObject(object value)
		{
			return eqQn7i3yZ26bsc0tqev(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ReplaceObject(object first, object second)
		{
			return eHt1qQxjQoNibwVapEd(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSpecialFolderPath(Environment.SpecialFolder folder)
		{
			return ej7CWfxukDq0wZBbQBL(folder);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object InvokeMember(object first, object second, object third)
		{
			return eBD0p13TtcOTvcL8O1E(first, second, third);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CreateInstanceObject()
		{
			return e01NAD3pRCD4aYoy29r();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object BoxedValue(object value)
		{
			return e6WG11xX4d7lp0JcPcT(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ShiftObject(object first, object second)
		{
			return eOwDmTxrSr6WUE4qd4u(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetLastError()
		{
			return eq3RdgxBurnXCMFiQbc();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object OrObjects(object first, object second)
		{
			return eGHgiAxZa8KAnqhiGlh(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object SetObjectProperty(object first, object second, object third)
		{
			return eLdNnyxcwAUf7LgvvWJ(first, second, third);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void StoreValues(object first, object second, object third)
		{
			eCD23qxA535VED3TOeS(first, second, third);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DisposeObject(object value)
		{
			eFLWSDxs7QPhC2vcuZy(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static uint ComputeChecksum(object first, object second, object third)
		{
			return edaBtWx1BpTFGYytcUN(first, second, third);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetFieldValue(object first, object second)
		{
			return e8KJla3OOwhw5Dr5ULb(first, second);
		}

		/// <summary>
		/// The offset and count go through as given. Checking them against the lengths of source
		/// and destination is left to the target call.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CopyBlock(object source, object destination, int offset, int count)
		{
			eG2UjymJ49uKEX6gdIN(source, destination, offset, count);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ReleaseHandle(object value)
		{
			eSKaOdxTLNgnFB5UCvA(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCipherMode(object target, CipherMode mode)
		{
			eWsei9xv2ak90hTjXV8(target, mode);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object EncryptData(object first, object second, object third)
		{
			return eGFpXnxJemZA9M76vtf(first, second, third);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetCurrentContext()
		{
			return eRRXplmC1yW9CYKYd5y();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object BuildFlags(bool first, bool second, bool third, bool fourth, bool fifth, bool sixth)
		{
			return erdQNIxCVLfJK5Z4oaR(first, second, third, fourth, fifth, sixth);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ClearBuffer(object value)
		{
			eveW1exO89LSINHxwu3(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object WrapObject(object value)
		{
			return euuIL6xFHC7pd5Xp0sf(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object FlattenObject(object value)
		{
			return eJAJpZxM8NZu1PFmFL7(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ToObjectArray(object value)
		{
			return eotI5hx7LWEvekIU8vK(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ResolveReference(object first, object second, object third)
		{
			return etppe8xiU6ff5Pm1Q5K(first, second, third);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object SliceObject(object first, object second, int offset, int count)
		{
			return edkHGlmOd2eiKq2shE7(first, second, offset, count);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int CompareObjects(object first, object second)
		{
			return eS5Bmvmq61LT96AMcAX(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void FinalizeObject(object value)
		{
			eRuxs2x6wCiuFqO0huK(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsAssignable(object first, object second)
		{
			return ekPbepxyZoscvMsE3eU(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool ObjectsMatch(object first, object second)
		{
			return elP2pXxPB4mMqwtyM84(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetHashCodeOf(object value)
		{
			return eoo6iax3p5EBgsmOm7V(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AssignValues(object first, object second, object third)
		{
			ewA7tTxm0EMt6VKlChm(first, second, third);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetDefaultValue()
		{
			return eTukqjxxgXcm05j8fFn();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RegisterEntry(object target, LicenseRecord record)
		{
			e2jREyx8gWJtwH7wbNr(target, record);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SubscribeHandle(object target, LicenseHandle handle)
		{
			eHJkxoxbiJCITEbuXKQ(target, handle);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void UnsubscribeHandle(object target, LicenseHandle handle)
		{
			eju7mCxw8E5VsCfZbZF(target, handle);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void NotifyHandle(object target, LicenseHandle handle)
		{
			enQMiQxI4LINXXDib8H(target, handle);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static LicenseUsageMode GetUsageMode(object value)
		{
			return eAr8U8xkDVFk1PZAsDH(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ConvertToType(object value, Type type, object provider)
		{
			return eOhlpsxWo9cswoOjgeL(value, type, provider);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CreateEmptyObject()
		{
			return eDZdyH3fUXdJhmC8FKL();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetObjectName(object value)
		{
			return el4Zch3hSXPij7Iy7FS(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetObjectInfo(object value)
		{
			return eKMOH4x4IjQroI5LqXI(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetObjectSize(object value)
		{
			return e7JAevxeFyhhO23TUt6(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTypedValue(object target, Type type, object value)
		{
			etX4nyxfRn17bsMQs1w(target, type, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSubrange(object value, int start, int length)
		{
			return eCLXlrxht9xq7Po8fBo(value, start, length);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool ObjectsSame(object first, object second)
		{
			return eSXpXem4HUS1stWO6Xu(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object BuildOptions(bool first, bool second, bool third, bool fourth, bool fifth, bool sixth)
		{
			return egnjoYxD9M1eyLwy3aP(first, second, third, fourth, fifth, sixth);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetItemCount(object value)
		{
			return eYITO1xQkFtuBZKBGZ8(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSourceObject(object value)
		{
			return epWCtZxGP7PQL7SURyu(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetTargetObject(object value)
		{
			return eFhRSLx5h2US22xtXf1(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsValidObject(object value)
		{
			return ekA93om5C55HwZHLKuJ(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetObjectValue(object target, object value)
		{
			eaUPlwxqJbMwwLVj4MH(target, value);
		}

		/// <summary>
		/// The source and destination offsets are separate, and count applies to both. All values
		/// pass through unchecked.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void WriteBlock(object source, int sourceOffset, object destination, int destinationOffset, int count)
		{
			eJxAvIxLT8tJmqu7JBF(source, sourceOffset, destination, destinationOffset, count);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object MergeObjects(object first, object second)
		{
			return eY5w3Ux9JnIhXdhdlC2(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetRange(object value, int start, int length)
		{
			return eO7M3Wx25sLjEB2dosh(value, start, length);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSessionState()
		{
			return eebHMaxRxNP8fe8gQPv();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsSameReference(object first, object second)
		{
			return evLTlLxoFat6iFSsur7(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int CompareOrdinal(object first, object second)
		{
			return e93cIZmeNFVlDGGVebS(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetRootObject()
		{
			return e2qN2y3EYL9Chqkvtt6();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetParentObject()
		{
			return efCN4OxErW2N4SMbJMm();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object SelectObject(object first, object second, object third)
		{
			return eAoNCK37f1TgMB1PXJN(first, second, third);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetElementAt(object value, int index)
		{
			return eyKYD8xKkl5SfkI9h4m(value, index);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetFirstElement(object value)
		{
			return eC4aMBxY7Uu4Nopx46v(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetLastElement(object value)
		{
			return epmrDFmw66EysdmiuvR(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int IndexOfObject(object value, object search, int start, int count)
		{
			return e3pJMDmT6oPim2mXW7f(value, search, start, count);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetCountOf(object value)
		{
			return eupbBox0hicNfhDchMt(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetCurrentState()
		{
			return e2jcdHxadjxieNaAhkk();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CreateObjectCopy(object value)
		{
			return eLecW3xUdkdudV2xAQg(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsEmptyObject(object value)
		{
			return eJnPPRxHiepWsG3jy7f(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int CompareValues(object first, object second)
		{
			return ePdMelxnXe7mF4WL2hU(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ReadObjectType(object value)
		{
			return ei8kWZxVXKYTBeThD29(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetDescriptor(object value)
		{
			return eBJY5LxSbA9fnIHI0me(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object JoinObjects(object first, object second)
		{
			return ej2RuZxpiARwJX2De0F(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object SplitObjects(object first, object second)
		{
			return eSt0XNxlXqpeSrIhDRM(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetDefaultContext()
		{
			return eIRH983cY1fNbL2A6q3();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static LicenseUsageMode GetLicenseUsage()
		{
			return emIos5xtZgDgrNDGrG3();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DisposeHandle(object value)
		{
			eqyQ4qxgT4q4lNAWr7M(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CreateHandle()
		{
			return eKcwk8xNRM8Rfx0GNnl();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static IntPtr GetIntPtr(object value)
		{
			return etjU5ixzKabdnylH3jt(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ReleaseResource(object value)
		{
			eDjs5k8dEys7J6Hfqap(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DateTime GetCurrentTime()
		{
			return egxPoY8jIOZ2OaCX2U1();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static LicenseRecord GetLicenseEntry(object value)
		{
			return eTtgaL8uvBWkb2JB2Bt(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static LicenseHandle GetLicenseHandle(object value)
		{
			return eokbYZ8XcGBYjZkTsKH(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEnabledFlag(object target, bool value)
		{
			e04x3e8rG9OAqaKOE8K(target, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetVisibleFlag(object target, bool value)
		{
			eyoEXJ8BvJ3aeY5PrCg(target, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCountValue(object target, int value)
		{
			eVa9lY8ZE3uRe4QWWUt(target, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetIndexValue(object target, int value)
		{
			eFFnA48cHmPc9WclYaO(target, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetActiveFlag(object target, bool value)
		{
			enjjY48AHHDeTnXIBq2(target, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTimestamp(object target, DateTime value)
		{
			eO0gnE8sPj7wahXqElC(target, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetRunningFlag(object target, bool value)
		{
			e1Qtyu816EUkVSHi4v5(target, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetPriority(object target, int value)
		{
			eX8gGm8TTpoAJZZLpra(target, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetLimit(object target, int value)
		{
			eR3Iu78vYsodysyR01R(target, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetReadOnlyFlag(object target, bool value)
		{
			eTHrM58JTlepaICpMt4(target, value);
		}
	}
}
