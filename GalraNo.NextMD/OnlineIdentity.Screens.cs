using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Communications
{
    // What the routing screens set on an online identity besides: its message category and sub-category.
    public partial class OnlineIdentity
    {
        /// <summary>The identity's message category (MessageCategory, column message_category, under the screens' name).</summary>
        [System.Xml.Serialization.XmlIgnore]
        public MessageCategories Category
        {
            get { return MessageCategory; }
            set { MessageCategory = value; }
        }

        public string MsgSubCategoryId { get; set; }

        /// <summary>A copy of the identity.</summary>
        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
