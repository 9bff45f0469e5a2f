using System.ComponentModel;
using System.IO;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;

namespace eAVtdTmA92s1FrKPWn
{
    [DesignTimeVisible(false)]
    internal partial class eW88OHcvSQvdcikNq7 : LicenseProvider
    {
        // Placeholder key material; supply the real values at build time.
        private static readonly byte[] CipherKey = new byte[32];
        /// <summary>
        /// The 16-byte IV matches Rijndael's default 128-bit block, and the 32-byte key gives a
        /// 256-bit key. CBC mode needs an IV exactly one block long.
        /// </summary>
        private static readonly byte[] CipherIV = new byte[16];

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string eS5SNxtWv(object context)
        {
            byte[] password = CipherKey;
            byte[] salt = CipherIV;

            RijndaelManaged rijndaelManaged = new RijndaelManaged();
            e5wtNxYKBO(rijndaelManaged, CipherMode.CBC);

            ICryptoTransform transform = (ICryptoTransform)ekRt5GisWC(rijndaelManaged, password, salt);

            MemoryStream memoryStream = new MemoryStream();
            // In write mode, every byte written to cryptoStream comes out transformed in
            // memoryStream.
            CryptoStream cryptoStream = new CryptoStream(memoryStream, transform, CryptoStreamMode.Write);

            byte[] input = (byte[])ex6tdZJnHs(eu2tYkFAWb(), context);
            ec7tHNE4Jb(cryptoStream, input, 0, input.Length);
            efatRWSpQW(cryptoStream);

            // The buffer is read only after the writes to cryptoStream have finished.
            byte[] output = (byte[])exNtFTgws7(memoryStream);
            e1gts0pT1S(memoryStream);
            e1gts0pT1S(cryptoStream);

            return (string)eCKtxxsLyE(output);
        }
    }
}
