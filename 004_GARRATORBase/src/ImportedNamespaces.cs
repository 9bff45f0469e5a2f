// Namespaces that files of this assembly import but take no type from (myfxapi, GARRATOR.MT),
// and the one setting MasterLogger reads from the database project's settings.
namespace myfxapi
{
}

namespace GARRATOR.MT
{
}

namespace GARRATOR.DB.Properties
{
    /// <summary>
    /// The database project's settings: whether the database runs inside the developer's debugger
    /// (then the log file goes to the given folder rather than beside the executable).
    /// </summary>
    internal sealed class Settings
    {
        private static readonly Settings defaultInstance = new Settings();

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        public bool VisualDBStudioIsDatabaseInDebugger
        {
            get { return false; }
        }
    }
}
