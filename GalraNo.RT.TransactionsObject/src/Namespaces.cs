// Namespaces that files of this part import and that no part declares. No type of them is used
// (the 834 loops import GalraNo.RT.XmlCommon; PWK, SV1, SV2, MPI, IK4 and IK5 import
// System.Pegasus.Common(.Object)), so they are declared here without members.
namespace GalraNo.RT.XmlCommon
{
}

namespace System.Pegasus.Common
{
}

namespace System.Pegasus.Common.Object
{
}
