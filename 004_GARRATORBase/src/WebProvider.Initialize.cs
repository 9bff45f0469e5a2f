namespace GARRATOR.Base
{
    public partial class WebProvider
    {
        /// <summary>
        /// The instance initialiser the constructors call: a new entry has an empty name and
        /// address until they are set.
        /// </summary>
        private static void Initialize(WebProvider provider)
        {
            provider.name = string.Empty;
            provider.url = string.Empty;
        }
    }
}
