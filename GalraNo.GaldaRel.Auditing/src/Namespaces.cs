// The NextMD half of the portal imports the audit facade as GalraNo.NextMD.Auditing; it is declared once,
// in GalraNo.GaldaRel.Auditing (Audit.cs). An internal marker lets the using resolve.
namespace GalraNo.NextMD.Auditing { internal static class NamespaceMarker { } }
