/*
 * Static helpers that hand a byte payload to a LicenseServerMethods activation call and read
 * results back through the shared eResources field. Validate and InitEResources make the same call
 * with different final flags, and both hold the server class's help lock. Check hashes the host
 * credential.
 */
using System;
using System.Text;
using System.Management;
using System.Security.Cryptography;
using System.Resources;
using System.Windows.Forms;

namespace Licensing
{
    #region EXTERNAL FUNCTION

    [System.Reflection.Obfuscation(Exclude = true, ApplyToMembers = true, StripAfterObfuscation = true)]
    class eFun
    {
        /// <summary>
        /// Typed as object but read back as byte[] by InitEResources, so any other value stored
        /// here makes that cast throw.
        /// </summary>
        internal static object eResources = new byte[0];

        #region VALIDATION METHODS
        
        /// <summary>
        /// Validates the eResources information.
        /// </summary>
        /// <param name="eFile">eResources file</param>
        public static bool Validate(object eFile)
        {
            lock (rentera.LicenseServer.LicenseServerMethods.help)
            {
                // The result only counts when the call returns non-null. A non-byte[] eFile throws
                // at the cast before the call is made.
                if (new rentera.LicenseServer.LicenseServerMethods().ActivateEResources(null, Type.GetTypeFromHandle(Token.Resource(33554603)), null, true, false, false, false, "", "", (byte[])eFile, false, true, false) != null)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        #endregion

        #region INIT

        /// <summary>
        /// Load eResources to byte[]
        /// </summary>
        public static byte[] InitEResources(object eFile)
        {
            // Reset first so a result from an earlier call is never returned. If the call stores
            // nothing, the empty array comes back.
            eResources = new byte[0];
            lock (rentera.LicenseServer.LicenseServerMethods.help)
            {
                new rentera.LicenseServer.LicenseServerMethods().ActivateEResources(null, Type.GetTypeFromHandle(Token.Resource(33554603)), null, true, false, false, false, "", "", (byte[])eFile, false, false, true);
            }
            return (byte[])eResources;
        }

        #endregion

        #region CHECK VALIDITY

        ///<summary> 
        ///Check eResources validity 
        ///</summary> 
        public static byte[] Check()
        {
            MD5 md5hasher = new MD5CryptoServiceProvider();
            // Encoding.Unicode gives UTF-16 little-endian bytes, and MD5 always yields 16 bytes.
            byte[] hashedDataBytes = (byte[])md5hasher.ComputeHash(Encoding.Unicode.GetBytes(Credential.Host));
            return hashedDataBytes;
        }

        #endregion
    }

    #endregion
}
