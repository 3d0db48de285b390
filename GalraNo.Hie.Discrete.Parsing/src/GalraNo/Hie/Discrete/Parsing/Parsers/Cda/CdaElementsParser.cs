/*
 * Base for parsers that turn a CDA clinical document into importable entities. The constructor
 * rejects a null document, keeps it, and works out a document-wide information source. Subclasses
 * implement Parse, and can use SelectSource to choose the most specific source for each entry.
 */
using System;
using System.Collections.Generic;
using System.Xml.Schema;
using GalraNo.Core.Extensions;
using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Logging;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
using GalraNo.Hie.Discrete.Parsing.Parsers.Extensions;
using POCD_MT000040_Section = GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_Section;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    internal abstract partial class CdaElementsParser
    {
        #region Members

        protected readonly POCD_MT000040_ClinicalDocument CdaData;
        /// <summary>
        /// Any value set by the initializer is replaced in the constructor by the source detected
        /// for the whole document.
        /// </summary>
        protected InformationSource GlobalInfoSource = new InformationSource();

        #endregion

        protected CdaElementsParser(POCD_MT000040_ClinicalDocument cdaData)
        {
            if (cdaData == null) throw new ArgumentNullException("cdaData");
            Logger.Info(string.Format("Starting {0}", GetType()));

            CdaData = cdaData;
            // This runs after CdaData is assigned, so the detected source is ready before any
            // subclass parsing starts.
            GlobalInfoSource = DetectSource(CdaData, true);
        }

        internal abstract List<ImportableEntity> Parse();

        protected InformationSource SelectSource(InformationSource globalSource, InformationSource sectionSource, InformationSource entrySource)
        {
            // Entry beats section, and section beats global. A source counts as present when its
            // ToString text is not null or empty. If all three are empty, the result is null.
            if (!entrySource.ToString().IsNullOrEmpty()) return entrySource;
            if (!sectionSource.ToString().IsNullOrEmpty()) return sectionSource;
            if (!globalSource.ToString().IsNullOrEmpty()) return globalSource;
            return null;
        }
    }
}
