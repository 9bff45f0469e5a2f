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
            /// <summary>The hardware ID from the chosen identifiers (LicenseKeyProvider's builder).</summary>
            internal static string Create(bool cpu, bool hdd, bool mac, bool mb, bool win, bool ram)
            {
                return (string)App.Licensing.LicenseKeyProvider.BuildFlags(cpu, hdd, mac, mb, win, ram);
            }
        }
    }
}
