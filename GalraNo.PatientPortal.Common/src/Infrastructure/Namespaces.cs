// The portal proxies (part 039) import this namespace while taking nothing from it: it holds one
// internal marker so that the using directive resolves. Members go here once a caller uses them.

namespace GalraNo.PatientPortal.Common.Infrastructure { internal static class NamespaceMarker { } }
