using System;
using System.Collections;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace App.Licensing
{
	internal partial class LicenseKeyProvider : LicenseProvider
	{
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
	}
}
