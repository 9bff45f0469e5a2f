using System;
using System.ComponentModel;

namespace eAVtdTmA92s1FrKPWn
{
    internal partial class eW88OHcvSQvdcikNq7 : LicenseProvider
    {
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
    }
}
