using GalraNo.Data;

namespace GalraNo.EMR.Lab.Common.BusinessEntity.Orders
{
    /// <summary>A comment made on a lab order at sign-off.</summary>
    public class SignoffComment
    {
        public System.Guid OrderID { get; set; }
        public string UserName { get; set; }
        public string Comment { get; set; }
        /// <summary>Whether a delegate made the comment for the provider.</summary>
        public bool Delegated { get; set; }
        public System.Guid? ProviderID { get; set; }
        public ServerDateTime CreateDateTime { get; set; }
    }
}
