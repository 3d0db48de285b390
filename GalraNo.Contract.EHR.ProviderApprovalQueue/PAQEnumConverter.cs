using System;

namespace GalraNo.Contract.EHR.ProviderApprovalQueue
{
    /// <summary>The queue's enums to and from the codes and names the database stores.</summary>
    public static class PAQEnumConverter
    {
        public static char ToChar(ItemType itemType)
        {
            return (char)itemType;
        }

        public static char ToChar(DateTimeSortType sortType)
        {
            return (char)sortType;
        }

        public static char ToChar(SignOffStatus status)
        {
            return (char)status;
        }

        public static ItemType ToItemType(char code)
        {
            char c = char.ToUpperInvariant(code);
            foreach (ItemType t in Enum.GetValues(typeof(ItemType)))
            {
                if ((char)t == c)
                    return t;
            }
            throw new ArgumentException("Unknown item type code '" + code + "'.");
        }

        /// <summary>An item type stored by name (rules and quick comments) or by its one-letter code.</summary>
        public static ItemType ToItemType(string value)
        {
            if (!string.IsNullOrEmpty(value) && value.Length == 1)
                return ToItemType(value[0]);
            return (ItemType)Enum.Parse(typeof(ItemType), value, true);
        }

        /// <summary>An item type as stored: its name, or (asCode false) the name shown to a user, e.g. "HIE document".</summary>
        public static string ToString(ItemType itemType, bool asStored)
        {
            if (asStored)
                return itemType.ToString();
            switch (itemType)
            {
                case ItemType.ICSImage: return "ICS image";
                case ItemType.HIEDocument: return "HIE document";
                case ItemType.Order: return "order";
                default: return itemType.ToString().ToLowerInvariant();
            }
        }

        /// <summary>A status from its code (the first letter of the text); empty text is NotApplicable.</summary>
        public static SignOffStatus ToSignOffStatus(string value)
        {
            if (string.IsNullOrEmpty(value))
                return SignOffStatus.NotApplicable;
            char c = char.ToUpperInvariant(value[0]);
            foreach (SignOffStatus s in Enum.GetValues(typeof(SignOffStatus)))
            {
                if ((char)s == c)
                    return s;
            }
            return SignOffStatus.NotApplicable;
        }

        public static string ToString(EventType eventType)
        {
            return eventType.ToString();
        }

        public static string ToString(ActionType actionType)
        {
            return actionType.ToString();
        }

        public static string ToString(EncounterType encounterType)
        {
            return encounterType.ToString();
        }

        public static EventType ToEventType(string value)
        {
            return (EventType)Enum.Parse(typeof(EventType), value, true);
        }

        public static ActionType ToActionType(string value)
        {
            return (ActionType)Enum.Parse(typeof(ActionType), value, true);
        }

        public static EncounterType ToEncounterType(string value)
        {
            return (EncounterType)Enum.Parse(typeof(EncounterType), value, true);
        }
    }

    /// <summary>The same conversions as extension methods, as the data access writes them.</summary>
    public static class PAQExtensions
    {
        public static char ToChar(this SignOffStatus status)
        {
            return PAQEnumConverter.ToChar(status);
        }

        public static char ToChar(this ItemType itemType)
        {
            return PAQEnumConverter.ToChar(itemType);
        }

        public static char ToChar(this OrderProviderType providerType)
        {
            return (char)providerType;
        }

        /// <summary>A flag as the queue procedures take it: 'Y' or 'N'.</summary>
        public static char ToChar(this bool value)
        {
            return value ? 'Y' : 'N';
        }

        public static ItemType ToItemType(this char code)
        {
            return PAQEnumConverter.ToItemType(code);
        }

        public static SignOffStatus ToSignOffStatus(this string value)
        {
            return PAQEnumConverter.ToSignOffStatus(value);
        }

        /// <summary>An HIE document's status (hie_document.status holds words, not codes).</summary>
        public static SignOffStatus ToSignOffStatusHIE(this string value)
        {
            if (string.IsNullOrEmpty(value))
                return SignOffStatus.NotApplicable;
            foreach (SignOffStatus s in Enum.GetValues(typeof(SignOffStatus)))
            {
                if (string.Equals(s.ToString(), value.Trim(), StringComparison.OrdinalIgnoreCase))
                    return s;
            }
            return SignOffStatus.NotApplicable;
        }

        public static string ToStringHIE(this SignOffStatus status)
        {
            return status.ToString();
        }
    }
}
