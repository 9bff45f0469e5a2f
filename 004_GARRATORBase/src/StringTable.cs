namespace GARRATOR.Base
{
    /// <summary>
    /// The product's string table: named constants, and numbered strings that stay hidden.
    /// </summary>
    public static partial class StringTable
    {
        /// <summary>Numbered string lookup: the strings stay hidden.</summary>
        public static string Get(int id)
        {
            return string.Empty;
        }
    }
}
