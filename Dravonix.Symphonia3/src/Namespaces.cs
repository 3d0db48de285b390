// Namespaces that files of this library name in a using directive but no file declares.
// No type of them is used, so each stands here empty to let those directives resolve.
namespace Dravonix.FixIt { }
namespace Dravonix.Symphonia3.Exceptions { }
namespace Dravonix.Symphonia3.Diagnostics { }
namespace Dravonix.Symphonia3.Util { }
namespace Dravonix.Symphonia3.Utilities { }
namespace Dravonix.Symphonia3.Primitives { }
namespace Dravonix.Symphonia3.ParserEvents { }
namespace Dravonix.Symphonia3.Definition.Validation { }
namespace Dravonix.Symphonia3.TriggerCounts { }
namespace Dravonix.Symphonia3.ReturnCodes { }
namespace Dravonix.Symphonia3.Resource { }
namespace Dravonix.Symphonia3.Provider { }
namespace Dravonix.Symphonia3.Nodes { }
namespace Dravonix.Symphonia3.Implementation { }
namespace Dravonix.Symphonia3.Generator { }
namespace Dravonix.Symphonia3.Expressions { }
namespace Dravonix.Symphonia3.Element { }
namespace Dravonix.Symphonia3.DynamicData { }
namespace Dravonix.Symphonia3.Document { }
