using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;

namespace eAVtdTmA92s1FrKPWn
{
    internal partial class eW88OHcvSQvdcikNq7 : LicenseProvider
    {
        /// <summary>The lock that the evaluation monitors hold while they count and store.</summary>
        internal static readonly object e3wt2g3qrv = new object();
        // The registry product name and the file name of the stored evaluation state are hidden
        // strings of the obfuscator; their text is not part of the source.
        internal static object e7TtKZjwmd = string.Empty;
        internal static object eortCp2Cy8 = string.Empty;

        /// <summary>
        /// Grants a licence only for a licence key that this provider reads and verifies: the key
        /// saved for the type in the licence context, signed with the product's RSA key
        /// (e2ENIWMg3SLBa5dFMk.VerifySignature) and holding terms that are still in force
        /// (LicenseKeyProvider.ReadLicense). Without one it returns null, so
        /// LicenseManager.Validate throws LicenseException.
        /// </summary>
        public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
        {
            // An evaluation limit passed earlier in this run ends the licence until restart.
            ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO current = eDmUrVnf72B3BuRH97.ePOVh32ZZrTOABcfGV.CurrentLicense;
            if (current != null && current.LicenseStatus == e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa.EvaluationExpired)
            {
                return null;
            }
            string key = null;
            try
            {
                if (context != null)
                {
                    key = context.GetSavedLicenseKey(type, null);
                }
            }
            catch
            {
            }
            if (string.IsNullOrEmpty(key))
            {
                return null;
            }
            byte[] data;
            try
            {
                data = (byte[])ejbF2rp0e5c6poHKi8.FromBase64(key);
            }
            catch
            {
                return null;
            }
            if (!new e2ENIWMg3SLBa5dFMk().VerifySignature(data) || !App.Licensing.LicenseKeyProvider.ReadLicense(data))
            {
                return null;
            }
            if (current == null)
            {
                eDmUrVnf72B3BuRH97.ePOVh32ZZrTOABcfGV.CurrentLicense = new ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO();
            }
            return new e3MjNKiXmHjnaMTLKN(type, key);
        }

        /// <summary>Creates the product's RSA key from its XML form.</summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object exdGCPbywBwNr3YBHcB(object xml)
        {
            eQmwKbSZxAqghs8DAS rsa = new eQmwKbSZxAqghs8DAS();
            rsa.FromXmlString((string)xml);
            return rsa;
        }

        /// <summary>
        /// True when signature is the RSA signature (PKCS #1 v1.5, SHA-1) of content under the
        /// public key rsa.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool emVWjEbPbTnGpHLQf1E(object rsa, object content, object signature)
        {
            eQmwKbSZxAqghs8DAS key = (eQmwKbSZxAqghs8DAS)rsa;
            byte[] block = key.eJj7ocmXy((byte[])signature);
            byte[] hash;
            using (SHA1 sha1 = SHA1.Create())
            {
                hash = sha1.ComputeHash((byte[])content);
            }
            byte[] prefix = { 0x30, 0x21, 0x30, 0x09, 0x06, 0x05, 0x2b, 0x0e, 0x03, 0x02, 0x1a, 0x05, 0x00, 0x04, 0x14 };
            int padding = block.Length - 3 - prefix.Length - hash.Length;
            if (padding < 8 || block[0] != 0 || block[1] != 1 || block[2 + padding] != 0)
            {
                return false;
            }
            bool valid = true;
            for (int i = 0; i < padding; i++)
            {
                valid &= block[2 + i] == 0xff;
            }
            for (int i = 0; i < prefix.Length; i++)
            {
                valid &= block[3 + padding + i] == prefix[i];
            }
            for (int i = 0; i < hash.Length; i++)
            {
                valid &= block[3 + padding + prefix.Length + i] == hash[i];
            }
            return valid;
        }

        /// <summary>Per-machine storage (HKLM) is not used: the state is kept per user.</summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool ebdfCH2Jy()
        {
            return false;
        }

