using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace eAVtdTmA92s1FrKPWn
{
    internal partial class eW88OHcvSQvdcikNq7 : LicenseProvider
    {
        /// <summary>
        /// The non-negative big integer of the product's RSA class (eQmwKbSZxAqghs8DAS), read from
        /// and written to big-endian unsigned bytes as RSAParameters holds them.
        /// </summary>
        internal class eEyIVVdmIAa67wmQBF
        {
            internal readonly System.Numerics.BigInteger Value;

            public eEyIVVdmIAa67wmQBF(byte[] bigEndian)
            {
                byte[] littleEndian = new byte[bigEndian.Length + 1];
                for (int i = 0; i < bigEndian.Length; i++)
                {
                    littleEndian[i] = bigEndian[bigEndian.Length - 1 - i];
                }
                Value = new System.Numerics.BigInteger(littleEndian);
            }

            internal eEyIVVdmIAa67wmQBF(System.Numerics.BigInteger value)
            {
                Value = value;
            }

            /// <summary>The value as big-endian unsigned bytes, without leading zeros.</summary>
            internal byte[] GetBytes()
            {
                byte[] littleEndian = Value.ToByteArray();
                int length = littleEndian.Length;
                while (length > 1 && littleEndian[length - 1] == 0)
                {
                    length--;
                }
                byte[] bigEndian = new byte[length];
                for (int i = 0; i < length; i++)
                {
                    bigEndian[i] = littleEndian[length - 1 - i];
                }
                return bigEndian;
            }
        }

        internal partial class eQmwKbSZxAqghs8DAS
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool eV1Gx8kWtMdcdIm4FMP(object first, object second)
            {
                return first == second;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object ey2Wtak4Yt6Xssh6iUe(object value)
            {
                return value == null ? null : ((eEyIVVdmIAa67wmQBF)value).GetBytes();
            }

            /// <summary>True when value is not below the modulus.</summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool eGse4Ske0c6EbOnnd93(object value, object modulus)
            {
                return ((eEyIVVdmIAa67wmQBF)value).Value >= ((eEyIVVdmIAa67wmQBF)modulus).Value;
            }

            /// <summary>value to the power exponent, modulo modulus.</summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object e85QRpkfxYE1snZEhJR(object value, object exponent, object modulus)
            {
                return new eEyIVVdmIAa67wmQBF(System.Numerics.BigInteger.ModPow(((eEyIVVdmIAa67wmQBF)value).Value, ((eEyIVVdmIAa67wmQBF)exponent).Value, ((eEyIVVdmIAa67wmQBF)modulus).Value));
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object eUheRGkhyiEGJjtfAdO(object first, object second)
            {
                return new eEyIVVdmIAa67wmQBF(((eEyIVVdmIAa67wmQBF)first).Value * ((eEyIVVdmIAa67wmQBF)second).Value);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object eJPMSNkG79xLklSyXgs(object first, object second)
            {
                return new eEyIVVdmIAa67wmQBF(((eEyIVVdmIAa67wmQBF)first).Value - ((eEyIVVdmIAa67wmQBF)second).Value);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object efiqIUkQ4iMFeElnUgi(int value)
            {
                return new eEyIVVdmIAa67wmQBF(new System.Numerics.BigInteger(value));
            }

            /// <summary>The greatest common divisor of the two values.</summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object euAqmtk5j1Mboi4EOp2(object first, object second)
            {
                return new eEyIVVdmIAa67wmQBF(System.Numerics.BigInteger.GreatestCommonDivisor(((eEyIVVdmIAa67wmQBF)first).Value, ((eEyIVVdmIAa67wmQBF)second).Value));
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool eyM1JEkD6Zo7GikCwZB(object first, object second)
            {
                return ((eEyIVVdmIAa67wmQBF)first).Value != ((eEyIVVdmIAa67wmQBF)second).Value;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool eZS0P1kqCE6IgDwQYSi(object value, uint other)
            {
                return ((eEyIVVdmIAa67wmQBF)value).Value != other;
            }

            /// <summary>The bytes right-aligned in a block of size bytes (leading zeros added).</summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static byte[] eotDpBqem(byte[] bytes, int size)
            {
                if (bytes.Length >= size)
                {
                    return bytes;
                }
                byte[] block = new byte[size];
                Buffer.BlockCopy(bytes, 0, block, size - bytes.Length, bytes.Length);
                return block;
            }
        }
    }
}

namespace e6o78b1TAVDPPXXGRr
{
    /// <summary>The obfuscator's metadata-token lookup: the type that a TypeDef token names in this module.</summary>
    internal static class eAphrm0n1W53o2mVDb
    {
        internal static RuntimeTypeHandle e53w34m968awCm9P85taUZe(int token)
        {
            return typeof(eAphrm0n1W53o2mVDb).Module.ResolveType(token).TypeHandle;
        }
    }
}
