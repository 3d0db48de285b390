// Namespaces that the print-document files import (using) and take no type from: each holds one
// internal marker so that the using directive resolves.
namespace GalraNo.Shared.Letters.PrintDocuments { internal static class NamespaceMarker { } }
