namespace e4RSGdVTbJFsRQl1vR
{
    /// <summary>
    /// Status of the current licence record (also named LicenseHandle by LicenseKeyProvider's
    /// accessors). EvaluationExpired (3) is set when an evaluation limit is passed.
    /// </summary>
    internal enum e188cuJu06ArAqe5Qa
    {
        EvaluationExpired = 3
    }
}

namespace eCwIdcUvrwqsTBGR31
{
    /// <summary>
    /// Where the current licence record was read from (also named LicenseRecord by
    /// LicenseKeyProvider's accessors): the copy beside the licensed assembly or the disk.
    /// </summary>
    internal enum eVcR4M5fsy3baWha2Y
    {
        ExternalAssembly = 1,
        HDD = 2
    }
}
