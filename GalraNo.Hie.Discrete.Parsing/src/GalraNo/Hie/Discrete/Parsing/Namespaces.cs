// Namespaces that files of this library import (using) while taking nothing from them: each holds
// one internal marker so that the using directive resolves. Members go here once a caller is seen
// to use them.

namespace GalraNo.Hie.Discrete.Parsing.CCR20051109 { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Codegen { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Datatypes { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Error { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Exceptions { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Extensions { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Logging { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Parsers.Extensions { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Parsers.Ids { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Serial { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Types.XmlSchema_2001 { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Utils.Auxilliary { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Utils.Conv { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Utils.Data { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Utils.DataTypes { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Utils.Datatypes { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Utils.Errors { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Utils.Types { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Utils.Xml.DataTypes { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Utils.Xml.EnumeratedType { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Utils.Xml.SchemaTypes { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Validators { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Parsing.Xsd { internal static class NamespaceMarker { } }
