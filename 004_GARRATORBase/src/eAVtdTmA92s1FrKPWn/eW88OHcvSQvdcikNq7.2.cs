namespace eAVtdTmA92s1FrKPWn
{
    partial class eW88OHcvSQvdcikNq7 : System.ComponentModel.LicenseProvider
    {
        internal partial class ejbF2rp0e5c6poHKi8
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal void AppendValue(object value)
            {
                // A separator is appended before every value, including the first one. Text built
                // from n values therefore holds n separators.
                eBPvaGuA5 = Concat(eBPvaGuA5, ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24496));
                // Dispatch is by exact runtime type. A null value matches no branch and reaches
                // the throw. Other numeric types such as long or short also throw rather than
                // being converted.
                if(value is int)
                {
                    // The int and ulong branches use the current culture's default ToString. Text
                    // built on machines with different culture settings may therefore differ.
                    eBPvaGuA5 = Concat(eBPvaGuA5, ((int)value).ToString());
                }
                else if(value is System.DateTime)
                {
                    // The year, month and day are formatted separately, each with its own format
                    // string, and joined with no separator between them. The time of day is
                    // dropped, so two DateTimes on the same date produce the same text.
                    eBPvaGuA5 = Concat(eBPvaGuA5, ((System.DateTime)value).Year.ToString(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24502)), ((System.DateTime)value).Month.ToString(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24510)), ((System.DateTime)value).Day.ToString(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24518)));
                }
                else if(value is ulong)
                {
                    eBPvaGuA5 = Concat(eBPvaGuA5, ((ulong)value).ToString());
                }
                else if(value is string)
                {
                    eBPvaGuA5 = Concat(eBPvaGuA5, value.ToString());
                }
                else
                {
                    // Throwing here, rather than skipping the value, keeps unsupported values from
                    // silently changing the built text.
                    throw new System.Exception(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24526));
                }
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void Initialize()
            {
                eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static System.DateTime GetNow()
            {
                // This returns local time, not UTC, so any date derived from it moves with the
                // machine's time zone and clock.
                return System.DateTime.Now;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object FromBase64(object text)
            {
                // This throws FormatException when the text is not valid Base64, and
                // ArgumentNullException when it is null.
                return System.Convert.FromBase64String((string)text);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void SetMode(object algorithm, System.Security.Cryptography.CipherMode mode)
            {
                ((System.Security.Cryptography.SymmetricAlgorithm)algorithm).Mode = mode;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object CreateDecryptor(object algorithm, object key, object iv)
            {
                // The key and IV lengths must match the algorithm's current KeySize and BlockSize,
                // or CreateDecryptor throws.
                return ((System.Security.Cryptography.SymmetricAlgorithm)algorithm).CreateDecryptor((byte[])key, (byte[])iv);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void WriteBytes(object stream, object buffer, int offset, int count)
            {
                ((System.IO.Stream)stream).Write((byte[])buffer, offset, count);
            }
            /// <summary>
            /// FlushFinalBlock must run after the last write and before the underlying MemoryStream
            /// is read. Without it, the final padded block is missing from ToArray.
            /// </summary>
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void FlushFinalBlock(object stream)
            {
                ((System.Security.Cryptography.CryptoStream)stream).FlushFinalBlock();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object ToArray(object stream)
            {
                // ToArray copies the whole stream regardless of its current position.
                return ((System.IO.MemoryStream)stream).ToArray();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void CloseStream(object stream)
            {
                ((System.IO.Stream)stream).Close();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object GetUnicode()
            {
                // Encoding.Unicode is UTF-16 little-endian, so every character takes at least 2
                // bytes. Text encoded here must be decoded with the same encoding.
                return System.Text.Encoding.Unicode;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object GetString(object encoding, object bytes, int index, int count)
            {
                return ((System.Text.Encoding)encoding).GetString((byte[])bytes, index, count);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object Split(object text, object separators)
            {
                // Split keeps empty entries, so adjacent separators produce empty strings that
                // later parsing must tolerate.
                return ((string)text).Split((char[])separators);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static bool StringEquals(object left, object right)
            {
                // This is an ordinal, case-sensitive comparison, and two nulls compare equal.
                return (string)left == (string)right;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static int ToInt32(object text)
            {
                // Convert.ToInt32 returns 0 for null and throws on text that is out of range or
                // not numeric.
                return System.Convert.ToInt32((string)text);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static ulong ToUInt64(object text)
            {
                return System.Convert.ToUInt64((string)text);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object Substring(object text, int start, int length)
            {
                return ((string)text).Substring(start, length);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object GetBytes(object encoding, object text)
            {
                return ((System.Text.Encoding)encoding).GetBytes((string)text);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object CreateEncryptor(object algorithm, object key, object iv)
            {
                return ((System.Security.Cryptography.SymmetricAlgorithm)algorithm).CreateEncryptor((byte[])key, (byte[])iv);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object ToBase64(object bytes)
            {
                return System.Convert.ToBase64String((byte[])bytes);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static int GetLength(object text)
            {
                return ((string)text).Length;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object Concat(object first, object second)
            {
                // string.Concat treats a null argument as empty, so a null first value starts a
                // new string instead of throwing. The casts still throw if either argument is not
                // a string.
                return string.Concat((string)first, (string)second);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object Concat(object first, object second, object third, object fourth)
            {
                // This overload follows the same null handling as the two-argument form and is
                // used to join the three date parts onto the current text.
                return string.Concat((string)first, (string)second, (string)third, (string)fourth);
            }
        }
        private partial class e2ENIWMg3SLBa5dFMk
        {
            internal object Text1, Entries;
            internal bool Flag1, Flag2, Flag3, Flag4, Flag5;
            internal object Text2;
            internal bool Flag6, Flag7, Flag8, Flag9, Flag10, Flag11, Flag12;
            internal object Text3;
            internal bool Flag13, Flag14, Flag15;
            internal object Text4, ModeValue;
            internal int Count1, Count2;
            internal bool Flag16, Flag17;
            internal int Count3;
            internal bool Flag18;
            internal System.DateTime DateValue;
            internal bool Flag19;
            internal int Count4;
            internal bool Flag20;
            internal int Count5;
            internal bool Flag21;
            internal int Count6;
            internal bool Flag22;
            internal int Count7;
            internal bool Flag23, Flag24, Flag25, Flag26, Flag27, Flag28, Flag29, Flag30, Flag31, Flag32, Flag33, Flag34, Flag35, Flag36;
            internal object Text5, Text6, Text7, Text8, Text9, Text10, Text11, Text12, Text13, Text14;
            internal object Table;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public e2ENIWMg3SLBa5dFMk()
            {
                // Default settings follow. Booleans not assigned below keep false and numeric
                // fields keep 0.
                erjthlbJl2NraPCFExe();
                Text1 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24524);
                Entries = new System.Collections.ArrayList();
                Flag1 = true;
                Flag2 = true;
                Text2 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24542);
                Flag7 = true;
                Flag10 = true;
                Text3 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24548);
                Flag13 = true;
                Text4 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24562);
                ModeValue = eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.eoTwOynuv;
                // Count1, Count3 and Count4 through Count7 get non-zero defaults, while Count2
                // stays 0.
                Count1 = 5;
                Count3 = 31;
                // The default date is set one day after the value returned by this call, so a
                // fresh settings object always starts with a date in the near future of that
                // value.
                DateValue = eslmyXbC7IaWhqmIQQq().AddDays(1d);
                Count4 = 20;
                Count5 = 10;
                Count6 = 60;
                Count7 = 1;
                Flag24 = true;
                Flag25 = true;
                Flag26 = true;
                Flag27 = true;
                Flag28 = true;
                Flag29 = true;
                Flag30 = true;
                Flag31 = true;
                Flag32 = true;
                Flag33 = true;
                Flag34 = true;
                Flag35 = true;
                Text5 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24580);
                Text6 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(24892);
                Text7 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(25114);
                Text8 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(25542);
                Text9 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(25812);
                Text10 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(25986);
                Text11 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(26320);
                Text12 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(26374);
                Text13 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(26550);
                Text14 = ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(26536);
                Table = new System.Collections.Hashtable();
                // This runs last, after every default is set, so anything it reads or overrides
                // sees the completed defaults.
                erMcjObOHwZcqH99Qkn(this);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal bool VerifySignature(byte[] data)
            {
                try
                {
                    System.IO.MemoryStream stream = new System.IO.MemoryStream(data);
                    System.IO.BinaryReader reader = new System.IO.BinaryReader((System.IO.Stream)stream);
                    // The read position is reset to the start, so the layout is read from offset 0
                    // whatever the stream's position was before.
                    eftRiZbFaJA9iHwhPK5(stream, 0L);
                    byte[] signature = (byte[])e2ivXNb7q8bnPhIMQoj(reader, eAUNlEbMIp8xGUfWxWd(reader));
                    // The length arithmetic assumes the signature is preceded by a 4-byte length
                    // field and that the content runs to the end of the stream. For example, a
                    // 1000-byte file with a 128-byte signature leaves 1000 - 4 - 128 = 868 content
                    // bytes. A shorter or malformed file yields a negative or oversized count, and
                    // the resulting exception ends in the catch below.
                    byte[] content = (byte[])e2ivXNb7q8bnPhIMQoj(reader, (int)(erA5e2biDKwfnFmv9aT(stream) - 4L - signature.Length));
                    eSxAuTb6MWJIkrEVB9w(reader);
                    // The check covers only the bytes after the signature. Any change to those
                    // bytes, or to the signature itself, makes this return false.
                    if(emVWjEbPbTnGpHLQf1E(exdGCPbywBwNr3YBHcB(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(26558)), content, signature))
                    {
                        return true;
                    }
                    return false;
                }
                catch
                {
                    return false;
                }
            }
        }
    }
}
