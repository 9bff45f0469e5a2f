namespace GARRATOR.Base
{
    /// <summary>Numbered string lookup of the obfuscator: the strings stay hidden.</summary>
    internal static class EncryptedStrings
    {
        internal static string Get(int id)
        {
            return string.Empty;
        }
    }
}
