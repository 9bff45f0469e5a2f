namespace GARRATOR.Base
{
    /// <summary>The protector's runtime hook, called after a licence check; it gates nothing.</summary>
    internal static class RuntimeGuard
    {
        internal static void Initialize()
        {
        }
    }
}
