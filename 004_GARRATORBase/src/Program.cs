namespace GARRATOR.Base
{
    /// <summary>
    /// The build this assembly came from, as Email picks its sender account by it.
    /// </summary>
    internal static class Program
    {
        /// <summary>
        /// "DEBUG" for a debug build, "RELEASE" otherwise.
        /// </summary>
        internal static string GetAssemblyConfiguration()
        {
#if DEBUG
            return "DEBUG";
#else
            return "RELEASE";
#endif
        }
    }
}
