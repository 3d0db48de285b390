using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Communications
{
    // What the routing screens set on an online identity besides: its message category and sub-category.
    public partial class OnlineIdentity
    {
        public MessageCategories Category { get; set; }
        public string MsgSubCategoryId { get; set; }

        /// <summary>A copy of the identity.</summary>
        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
