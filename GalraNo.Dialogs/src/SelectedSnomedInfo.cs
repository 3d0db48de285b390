/*
 * Holds the details of one chosen SNOMED concept, including chronic and recorded-elsewhere flags,
 * its recording source and the onset date.
 */
using System;

namespace GalraNo.Dialogs
{
    public class SelectedSnomedInfo
    {
        public string Description { get; set; }
        public string ConceptId { get; set; }
        public string FullySpecifiedName { get; set; }
        public bool ChronicInd { get; set; }
        public bool RecordedElsewhereInd { get; set; }
        public string RecordedElsewhereSource { get; set; }
        public DateTime OnsetDate { get; set; }
    }
}
