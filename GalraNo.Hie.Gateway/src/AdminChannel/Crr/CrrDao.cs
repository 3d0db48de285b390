/*
 * Reads one page of CRR report codes sorted by ConceptName and fills a PagedList with the page's
 * items, the total count and the navigation flags.
 */
using System;
using System.Data.Linq;
using System.Linq;
using GalraNo.Hie.Gateway.Contracts;

namespace GalraNo.Hie.Gateway.AdminChannel.Crr
{
    public class CrrDao : ICrrDao
    {
        /// <summary>
        /// Only rows whose Deleted column holds this value are returned.
        /// </summary>
        const System.String Active = @"N";

        private readonly string connectionString;

        public CrrDao(string connectionString)
        {
            this.connectionString = connectionString;
        }

        /// <summary>
        /// Get a page of CRR reporting codes that are not deleted.
        /// </summary>
        public PagedList<CodeDto> GetCrrReportCodes(int? page, int numRec)
        {
            IQueryable<CodeDto> codeList;
            using (CrrDataContext ctx = new CrrDataContext(connectionString))
            {
                codeList = ctx.GetTable<Gateway.Db.CrrReportCode>()
                    .Where(cd => cd.Deleted == Active)
                    .OrderBy(cd => cd.ConceptName)
                    .Select(cd => new CodeDto(cd.ConceptName, cd.ConceptCode, cd.CodeSystemOid, cd.CodeSystemName));
                   

                var pagedList = new PagedList<CodeDto>();
                // Count and the paged ToList run as two queries while the context is still open.
                var totCount = codeList.Count();
                // Pages are numbered from 1: page 3 with numRec 10 skips 20 rows, and a null page
                // skips none.
                int skip = ((page ?? 1) - 1) * numRec;
                pagedList.Entities = codeList.Skip(skip).Take(numRec).ToList();
                // For example, 25 rows at 10 per page give 3 pages.
                var totalPages = (int)Math.Ceiling((double)totCount / (double)numRec);

                // An empty page leaves FirstPage, TotalCount and the flags at their defaults.
                if (pagedList.Entities.Count > 0)
                 {
                   pagedList.FirstPage = 1;
                   pagedList.TotalCount = totCount;
                   // A null page counts as page 1 in this comparison.
                   pagedList.HasLastPage = (page ?? 1) < totalPages;
                   pagedList.HasNext = (page ?? 1) < totalPages;
                   // Here a null page counts as 0, so HasPrevious is false.
                   pagedList.HasPrevious = (page ?? 0) > 1;
                  }
                  
                 return pagedList;
            }
        }
    }
}
