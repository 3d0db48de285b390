using System;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    /// <summary>
    /// The member order sets the values Provider = 0 and FreeForm = 1; reordering changes the
    /// stored values.
    /// </summary>
    public enum HieRecipientType
    {
        Provider,
        FreeForm
    }

    /// <summary>
    /// The members shared by the inbound and outbound recipient models.
    /// </summary>
    public interface IHieReferralRecipient
    {
        Guid HieRecipientId { get; set; }
        string Email { get; set; }
        HieRecipientType RecipientType { get; set; }
        string PracticeId { get; set; }
        SelectedItemList Practices { get; set; }
        Guid? ProviderId { get; set; }
        SelectedItemList Providers { get; set; }
    }
}
