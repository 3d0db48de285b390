// HL7 v3 web service messages (PIX/PDQ): each wraps its interaction.

namespace GalraNo.Hie.ExternalServiceTypes
{
    public partial class PrpaIn201301Uv02Request
    {
        public Hl7.PRPA_IN201301UV02 PRPA_IN201301UV02 { get; set; }
    }
    public partial class PrpaIn201302Uv02Request
    {
        public Hl7.PRPA_IN201302UV02 PRPA_IN201302UV02 { get; set; }
    }
    public partial class PrpaIn201304Uv02Request
    {
        public Hl7.PRPA_IN201304UV02 PRPA_IN201304UV02 { get; set; }
    }
    public partial class PrpaIn201305Uv02Request
    {
        public Hl7.PRPA_IN201305UV02 PRPA_IN201305UV02 { get; set; }
    }
    public partial class PrpaIn201309Uv02Request
    {
        public Hl7.PRPA_IN201309UV02 PRPA_IN201309UV02 { get; set; }
    }
    public partial class PrpaIn201306Uv02Response
    {
        public Hl7.PRPA_IN201306UV02 PRPA_IN201306UV02 { get; set; }
    }
    public partial class PrpaIn201310Uv02Response
    {
        public Hl7.PRPA_IN201310UV02 PRPA_IN201310UV02 { get; set; }
    }
    public partial class McciIn000002Uv01Response
    {
        public Hl7.MCCI_IN000002UV01 MCCI_IN000002UV01 { get; set; }
    }
}
