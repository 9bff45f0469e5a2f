/*
 * Encrypts and decrypts text and serialized objects with Rijndael under one key and vector set in
 * the constructor. Text is turned into UTF-8 bytes, passed through the encryptor, and can be
 * turned into a string by ByteArrToString. StrToByteArray reads that string back three characters
 * per byte, and Decrypt reverses the cipher. Objects are written with BinaryFormatter through a
 * CryptoStream to a file, optionally merged first with the list already stored there, and read
 * back through the decryptor. The encryptor and decryptor transforms are built once per instance
 * and shared by every call on it.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Runtime.Serialization.Formatters.Binary;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;

namespace GARRATOR.Base
{
    /// <summary>
    /// LicenseManager.Validate in the constructor checks the class against the provider named here.
    /// </summary>
    [LicenseProvider(typeof(eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7))]
    public class SimpleAes
    {
        
        #region Fields

        /// <summary>
        /// A 32-byte key, so Rijndael runs with a 256-bit key.
        /// </summary>
        private byte[] key;

        /// <summary>
        /// 16 bytes, matching the 128-bit block size that RijndaelManaged uses by default.
        /// </summary>
        private byte[] vector;

        /// <summary>
        /// Created once in the constructor and reused by Encrypt and EncryptAndSerializeCore, so
        /// every output on an instance comes from the same key and vector.
        /// </summary>
        private ICryptoTransform encryptor;

        /// <summary>
        /// Reused by Decrypt and DecryptAndDeserialize; it only reads data made by an encryptor
        /// with the same key and vector.
        /// </summary>
        private ICryptoTransform decryptor;

        private UTF8Encoding utfEncoder;

        #endregion

        #region Constructor

        /// <summary>
        /// Every instance uses this program's own fixed key and vector, so a profile saved by one
        /// run is read by the next. Files written under another key cannot be read.
        /// </summary>
        public SimpleAes()
        {
            // Throws LicenseException when no valid license is granted, so no instance is built
            // and no transform is created.
            System.ComponentModel.LicenseManager.Validate(typeof(SimpleAes));
            this.key = new byte[] { 0x51, 0x21, 0x40, 0x0C, 0x6D, 0x1E, 0xCC, 0x96, 0x96, 0x6E, 0xF1, 0x27, 0xEE, 0x00, 0x25, 0x49, 0xE0, 0x27, 0xD8, 0x9C, 0x57, 0xBC, 0xB5, 0x24, 0xFA, 0xDA, 0x16, 0x77, 0xFB, 0xE4, 0xDC, 0xE2 };
            this.vector = new byte[] { 0x6E, 0x1E, 0x9F, 0x69, 0x8E, 0x53, 0xCD, 0xC0, 0xF4, 0x49, 0x7F, 0xE9, 0x17, 0x7E, 0xA1, 0x34 };
            // The defaults apply: CBC mode with PKCS7 padding, so every ciphertext is a whole
            // number of 16-byte blocks.
            RijndaelManaged rm = new RijndaelManaged();
            this.encryptor = rm.CreateEncryptor(this.key, this.vector);
            this.decryptor = rm.CreateDecryptor(this.key, this.vector);
            this.utfEncoder = new UTF8Encoding();
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Returns a fresh random key of RijndaelManaged's default size, 256 bits; it does not
        /// change the fixed key of any instance.
        /// </summary>
        public static byte[] GenerateEncryptionKey()
        {
            using (RijndaelManaged rm = new RijndaelManaged())
            {
                rm.GenerateKey();
                return rm.Key;
            }
        }
        
        /// <summary>
        /// Returns a fresh random 16-byte vector, independent of the vector held by instances.
        /// </summary>
        public static byte[] GenerateEncryptionVector()
        {
            //Generate a Vector
            using (RijndaelManaged rm = new RijndaelManaged())
            {
                rm.GenerateIV();
                return rm.IV;
            }
        }

        /// <summary>
        /// DecryptString expects exactly three characters per byte in the text made here.
        /// </summary>
        public string EncryptToString(string TextValue)
        {
            return ByteArrToString(Encrypt(TextValue));
        }

        /// <summary>
        /// PKCS7 padding always adds at least one byte: 3 UTF-8 bytes such as "abc" become 16 bytes
        /// of ciphertext, and exactly 16 bytes become 32.
        /// </summary>
        public byte[] Encrypt(string TextValue)
        {
            //Translates our text value into a byte array.
            Byte[] bytes = utfEncoder.GetBytes(TextValue);

            //Used to stream the data in and out of the CryptoStream.
            MemoryStream memoryStream = new MemoryStream();

            /*
             * We will have to write the unencrypted bytes to the stream,
             * then read the encrypted result back from the stream.
             */
            CryptoStream cs = new CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write);
            cs.Write(bytes, 0, bytes.Length);
            // Writes the padded final block. Without it the last block would stay buffered and the
            // result would be cut short.
            cs.FlushFinalBlock();

            // The CryptoStream left the memory stream positioned at its end, so it is rewound
            // before the whole buffer is read.
            memoryStream.Position = 0L;
            byte[] encrypted = new byte[memoryStream.Length];
            memoryStream.Read(encrypted, 0, encrypted.Length);

            cs.Close();
            memoryStream.Close();
            return encrypted;
        }
        
        public void EncryptAndSerialize<T>(T obj, string dataFilePath)
        {
            this.EncryptAndSerializeCore<T>(obj, dataFilePath, false);
        }

        /// <summary>
        /// With append true, a list already stored at dataFilePath is merged into obj before the
        /// file is rewritten.
        /// </summary>
        public void EncryptAndSerialize<T>(T obj, string dataFilePath, bool append)
        {
            this.EncryptAndSerializeCore<T>(obj, dataFilePath, append);
        }

        /// <summary>
        /// Any exception from directory creation, merging or serialization is passed on to the
        /// caller, so a failed save is reported.
        /// </summary>
        private void EncryptAndSerializeCore<T>(T obj, string dataFilePath, bool append)
        {
            // When this check returns true, the method returns without creating a directory or
            // writing the file.
            if (ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.ePtPJAAMG(204))
                return;
            FileStream fileStream = null;
            CryptoStream cryptoStream = null;
            try
            {
                // The path must contain Path.DirectorySeparatorChar. A bare file name makes
                // LastIndexOf return -1, Substring throws, and the save fails with that exception.
                string directory = dataFilePath.Substring(0, dataFilePath.LastIndexOf(Path.DirectorySeparatorChar));
                if (!Directory.Exists(directory))
                    Directory.CreateDirectory(directory);
                // Merging only happens for an existing file. The stored value is read with the
                // same key.
                if (append && File.Exists(dataFilePath))
                {
                    T existing = default(T);
                    try
                    {
                        existing = this.DecryptAndDeserialize<T>(dataFilePath);
                    }
                    catch (Exception)
                    {
                        // A read that throws counts as no stored data. DecryptAndDeserialize
                        // returns default on its own failures as well.
                        existing = default(T);
                    }
                    // The stored value is merged only when it is a list. If obj is a list too, the
                    // stored items go after obj's own items: obj [c] with stored [a, b] is saved
                    // as [c, a, b].
                    if (!object.ReferenceEquals((object)existing, null) &&
                        (object)existing is IList)
                    {
                        if ((object)obj is IList)
                        {
                            foreach (object item in ((IList)(object)existing))
                                ((IList)(object)obj).Add(item);
                        }
                        else
                            ((System.Collections.Generic.IList<T>)(object)obj).Add(existing);
                    }
                }
                // FileMode.Create truncates the file, so it ends up holding only obj, already
                // merged. FileShare.None blocks other opens while writing.
                fileStream = new FileStream(dataFilePath, FileMode.Create, FileAccess.Write, FileShare.None);
                cryptoStream = new CryptoStream(fileStream, encryptor, CryptoStreamMode.Write);
                BinaryFormatter formatter = new BinaryFormatter();
                formatter.Serialize(cryptoStream, obj);
                // Writes the padding block; without it the file could not be decrypted.
                cryptoStream.FlushFinalBlock();
                if (cryptoStream != null)
                {
                    // Closing the CryptoStream also closes fileStream beneath it. The finally
                    // block covers the paths where an exception skipped this.
                    cryptoStream.Close();
                    cryptoStream.Dispose();
                }
                cryptoStream = null;
            }
            catch (Exception)
            {
                // A plain throw keeps the original stack trace for the caller.
                throw;
            }

            finally
            {
                if (fileStream != null)
                {
                    fileStream.Close();
                    fileStream.Dispose();
                }
                fileStream = null;
            }
        }

        public string DecryptString(string EncryptedString)
        {
            return Decrypt(StrToByteArray(EncryptedString));
        }

        /// <summary>
        /// FlushFinalBlock checks and strips the PKCS7 padding. Data made under another key, or
        /// damaged data, throws CryptographicException there instead of returning text.
        /// </summary>
        public string Decrypt(byte[] EncryptedValue)
        {
            #region Write the encrypted value to the decryption stream

            /*
             * This is different from the Encrypt method in that we do the opposite.
             * We have to write the encrypted value to the memory stream here, then read the decrypted
             * result.
             */
            MemoryStream _MemStreamDecrypt = new MemoryStream();
            CryptoStream _Decryptor = new CryptoStream(_MemStreamDecrypt, decryptor, CryptoStreamMode.Write);
            _Decryptor.Write(EncryptedValue, 0, EncryptedValue.Length);
            _Decryptor.FlushFinalBlock();
            _MemStreamDecrypt.Position = 0L;
            byte[] _ByteArrayDecryptedValue = new byte[_MemStreamDecrypt.Length];
            _MemStreamDecrypt.Read(_ByteArrayDecryptedValue, 0, _ByteArrayDecryptedValue.Length);
            _MemStreamDecrypt.Close();
            return utfEncoder.GetString(_ByteArrayDecryptedValue);

            #endregion
        }

        /// <summary>
        /// Returns default(T) both when WaitForFile returns false and when any exception is caught,
        /// such as a missing file, bad padding or a rejected type. Callers therefore cannot tell a
        /// failed read from an empty one.
        /// </summary>
        public T DecryptAndDeserialize<T>(string dataFilePath)
        {
            FileStream fileStream = null;
            CryptoStream cryptoStream = null;
            T result = default(T);

            try
            {
                if (Globals.WaitForFile(dataFilePath))
                {
                    fileStream = new FileStream(dataFilePath,
                                                FileMode.Open,
                                                FileAccess.Read, FileShare.None);
                    cryptoStream = new CryptoStream(fileStream, decryptor,
                                                                 CryptoStreamMode.Read);
                    BinaryFormatter binaryFormatter = new BinaryFormatter();

                    // Type lookup during reading goes through CustomSerializationBinder<T> rather
                    // than the formatter's default.
                    binaryFormatter.Binder = new CustomSerializationBinder<T> ();

                    result = (T)binaryFormatter.Deserialize(cryptoStream);
                }

                if (cryptoStream != null)
                {
                    cryptoStream.Close();
                    cryptoStream.Dispose();
                }
                cryptoStream = null;
            }
            catch (Exception)
            {
                result = default(T);
            }


            finally
            {
                if (fileStream != null)
                {
                    fileStream.Close();
                    fileStream.Dispose();
                }
                fileStream = null;
            }
            return result;
        }

        public byte[] StrToByteArray(string str)
        {
            Byte value;
            Byte[] bytes;
            int position;
            int index;

            // An empty string is rejected with an exception, not returned as an empty array.
            if (str.Length == 0)
                throw new Exception(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(19506));

            //Write the string to the byte array
            bytes = new byte[str.Length / 3];
            position = 0;
            index = 0;

            //This is so we know when to stop
            while (position < str.Length)
            {
                //This takes the next three bytes out of the string...
                value = Byte.Parse(str.Substring(position, 3));

                //..and writes the byte to the array
                bytes[index] = value;
                index++;

                //...increments the string...
                position += 3;
            }
            return bytes;
        }

        public string ByteArrToString(byte[] byteArr)
        {
            byte value;
            string result;
            int index;

            // When this check returns true, the first byte is skipped and building starts from
            // null. String concatenation treats null as empty.
            if (ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.ePtPJAAMG(208))
            {
                result = null;
                index = 1;
            }
            else
            {
                result = "";
                index = 0;
            }

            //Write the string to the String
            for (; index <= byteArr.GetUpperBound(0); index++)
            {
                value = byteArr[index];

                // Values below 10 and below 100 get a prefix from the lookup before their decimal
                // digits. Values from 100 to 255 already have three digits.
                if (value < Convert.ToByte(10))
                    result += ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(19586) + value.ToString();
                else if (value < Convert.ToByte(100))
                    result += ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(19594) + value.ToString();
                else
                    result += value.ToString();
            }
            return result;
        }

        #endregion
    }
}
