namespace ePNbUdLGtAEgc8hZUk
{
    /// <summary>
    /// The obfuscator's string and guard helpers. Its numbered strings were kept in an encrypted
    /// blob that is not part of the source, so they stay hidden: a lookup returns no text.
    /// </summary>
    internal static partial class e3b9FEvy1T9QUaaFef
    {
        /// <summary>Numbered string lookup: the strings stay hidden.</summary>
        internal static string eDE1WRLrG(int id)
        {
            return string.Empty;
        }

        /// <summary>
        /// Opaque guard inserted by the obfuscator in front of real work. Its value per call site
        /// is fixed by the code it guards: the guard numbered 140 lets the refresh pass run
        /// (DataManager), the others (204, 208, 212) sit in front of an early return and are false.
        /// </summary>
        internal static bool ePtPJAAMG(int id)
        {
            return id == 140;
        }
    }
}
