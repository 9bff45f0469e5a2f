// Namespaces that 004 imports (Globals.cs, DataManager.ClosedTradesAndAccounts.cs) and that hold nothing it uses.
// A namespace exists in a referenced assembly only through a type, hence one internal type each.
namespace GARRATOR.APIClient.GARRATOR
{
    internal static class NamespaceMarker { }
}

namespace GARRATOR.APIClient.GarratorService
{
    internal static class NamespaceMarker { }
}
