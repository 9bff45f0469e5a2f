namespace ebFIaLaNh5BbwMvbJG
{
    /// <summary>
    /// The licence record of this run: where it was read from, its status (also per location)
    /// and the counters that the evaluation monitors keep up to date.
    /// </summary>
    internal class e3lOXTkVfl9jikMUMO
    {
        internal e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa LicenseStatus;
        internal e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa LicenseStatus_HDD;
        internal e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa LicenseStatus_ExternalAssembly;
        internal eCwIdcUvrwqsTBGR31.eVcR4M5fsy3baWha2Y LicenseLocation;
        /// <summary>Days of use counted so far.</summary>
        internal int ExpirationDays_Current;
        /// <summary>Uses counted so far.</summary>
        internal int GlobalTime_Current;
    }
}

namespace eDmUrVnf72B3BuRH97
{
    internal static class ePOVh32ZZrTOABcfGV
    {
        /// <summary>The licence record of this run; null until a licence has been verified.</summary>
        internal static ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO CurrentLicense;
    }
}
