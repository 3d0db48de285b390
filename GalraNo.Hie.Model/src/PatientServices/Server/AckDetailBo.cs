/*
 * One detail of an acknowledgement: its type plus either free text or a coded name with a
 * location.
 */
namespace GalraNo.Hie.Model.PatientServices.Server
{
    public class AckDetailBo
    {
        /// <summary>
        /// Coded form, in which Text stays null.
        /// </summary>
        public AckDetailBo(AckDetailType typeCode, CodedName codedName, string location)
        {
            TypeCode = typeCode;
            CodedName = codedName;
            Location = location;
        }

        /// <summary>
        /// Text form, in which CodedName and Location stay null.
        /// </summary>
        public AckDetailBo(AckDetailType typeCode, string text)
        {
            TypeCode = typeCode;
            Text = text;
        }
        public AckDetailBo() { }

        public AckDetailType TypeCode { get; set; }
        public string Text { get; set; }
        public string Location { get; set; }

        public CodedName CodedName { get; set; }
    } 
}
