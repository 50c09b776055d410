// Stands in for the namespace "Interop" that frmUserReports.vb imports. Nothing in it is used, but the namespace
// has to exist publicly: otherwise "Imports Interop" binds to the internal class Interop of System.dll and the
// file does not compile (BC30389). The other imported namespaces no part defines (TS_CLASSES,
// TS_CLASSES.ModuleTransmissionInterface, SIK, EK.Controls, PrineRex_UTILITY_APPLICATION, InfragisticsVB6Interop7,
// Microsoft.Data.ConnectionUI, InteropFormTools) give only a warning and nothing from them is used.
namespace Interop
{
    /// <summary>Marks the namespace as present; it has no members.</summary>
    public static class NamespaceMarker { }
}
