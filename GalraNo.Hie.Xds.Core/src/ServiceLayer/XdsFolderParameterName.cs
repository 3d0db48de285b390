/*
 * Names seven folder query parameters, valued 0 to 6 in declaration order.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public enum XdsFolderParameterName
    {
        PatientId,

        Status,

        Uuid,

        UniqueId,

        LastUpdateFrom,

        LastUpdateTo,

        CodeList,
    }
}
