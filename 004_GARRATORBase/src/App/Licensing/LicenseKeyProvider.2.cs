using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Collections;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using System.IO;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;
namespace App.Licensing
{
	internal partial class LicenseKeyProvider : LicenseProvider
	{
		private partial class LicenseParser
		{
			private static Dictionary<string, int> fieldIndexes;

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal bool ParseLicense(byte[] e)
			{
				try
				{
					MemoryStream memoryStream = new MemoryStream(e);
					BinaryReader binaryReader = new BinaryReader(memoryStream);
					global::App.Licensing.LicenseKeyProvider.LicenseParser.SeekTo(memoryStream, 0L);
					byte[] array = (byte[])global::App.Licensing.LicenseKeyProvider.LicenseParser.ReadBytes2(binaryReader, global::App.Licensing.LicenseKeyProvider.LicenseParser.ReadInt(binaryReader));
					byte[] array2 = (byte[])global::App.Licensing.LicenseKeyProvider.LicenseParser.ReadBytes2(binaryReader, (int)(global::App.Licensing.LicenseKeyProvider.LicenseParser.GetStreamLength(memoryStream) - 4L - (long)array.Length));
					global::App.Licensing.LicenseKeyProvider.LicenseParser.CloseReader(binaryReader);
					string text = (string)global::App.Licensing.LicenseKeyProvider.LicenseParser.DecodeString(global::App.Licensing.LicenseKeyProvider.LicenseParser.GetUnicodeEncoding(), array2, 0, array2.Length);
					global::App.Licensing.LicenseKeyProvider.LicenseParser.ClearList(this.eW64cjscj);
					global::App.Licensing.LicenseKeyProvider.LicenseParser.ClearTable(this.ejciAdt7Vx);
					string[] array3 = (string[])global::App.Licensing.LicenseKeyProvider.LicenseParser.SplitString(text, new char[] { '|' });
					for (int i = 0; i < array3.Length / 2; i++)
					{
						string text2;
						if ((text2 = array3[i * 2]) != null)
						{
							int num;
							if (LicenseParser.fieldIndexes == null)
							{
								Dictionary<string, int> dictionary = new Dictionary<string, int>(59);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27392), 0);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27436), 1);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27470), 2);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27512), 3);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27534), 4);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27556), 5);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27582), 6);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27610), 7);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27620), 8);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27630), 9);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27642), 10);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27650), 11);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27674), 12);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27700), 13);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27710), 14);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27732), 15);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27760), 16);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27780), 17);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27810), 18);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27834), 19);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27878), 20);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27910), 21);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27948), 22);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(27980), 23);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28024), 24);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28056), 25);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28100), 26);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28124), 27);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28160), 28);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28178), 29);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28208), 30);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28232), 31);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28268), 32);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28290), 33);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28324), 34);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28340), 35);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28388), 36);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28442), 37);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28468), 38);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28502), 39);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28550), 40);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28576), 41);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28602), 42);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28640), 43);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28686), 44);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28722), 45);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28752), 46);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28776), 47);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28808), 48);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28846), 49);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28884), 50);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28934), 51);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(28992), 52);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(29040), 53);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(29082), 54);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(29118), 55);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(29162), 56);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(29206), 57);
								dictionary.Add(NumberFormats.HexFormat.eDE1WRLrG(29232), 58);
								LicenseParser.fieldIndexes = dictionary;
							}
							if (LicenseParser.fieldIndexes.TryGetValue(text2, out num))
							{
								switch (num)
								{
								case 0:
									this.eoTwOynuv = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 1:
									this.eM3FgO4nn = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 2:
									this.eWr8Uo75l = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 3:
									this.epjZ3sLaZ = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 4:
									this.eJuQ6oXbw = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 5:
									this.efMV97N5b = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 6:
									this.eOK60ekeG = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 7:
									this.eH5n5wnrL = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 8:
									this.eBPvaGuA5 = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 9:
									this.eifJu3i0h = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 10:
									this.eX3L6Ffe9 = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 11:
									this.ei2IL0fx0 = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 12:
									this.eVRspIVsU = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 13:
									this.eChDhcc86 = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 14:
									this.e7Ok889MH = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 15:
									this.exK9AMwTc = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 16:
									this.eqnSaqkKd = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 17:
									this.eIVlfvKsQ = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 18:
									this.ecFysyVcr = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 19:
									this.ejkgWpdti = this.ToInt(array3[i * 2 + 1]);
									continue;
								case 20:
									this.e8Xhu3MPe = this.ToInt(array3[i * 2 + 1]);
									continue;
								case 21:
									this.eyuHciV0R = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 22:
									this.eiuEjbVS6 = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 23:
									this.eXgcPKypc = this.ToInt(array3[i * 2 + 1]);
									continue;
								case 24:
									this.eRbPsvtRr = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 25:
									this.eoIqp3S8u = this.ParseDate(array3[i * 2 + 1]);
									continue;
								case 26:
									this.eT8f2U8kl = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 27:
									this.e217xJn8O = this.ToInt(array3[i * 2 + 1]);
									continue;
								case 28:
									this.e6jXd2ipR = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 29:
									this.eSkpT9yok = this.ToInt(array3[i * 2 + 1]);
									continue;
								case 30:
									this.eeR3ve5qZ = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 31:
									this.ewKNAuJw8 = this.ToInt(array3[i * 2 + 1]);
									continue;
								case 32:
									this.eSC5Go9BB = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 33:
									this.e5AaFKi50 = this.ToInt(array3[i * 2 + 1]);
									continue;
								case 34:
									this.eI0jOPxAT = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 35:
									this.e6urmj5GR = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 36:
									this.ectxSvAom = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 37:
									this.eSjtsb7TW = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 38:
									this.eqFTnwvqs = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 39:
									this.eSnBu72se = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 40:
									this.eQPKLceI6 = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 41:
									this.eoM0qBBet = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 42:
									this.eQCmoayar = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 43:
									this.e1kGNv4Xw = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 44:
									this.efUYhWCpa = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 45:
									this.ev2RKMGra = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 46:
									this.exWC3c5Fh = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 47:
									this.eOR2bxUAS = this.ToBool(array3[i * 2 + 1]);
									continue;
								case 48:
									this.ecMMi2uOA = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 49:
									this.egEevdjk4 = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 50:
									this.e1BOqsZCY = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 51:
									this.eNr1w4HYb = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 52:
									this.ebJztJ7xi = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 53:
									this.e16id5IyVZ = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 54:
									this.eZmiuSVaqV = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 55:
									this.eXKiiq5NXG = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 56:
									this.e2GiWYoxKD = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 57:
									this.e7xioIKw3B = this.ReadEncodedText(array3[i * 2 + 1]);
									continue;
								case 58:
									break;
								default:
									continue;
								}
								string text3 = this.ReadEncodedText(array3[i * 2 + 1]);
								string[] array4 = (string[])global::App.Licensing.LicenseKeyProvider.LicenseParser.SplitString(text3, new char[] { '|' });
								for (int j = 0; j < array4.Length / 2; j++)
								{
									global::App.Licensing.LicenseKeyProvider.LicenseParser.AddEntry(this.ejciAdt7Vx, global::App.Licensing.LicenseKeyProvider.LicenseParser.ReplaceString(array4[j * 2], NumberFormats.HexFormat.eDE1WRLrG(29262), NumberFormats.HexFormat.eDE1WRLrG(29278)), global::App.Licensing.LicenseKeyProvider.LicenseParser.ReplaceString(array4[j * 2 + 1], NumberFormats.HexFormat.eDE1WRLrG(29284), NumberFormats.HexFormat.eDE1WRLrG(29300)));
								}
							}
						}
					}
					if (this.eiuEjbVS6 || this.eRbPsvtRr || this.eT8f2U8kl || this.e6jXd2ipR || this.eeR3ve5qZ || this.eSC5Go9BB)
					{
						this.eI0jOPxAT = false;
					}
				}
				catch
				{
					return false;
				}
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal bool ToBool(string e)
			{
				return e == NumberFormats.HexFormat.eDE1WRLrG(29306);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal int ToInt(string e)
			{
				return global::App.Licensing.LicenseKeyProvider.LicenseParser.ConvertToInt(e);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal string ReadEncodedText(string e)
			{
				if (global::App.Licensing.LicenseKeyProvider.LicenseParser.GetStringLength(e) != 0)
				{
					byte[] array = (byte[])global::App.Licensing.LicenseKeyProvider.LicenseParser.FromBase64(e);
					return (string)global::App.Licensing.LicenseKeyProvider.LicenseParser.TrimText(global::App.Licensing.LicenseKeyProvider.LicenseParser.DecodeString(global::App.Licensing.LicenseKeyProvider.LicenseParser.GetUnicodeEncoding(), array, 0, array.Length));
				}
				return "";
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal DateTime ParseDate(string e)
			{
				string text = (string)global::App.Licensing.LicenseKeyProvider.LicenseParser.SubstringOf(e, 0, 4);
				string text2 = (string)global::App.Licensing.LicenseKeyProvider.LicenseParser.SubstringOf(e, 4, 2);
				string text3 = (string)global::App.Licensing.LicenseKeyProvider.LicenseParser.SubstringOf(e, 6, 2);
				return new DateTime(global::App.Licensing.LicenseKeyProvider.LicenseParser.ConvertToInt(text), global::App.Licensing.LicenseKeyProvider.LicenseParser.ConvertToInt(text2), global::App.Licensing.LicenseKeyProvider.LicenseParser.ConvertToInt(text3));
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void Initialize()
			{
				eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static DateTime CurrentTime()
			{
				return DateTime.Now;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void SeekTo(object e, long g)
			{
				((Stream)e).Position = g;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static int ReadInt(object e)
			{
				return ((BinaryReader)e).ReadInt32();
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object ReadBytes2(object e, int g)
			{
				return ((BinaryReader)e).ReadBytes(g);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static long GetStreamLength(object e)
			{
				return ((Stream)e).Length;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void CloseReader(object e)
			{
				((BinaryReader)e).Close();
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object ToObject(object e)
			{
				return LicenseKeyProvider.ePo37DFGq(e);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool AreEqual(object e, object g, object p)
			{
				return LicenseKeyProvider.eOVpVPc3c(e, g, p);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object GetUnicodeEncoding()
			{
				return System.Text.Encoding.Unicode;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object DecodeString(object e, object g, int p, int t)
			{
				return ((System.Text.Encoding)e).GetString((byte[])g, p, t);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void ClearList(object e)
			{
				((ArrayList)e).Clear();
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void ClearTable(object e)
			{
				((Hashtable)e).Clear();
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object SplitString(object e, object g)
			{
				return ((string)e).Split((char[])g);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object ReplaceString(object e, object g, object p)
			{
				return ((string)e).Replace((string)g, (string)p);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void AddEntry(object e, object g, object p)
			{
				((Hashtable)e).Add(g, p);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool StringEquals(object e, object g)
			{
				return (string)e == (string)g;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static int ConvertToInt(object e)
			{
				return Convert.ToInt32((string)e);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static int GetStringLength(object e)
			{
				return ((string)e).Length;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object FromBase64(object e)
			{
				return Convert.FromBase64String((string)e);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object TrimText(object e)
			{
				return ((string)e).Trim();
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object SubstringOf(object e, int g, int p)
			{
				return ((string)e).Substring(g, p);
			}
		}

		internal partial class ActivationClient
		{
			private object serviceClient;

			[MethodImpl(MethodImplOptions.NoInlining)]
            public ActivationClient(string e)
			{
				LicenseKeyProvider.ActivationClient.Initialize();
				LicenseKeyProvider.ActivationClient.enllEEb5x8atweeeR7Z(this);
				this.serviceClient = new LicenseKeyProvider.ActivationService(e);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            public byte[] Activate2(byte[] license)
			{
				return ((LicenseKeyProvider.ActivationService)this.serviceClient).Activate(license);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void Initialize()
			{
				eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
			}
		}

		[GeneratedCode("wsdl", "2.0.50727.42")]
		[DebuggerStepThrough]
		[DesignerCategory("code")]
		[WebServiceBinding(Name = "ActivationServiceSoap", Namespace = "http://tempuri.org/")]
		internal partial class ActivationService : SoapHttpClientProtocol
		{
			private object operationCompletedCallback;

			private object activateOperationCallback;

			[MethodImpl(MethodImplOptions.NoInlining)]
            public ActivationService(string e)
			{
				LicenseKeyProvider.ActivationService.e9RUmhb9AspabUtw2h8();
				LicenseKeyProvider.ActivationService.eseilqb2wpbKcxf2VLA(this);
				LicenseKeyProvider.ActivationService.eUPWeubRAqnjF022dML(this, e);
			}

            public event LicenseKeyProvider.eEPpHNTpXuJROs0arW ActivateCompleted;

			[MethodImpl(MethodImplOptions.NoInlining)]
			[SoapDocumentMethod("http://tempuri.org/Activate", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
			[return: XmlElement(DataType = "base64Binary")]
            public byte[] Activate([XmlElement(DataType = "base64Binary")] byte[] license)
			{
				object[] e = (object[])LicenseKeyProvider.ActivationService.egv089bK2cRISg607k3(this, NumberFormats.HexFormat.eDE1WRLrG(29312), new object[] { license });
				return (byte[])e[0];
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            public IAsyncResult BeginActivate(byte[] license, AsyncCallback callback, object asyncState)
			{
				return (IAsyncResult)LicenseKeyProvider.ActivationService.ewfd6kbY2JWjXtfddfk(this, NumberFormats.HexFormat.eDE1WRLrG(29332), new object[] { license }, callback, asyncState);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            public byte[] EndActivate(IAsyncResult asyncResult)
			{
				object[] e = (object[])LicenseKeyProvider.ActivationService.eEYP9Tb0dOTcleZ9G4Z(this, asyncResult);
				return (byte[])e[0];
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            public void ActivateAsync(byte[] license)
			{
				this.ActivateAsync(license, null);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
            public void ActivateAsync(byte[] license, object userState)
			{
				if (this.operationCompletedCallback == null)
				{
					this.operationCompletedCallback = new SendOrPostCallback(this.ePdAjbJki);
				}
				LicenseKeyProvider.ActivationService.e0VhJObaEPdenNbi5R9(this, NumberFormats.HexFormat.eDE1WRLrG(29352), new object[] { license }, this.operationCompletedCallback, userState);
			}
		}
	}
}
