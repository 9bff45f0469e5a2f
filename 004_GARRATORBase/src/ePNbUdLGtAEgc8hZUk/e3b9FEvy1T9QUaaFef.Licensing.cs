namespace ePNbUdLGtAEgc8hZUk
{
    internal static partial class e3b9FEvy1T9QUaaFef
    {
        /// <summary>The file an assembly was loaded from (empty when it was loaded from bytes).</summary>
        internal static object eQTW2l3Id(object assembly)
        {
            return ((System.Reflection.Assembly)assembly).Location;
        }
    }
}
