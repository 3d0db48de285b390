/*
 * Keeps an in-memory list of XdsCodeBo entries and looks one up by id, by code and type, or by
 * code, coding scheme and type. Each lookup returns the first match in list order, or null when
 * nothing matches, so a duplicate after the first is never returned.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class MetadataCodeList
    {
        public List<XdsCodeBo> XdsCodeList { get; set; }

        public MetadataCodeList()
        {
            XdsCodeList = new List<XdsCodeBo>();
        }

        /// <summary>
        /// The query is enumerated twice, once by Count and again by First.
        /// </summary>
        public XdsCodeBo GetCodeTypeFromId(int? codeId)
        {
            IEnumerable<XdsCodeBo> returnCodes = from c in XdsCodeList
                                                 where c.Id == codeId
                                                 select c;
            return returnCodes.Count() == 0 ? null : returnCodes.First();
        }

        public XdsCodeBo FindCodeTypeFromCode(string code, CodeTypeEnum type)
        {
            IEnumerable<XdsCodeBo> returnCodes = from c in XdsCodeList
                                          where c.Code == code && c.Type == type
                                          select c;
            
            return returnCodes.Count() > 0 ? returnCodes.First() : null;
        }


        /// <summary>
        /// Code, scheme and type must all match, and the strings are compared with ordinal,
        /// case-sensitive equality.
        /// </summary>
        public XdsCodeBo FindCodeTypeFromCode(string code, string codingScheme, CodeTypeEnum type)
        {
            IEnumerable<XdsCodeBo> returnCodes = from c in XdsCodeList
                                                 where c.Code == code && c.CodingScheme == codingScheme && c.Type == type
                                                 select c;
            return returnCodes.Any() ? returnCodes.First() : null;
        }
    }
}
