/*
 * Document file kinds numbered from one, so zero names no member.
 */
using System.ServiceModel;

namespace GalraNo.PatientPortal.Common
{
    public enum DocumentFileTypes
    {
        PDF = 1,
        HTML = 2
    }
}
