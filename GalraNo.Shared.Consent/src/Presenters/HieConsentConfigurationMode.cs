using System;
namespace GalraNo.Shared.Consent.Presenters
{
    /// <summary>
    /// Enum specifying view mode for dialog, needed to make sure grids are correctly populated even when there are zero items
    /// in a given collecion
    /// </summary>
    public enum HieConsentConfigurationMode
    {
        /// <summary>
        /// Add and Update let the dialog fill its grids correctly even when a collection has zero
        /// items.
        /// </summary>
        Add,
        Update
    }
}
