/*
 * Outcome of a message conversion: success, unsupported conversion, or failed validation.
 */
namespace GalraNo.GaldaRel.MessageConversion
{
    public enum ConversionResult {
        Success,
        ConversionNotSupported,
        ValidationFailed
    }
    
}
