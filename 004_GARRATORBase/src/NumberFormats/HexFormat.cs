namespace NumberFormats
{
    /// <summary>
    /// Numbered string and resource-key lookup of the obfuscator: the strings stay hidden.
    /// </summary>
    internal static class HexFormat
    {
        internal static string eDE1WRLrG(int id)
        {
            return string.Empty;
        }

        internal static string Decode(int id)
        {
            return string.Empty;
        }
    }
}
