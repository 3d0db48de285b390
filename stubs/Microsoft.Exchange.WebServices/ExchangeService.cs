// Stand-in for the Exchange Web Services managed API (an outside mail server): the server is held in this process.
// Autodiscover finds a mailbox's service URL from the address's domain (https://autodiscover.<domain>/EWS/Exchange.asmx,
// kept only where the redirection callback accepts it); each mailbox answers FindItems/Bind/Load/Update from the
// messages its folders hold, for the life of the process (no mail is delivered to them here).
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Autodiscover
{
    internal static class NamespaceMarker { }
}

namespace Microsoft.Exchange.WebServices.Data
{
    public enum ExchangeVersion { Exchange2007_SP1 }

    [Flags]
    public enum TraceFlags : long { None = 0, All = long.MaxValue }

    public enum WellKnownFolderName { Inbox }

    public enum BasePropertySet { IdOnly }

    public enum ConflictResolutionMode { NeverOverwrite, AutoResolve }

    public delegate bool AutodiscoverRedirectionUrlValidationCallback(string redirectionUrl);

    public class ServiceLocalException : Exception
    {
        public ServiceLocalException(string message) : base(message) { }
    }

    public class AutodiscoverLocalException : ServiceLocalException
    {
        public AutodiscoverLocalException(string message) : base(message) { }
    }

    public class ExchangeService
    {
        // The server's mailboxes: service URL + address -> folder -> messages.
        private static readonly Dictionary<string, Dictionary<WellKnownFolderName, List<EmailMessage>>> s_Mailboxes =
            new Dictionary<string, Dictionary<WellKnownFolderName, List<EmailMessage>>>(StringComparer.OrdinalIgnoreCase);

        private string m_Mailbox;

        public ExchangeService(ExchangeVersion requestedServerVersion)
        {
        }

        public bool UseDefaultCredentials { get; set; }
        public WebCredentials Credentials { get; set; }
        public bool TraceEnabled { get; set; }
        public TraceFlags TraceFlags { get; set; }
        public Uri Url { get; set; }

        public void AutodiscoverUrl(string emailAddress, AutodiscoverRedirectionUrlValidationCallback validateRedirectionUrlCallback)
        {
            int at = emailAddress == null ? -1 : emailAddress.IndexOf('@');
            if (at < 1 || at == emailAddress.Length - 1)
                throw new AutodiscoverLocalException("The e-mail address cannot be used for Autodiscover: " + emailAddress);

            string url = "https://autodiscover." + emailAddress.Substring(at + 1) + "/EWS/Exchange.asmx";
            if (validateRedirectionUrlCallback == null || !validateRedirectionUrlCallback(url))
                throw new AutodiscoverLocalException("The Autodiscover service couldn't be located.");

            Url = new Uri(url);
            m_Mailbox = emailAddress;
        }

        public FindItemsResults<Item> FindItems(WellKnownFolderName parentFolderName, ItemView view)
        {
            FindItemsResults<Item> results = new FindItemsResults<Item>();
            foreach (EmailMessage message in Folder(parentFolderName).Take(view.PageSize))
                results.Items.Add(message);
            return results;
        }

        internal EmailMessage Find(ItemId id)
        {
            foreach (List<EmailMessage> folder in Mailbox().Values)
                foreach (EmailMessage message in folder)
                    if (message.Id.UniqueId == id.UniqueId)
                        return message;
            throw new ServiceLocalException("The specified object was not found in the store.");
        }

        private Dictionary<WellKnownFolderName, List<EmailMessage>> Mailbox()
        {
            if (Url == null || m_Mailbox == null)
                throw new ServiceLocalException("The Url property on the ExchangeService object must be set.");

            lock (s_Mailboxes)
            {
                string key = Url + "|" + m_Mailbox;
                Dictionary<WellKnownFolderName, List<EmailMessage>> mailbox;
                if (!s_Mailboxes.TryGetValue(key, out mailbox))
                    s_Mailboxes[key] = mailbox = new Dictionary<WellKnownFolderName, List<EmailMessage>>();
                return mailbox;
            }
        }

        private List<EmailMessage> Folder(WellKnownFolderName name)
        {
            Dictionary<WellKnownFolderName, List<EmailMessage>> mailbox = Mailbox();
            List<EmailMessage> folder;
            if (!mailbox.TryGetValue(name, out folder))
                mailbox[name] = folder = new List<EmailMessage>();
            return folder;
        }
    }

    // The user name and password a service logs in with instead of the process's account (this server asks for none).
    public class WebCredentials
    {
        public WebCredentials(string username, string password) { }
    }

    public class ItemView
    {
        public ItemView(int pageSize) { PageSize = pageSize; }
        public int PageSize { get; set; }
    }

    public class FindItemsResults<TItem>
    {
        private readonly Collection<TItem> m_Items = new Collection<TItem>();
        public Collection<TItem> Items { get { return m_Items; } }
    }

    public class ItemId
    {
        public ItemId(string uniqueId) { UniqueId = uniqueId; }
        public string UniqueId { get; private set; }
    }

    public class PropertyDefinitionBase { }

    public static class ItemSchema
    {
        public static readonly PropertyDefinitionBase Attachments = new PropertyDefinitionBase();
        public static readonly PropertyDefinitionBase HasAttachments = new PropertyDefinitionBase();
    }

    public static class EmailMessageSchema
    {
        public static readonly PropertyDefinitionBase IsRead = new PropertyDefinitionBase();
    }

    public class PropertySet
    {
        public PropertySet(BasePropertySet basePropertySet, params PropertyDefinitionBase[] additionalProperties)
        {
        }
    }

    public class EmailAddress
    {
        public EmailAddress(string smtpAddress) { Address = smtpAddress; }
        public string Address { get; set; }
    }

    public class Item
    {
        private readonly List<Attachment> m_Attachments = new List<Attachment>();

        internal Item(ExchangeService service) { Service = service; }

        public ExchangeService Service { get; private set; }
        public ItemId Id { get; internal set; }
        public string Subject { get; set; }
        public List<Attachment> Attachments { get { return m_Attachments; } }

        public void Load() { }
    }

    public class EmailMessage : Item
    {
        public EmailMessage(ExchangeService service) : base(service) { }

        public EmailAddress Sender { get; set; }
        public bool IsRead { get; set; }

        /// <summary>The message the mailbox holds under the id: the read state written by Update is the server's.</summary>
        public static EmailMessage Bind(ExchangeService service, ItemId id, PropertySet propertySet)
        {
            EmailMessage stored = service.Find(id);
            EmailMessage bound = new EmailMessage(service) { Id = stored.Id, Subject = stored.Subject, Sender = stored.Sender, IsRead = stored.IsRead };
            bound.Attachments.AddRange(stored.Attachments);
            return bound;
        }

        public void Update(ConflictResolutionMode conflictResolutionMode)
        {
            Service.Find(Id).IsRead = IsRead;
        }
    }

    public abstract class Attachment
    {
        public string Name { get; set; }
        public string ContentType { get; set; }
    }

    public class FileAttachment : Attachment
    {
        public byte[] Content { get; set; }
        public void Load() { }
    }
}