        /// <summary>
        /// Writes content as UTF-16 text to the file fileName in directory and returns the number
        /// of bytes written.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static uint elRQoRIuv(object directory, object fileName, object content)
        {
            byte[] data = Encoding.Unicode.GetBytes((string)content);
            File.WriteAllBytes(Path.Combine((string)directory, (string)fileName), data);
            return (uint)data.Length;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowMessage(object message)
        {
            MessageBox.Show((string)message);
        }

        /// <summary>Enables or disables the window with the given handle, if this process owns it.</summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void eps5TtVv2(IntPtr window, bool enable)
        {
            Control control = Control.FromHandle(window);
            if (control != null)
            {
                control.Enabled = enable;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object eCHRnCF4I()
        {
            return Process.GetCurrentProcess();
        }

        /// <summary>Ends the given process (this one) with the exit code.</summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void eLQHA67mA(object process, int exitCode)
        {
            if (((Process)process).Id == Process.GetCurrentProcess().Id)
            {
                Environment.Exit(exitCode);
            }
            ((Process)process).Kill();
        }

        // The helpers of eS5SNxtWv.
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void e5wtNxYKBO(object algorithm, CipherMode mode)
        {
            ((SymmetricAlgorithm)algorithm).Mode = mode;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ekRt5GisWC(object algorithm, object key, object iv)
        {
            return ((SymmetricAlgorithm)algorithm).CreateEncryptor((byte[])key, (byte[])iv);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object eu2tYkFAWb()
        {
            return Encoding.Unicode;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ex6tdZJnHs(object encoding, object text)
        {
            return ((Encoding)encoding).GetBytes((string)text);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ec7tHNE4Jb(object stream, object buffer, int offset, int count)
        {
            ((Stream)stream).Write((byte[])buffer, offset, count);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void efatRWSpQW(object stream)
        {
            ((CryptoStream)stream).FlushFinalBlock();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object exNtFTgws7(object stream)
        {
            return ((MemoryStream)stream).ToArray();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void e1gts0pT1S(object stream)
        {
            ((Stream)stream).Close();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object eCKtxxsLyE(object bytes)
        {
            return Convert.ToBase64String((byte[])bytes);
        }

        // The helpers of e2ENIWMg3SLBa5dFMk.VerifySignature and its constructor.
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void eftRiZbFaJA9iHwhPK5(object stream, long position)
        {
            ((Stream)stream).Position = position;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int eAUNlEbMIp8xGUfWxWd(object reader)
        {
            return ((BinaryReader)reader).ReadInt32();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object e2ivXNb7q8bnPhIMQoj(object reader, int count)
        {
            return ((BinaryReader)reader).ReadBytes(count);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static long erA5e2biDKwfnFmv9aT(object stream)
        {
            return ((Stream)stream).Length;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void eSxAuTb6MWJIkrEVB9w(object reader)
        {
            ((BinaryReader)reader).Close();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DateTime eslmyXbC7IaWhqmIQQq()
        {
            return DateTime.Now;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void erjthlbJl2NraPCFExe()
        {
            eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
        }

        /// <summary>
        /// The protector's per-instance hook, called from the constructors with the new instance;
        /// like the runtime hook it gates nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void erMcjObOHwZcqH99Qkn(object instance)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void eeDniGwzof6ZbjHNJqr(object instance)
        {
            erMcjObOHwZcqH99Qkn(instance);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void eAStdaIQtLY84M59RHZ(object instance)
        {
            erMcjObOHwZcqH99Qkn(instance);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void e1xCX4k8mlqWdJrNoQs(object instance)
        {
            erMcjObOHwZcqH99Qkn(instance);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void eK4mGrkFJhK8UMjV2BI(object instance)
        {
            erMcjObOHwZcqH99Qkn(instance);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void eff3QskvUGGKTFCkuy6(object instance)
        {
            erMcjObOHwZcqH99Qkn(instance);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ejWg0mkxYN9vdC6RhfU()
        {
            eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
        }

        /// <summary>
        /// Hidden strings of the stored evaluation state: the registry path and data folder, the
        /// placeholders replaced in the expiry messages and the default mode. Their text is not
        /// part of the source.
        /// </summary>
        internal static class e5O6cA3kmSllUb9Qrx
        {
            internal static object ej6iNtRlq = string.Empty;
            internal static object ey7W5HZAX = string.Empty;
            internal static object eoTwOynuv = string.Empty;
            internal static object eM3FgO4nn = string.Empty;
            internal static object eH5n5wnrL = string.Empty;
            internal static object eWr8Uo75l = string.Empty;
            internal static object e7Ok889MH = string.Empty;
            internal static object exK9AMwTc = string.Empty;
            internal static object eOK60ekeG = string.Empty;
        }

        /// <summary>
        /// Ends the process once an evaluation has expired with CloseOnExpire set, should the
        /// immediate termination have failed; its timer fires after 90 s and then every 30 s.
        /// </summary>
        private class e9p3XbwyN25cn7EcEU
        {
            internal static System.Threading.Timer emsqnMcD7;

            internal void eJj7ocmXy(object state)
            {
                eLQHA67mA(eCHRnCF4I(), 1);
            }
        }

        /// <summary>Counts the checks made while an evaluation limit is exceeded.</summary>
        private partial class eWc3VJEHbbUaAfMnfk
        {
            internal static object ekCTBwCOP;
            internal int eYujXQh9Z;
        }

        /// <summary>
        /// The evaluation state: days used (eM3FgO4nn), the date they were last counted
        /// (eJuQ6oXbw) and the use counter (eoTwOynuv).
        /// </summary>
        internal partial class ejbF2rp0e5c6poHKi8
        {
            internal int eM3FgO4nn;
            internal DateTime eJuQ6oXbw;
            internal int eoTwOynuv;
            /// <summary>The text built by AppendValue.</summary>
            internal object eBPvaGuA5;

            /// <summary>
            /// The state as text (AppendValue of each value), AES (Rijndael, CBC) encrypted with
            /// key and iv, as Base64.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal string e48UU3QQJ(byte[] key, byte[] iv)
            {
                eBPvaGuA5 = string.Empty;
                AppendValue(eM3FgO4nn);
                AppendValue(eJuQ6oXbw);
                AppendValue(eoTwOynuv);
                RijndaelManaged algorithm = new RijndaelManaged();
                SetMode(algorithm, CipherMode.CBC);
                MemoryStream memoryStream = new MemoryStream();
                CryptoStream cryptoStream = new CryptoStream(memoryStream, (ICryptoTransform)CreateEncryptor(algorithm, key, iv), CryptoStreamMode.Write);
                byte[] input = (byte[])GetBytes(GetUnicode(), eBPvaGuA5);
                WriteBytes(cryptoStream, input, 0, input.Length);
                FlushFinalBlock(cryptoStream);
                byte[] output = (byte[])ToArray(memoryStream);
                CloseStream(memoryStream);
                CloseStream(cryptoStream);
                return (string)ToBase64(output);
            }
        }

        /// <summary>
        /// The licence terms, under the names that the evaluation monitors read (the same
        /// fields as the readable names set by the constructor).
        /// </summary>
        private partial class e2ENIWMg3SLBa5dFMk
        {
            /// <summary>Days allowed.</summary>
            internal int eXgcPKypc { get { return Count3; } set { Count3 = value; } }
            /// <summary>Uses allowed.</summary>
            internal int ewKNAuJw8 { get { return Count6; } set { Count6 = value; } }
            internal bool e6urmj5GR { get { return Flag24; } set { Flag24 = value; } }
            /// <summary>Terminate the process on expiry.</summary>
            internal bool eqFTnwvqs { get { return Flag27; } set { Flag27 = value; } }
            /// <summary>Show the days-expired message.</summary>
            internal bool eQPKLceI6 { get { return Flag29; } set { Flag29 = value; } }
            /// <summary>Show the uses-expired message.</summary>
            internal bool ev2RKMGra { get { return Flag34; } set { Flag34 = value; } }
            /// <summary>The days-expired message.</summary>
            internal object ecMMi2uOA { get { return Text5; } set { Text5 = value; } }
            /// <summary>The uses-expired message.</summary>
            internal object e16id5IyVZ { get { return Text10; } set { Text10 = value; } }
        }

        /// <summary>
        /// The use counter's monitor: the same fields as its constructor sets, under the names
        /// that its timer callback reads.
        /// </summary>
        private partial class e38abCA4iGBfX2mJPY
        {
            private Type e5HacTbZ4 { get { return ownerType; } }
            private object ekyIIc7yM { get { return keyBytes; } }
            private object eLYfWWieC { get { return saltBytes; } }
            private object eYujXQh9Z { get { return trialState; } }
            private object edZMpTlxv { get { return trialSettings; } }
            private object eUTLPHd0p { get { return CheckTimer; } }
        }
    }
}
