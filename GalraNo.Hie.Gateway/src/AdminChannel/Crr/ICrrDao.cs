/*
 * Declares one paged lookup of report codes, taking an optional page number and the record count
 * numRec.
 */
using GalraNo.Hie.Gateway.Contracts;

namespace GalraNo.Hie.Gateway.AdminChannel.Crr
{
    public interface ICrrDao
    {
        PagedList<CodeDto> GetCrrReportCodes(int? page, int numRec);
    }
}
