// Stand-in for the licence server's client library (rentera.LicenseServer), which is outside
// code that can't be had, and for the licence/activation server behind it. It always refuses:
// it grants no licence and activates nothing, so every check that rests on it stays in force.
using System;
using System.ComponentModel;

namespace rentera.LicenseServer
{
    /// <summary>
    /// The licence server's methods as the product calls them: a licence provider (named by
    /// GarratorDataContext's LicenseProvider attribute) and the activation call of Licensing.eFun.
    /// </summary>
    public class LicenseServerMethods : LicenseProvider
    {
        /// <summary>The lock that every caller of ActivateEResources takes first.</summary>
        public static readonly object help = new object();

        public LicenseServerMethods()
        {
        }

        /// <summary>
        /// Validates (validate) or loads (load) the licence resources in resources; the result is
        /// null when they are rejected. The server can't be reached, so every call is refused.
        /// </summary>
        public object ActivateEResources(object owner, Type licensedType, object instance, bool flag1, bool flag2, bool flag3, bool flag4, string text1, string text2, byte[] resources, bool flag5, bool validate, bool load)
        {
            return null;
        }

        /// <summary>No licence can be had from the server, so none is granted.</summary>
        public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
        {
            return null;
        }
    }
}
