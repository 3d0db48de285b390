/*
 * Declares the record engine. It turns CCD data into PDF, CCD and HTML byte streams, extracts data
 * points and lab tests, merges CCDs and parses lab results, and transmits records to providers.
 * Several inputs are typed object, so callers must pass whatever object the implementation
 * expects. AggregationErrors is read/write state held on the engine instance rather than a return
 * value.
 */
using System;
using GalraNo.PatientPortal.Contract.MasterData;

namespace GalraNo.PatientPortal.Contract.PHR
{
    public interface IPhrEngine
    {
        byte[] GetPdfStream(PhrCcdObj ccdObject); //To get Pdf Stream for PHR
        
        byte[] GetCcdStream(PhrCcdObj ccdObject);
        
        byte[] GetCCDHtmlByCode(byte[] ccd, String code);
        
        byte[] GetLabsHtml(Byte[] ccd);

        CcdDataPoint[] GetDataPoints(Object ccdObject);
        
        PhrLabTest[] GetLabData(Object ccdObject);
        
        PhrProvider[] SearchTransmitHealthRecord(TransmitHealthRecord record);
        
        bool SubmitTransmitHealthRecord(ProviderHealthRecord record);
        
        PhrResponseResult SubmitTransmitHealthRecordData(ProviderHealthRecord record);

        bool SubmitDirectTransmitHealthRecord(ProviderHealthRecord record);
        
        byte[] CcdAggregate(Byte[] destinationCcd, Byte[] toAggregateCcd); //Aggregate 2 CCD and return aggregated CCD
        
        LabResultsAll[] AggregateAndParseLabs(PhrPractice[] ccdContent);  
        
        LabResultsAll[] ParseLabsMachineReadable(PhrPractice ccdContent);
        
        /// <summary>
        /// The value lives on the engine instance, so it reflects whatever the implementation last
        /// stored there.
        /// </summary>
        String AggregationErrors { get; set; }
        
        Byte[] RemoveIllegalCharacters(Byte[] ccdStream);
        
        object GetXmlXslTransformation(object ccdObject);
    }
}
