namespace GARRATOR.Base
{
    /// <summary>
    /// Licensing helpers of GARRATOR.Base. Internal, so that it does not stand beside
    /// System.ComponentModel.LicenseManager in the assemblies that import GARRATOR.Base.
    /// </summary>
    internal static class LicenseManager
    {
        internal static class HardwareId
        {
            internal static string Create(bool cpu, bool hdd, bool mac, bool mb, bool win, bool ram)
            {
                return string.Empty;
            }
        }
    }
}
