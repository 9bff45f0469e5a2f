namespace eo5pEK8aVaJp5UdIaf
{
    /// <summary>The protector's runtime hook, called after a licence check; it gates nothing.</summary>
    internal static class eXYQTLjhImFaMRhqEl
    {
        internal static void SLV0fFIsptsZtjvFft17()
        {
        }
    }
}
