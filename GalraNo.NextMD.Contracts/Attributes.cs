using System;
using System.ComponentModel;
using System.Resources;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Attributes
{
    /// <summary>
    /// Looks a text up by key in the resources of a type's assembly (base name as given, else
    /// "&lt;assembly&gt;.Properties.Resources"); the key itself where there is no such resource.
    /// </summary>
    internal static class GlobalizedText
    {
        public static string Lookup(string resourceKey, Type type, string resourceBaseName)
        {
            if (type == null || string.IsNullOrEmpty(resourceKey))
                return resourceKey;
            try
            {
                string baseName = string.IsNullOrEmpty(resourceBaseName)
                    ? type.Assembly.GetName().Name + ".Properties.Resources" : resourceBaseName;
                string text = new ResourceManager(baseName, type.Assembly).GetString(resourceKey);
                if (!string.IsNullOrEmpty(text))
                    return text;
            }
            catch (MissingManifestResourceException)
            {
            }
            return resourceKey;
        }
    }

    /// <summary>A queue processor's or setting's display name, from its assembly's resources.</summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = false)]
    public class GlobalizedNameAttribute : DisplayNameAttribute
    {
        public GlobalizedNameAttribute(string resourceKey, Type type)
            : this(resourceKey, type, null)
        { }

        public GlobalizedNameAttribute(string resourceKey, Type type, string resourceBaseName)
            : base(GlobalizedText.Lookup(resourceKey, type, resourceBaseName))
        { }

        public string Description
        {
            get { return DisplayName; }
        }
    }

    /// <summary>The name a queue processor's settings were once saved under, from its assembly's resources.</summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = false)]
    public class LegacyGlobalizedNameAttribute : DisplayNameAttribute
    {
        public LegacyGlobalizedNameAttribute(string resourceKey, Type type)
            : this(resourceKey, type, null)
        { }

        public LegacyGlobalizedNameAttribute(string resourceKey, Type type, string resourceBaseName)
            : base(GlobalizedText.Lookup(resourceKey, type, resourceBaseName))
        { }

        public string Description
        {
            get { return DisplayName; }
        }
    }

    /// <summary>A queue processor's or setting's description, from its assembly's resources.</summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = false)]
    public class GlobalizedDescriptionAttribute : DescriptionAttribute
    {
        public GlobalizedDescriptionAttribute(string resourceKey, Type type)
            : this(resourceKey, type, null)
        { }

        public GlobalizedDescriptionAttribute(string resourceKey, Type type, string resourceBaseName)
            : base(GlobalizedText.Lookup(resourceKey, type, resourceBaseName))
        { }
    }

    /// <summary>A queue processor's or setting's category, from its assembly's resources.</summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = false)]
    public class GlobalizedCategoryAttribute : CategoryAttribute
    {
        public GlobalizedCategoryAttribute(string resourceKey, Type type)
            : this(resourceKey, type, null)
        { }

        public GlobalizedCategoryAttribute(string resourceKey, Type type, string resourceBaseName)
            : base(GlobalizedText.Lookup(resourceKey, type, resourceBaseName))
        { }

        public string Description
        {
            get { return Category; }
        }
    }

    /// <summary>The configuration class (and its editor) of a queue processor, and where it may run.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public class QueueProcessorConfigClassAttribute : Attribute
    {
        public QueueProcessorConfigClassAttribute(Type configurationClassType)
            : this(configurationClassType, null, QueueProcessorScope.Session)
        { }

        public QueueProcessorConfigClassAttribute(Type configurationClassType, QueueProcessorScope scope)
            : this(configurationClassType, null, scope)
        { }

        public QueueProcessorConfigClassAttribute(Type configurationClassType, Type configurationUIClassType)
            : this(configurationClassType, configurationUIClassType, QueueProcessorScope.Session)
        { }

        public QueueProcessorConfigClassAttribute(Type configurationClassType, Type configurationUIClassType, QueueProcessorScope scope)
        {
            ConfigurationClassType = configurationClassType;
            ConfigurationUIClassType = configurationUIClassType;
            Scope = scope;
        }

        public Type ConfigurationClassType { get; private set; }

        public Type ConfigurationUIClassType { get; private set; }

        public QueueProcessorScope Scope { get; private set; }
    }

    /// <summary>The framework a minimum database version refers to.</summary>
    public enum framework
    {
        nextmdframework = 0
    }

    /// <summary>The lowest database version a queue processor runs against; empty for any.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public class QueueProcessorMinDBVersionAttribute : Attribute
    {
        public QueueProcessorMinDBVersionAttribute()
            : this(string.Empty)
        { }

        public QueueProcessorMinDBVersionAttribute(string minDBVersion)
        {
            MinDBVersion = minDBVersion ?? string.Empty;
        }

        public QueueProcessorMinDBVersionAttribute(Type configurationClassType, string minDBVersion, framework framework,
            int frameworkVersion, int productVersion, string frameworkParameter, string productParameter)
            : this(minDBVersion)
        { }

        public string MinDBVersion { get; private set; }
    }

    /// <summary>
    /// Registers a message processor for a message type: type code, type GUID, name, description, and
    /// whether the file attachment's name is ignored, the N-tier queue is used, and its priority.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
    public class MessageProcessorClassAttribute : Attribute
    {
        /// <summary>For the named form: Code, Guid, Description, Comment, DisplayInViewer, DisplayInInterface, MessagePriority.</summary>
        public MessageProcessorClassAttribute()
        {
            Priority = MessagePriority.Normal;
        }

        /// <summary>The named-argument form (Code, MagicGuid, Summary, Description).</summary>
        public MessageProcessorClassAttribute(string Code, string MagicGuid, string Summary, string Description)
            : this(Code, MagicGuid, Summary, Description, false, false, MessagePriority.Normal)
        { }

        public MessageProcessorClassAttribute(string messageTypeId, string typeGuid, string name, string description, bool ingoreFileNameField)
            : this(messageTypeId, typeGuid, name, description, ingoreFileNameField, false, MessagePriority.Normal)
        { }

        public MessageProcessorClassAttribute(string messageTypeId, string typeGuid, string name, string description, bool ingoreFileNameField,
            bool useNTierModel)
            : this(messageTypeId, typeGuid, name, description, ingoreFileNameField, useNTierModel, MessagePriority.Normal)
        { }

        public MessageProcessorClassAttribute(string messageTypeId, string typeGuid, string name, string description, bool ingoreFileNameField,
            bool useNTierModel, MessagePriority priority)
        {
            MessageTypeId = messageTypeId;
            TypeGuid = typeGuid;
            Name = name;
            Description = description;
            IngoreFileNameField = ingoreFileNameField;
            UseNTierModel = useNTierModel;
            Priority = priority;
        }

        public string MessageTypeId { get; private set; }

        public string TypeGuid { get; private set; }

        private string m_Name;

        /// <summary>The message type's name; in the named form (which gives none) its Description.</summary>
        public string Name
        {
            get { return m_Name ?? Description; }
            private set { m_Name = value; }
        }

        public string Description { get; set; }

        public bool IngoreFileNameField { get; private set; }

        public bool UseNTierModel { get; private set; }

        public MessagePriority Priority { get; private set; }

        /// <summary>The message type code (named form).</summary>
        public string Code
        {
            get { return MessageTypeId; }
            set { MessageTypeId = value; }
        }

        /// <summary>The message type GUID (named form).</summary>
        public string Guid
        {
            get { return TypeGuid; }
            set { TypeGuid = value; }
        }

        /// <summary>The message type's longer description (named form); the name is the Description.</summary>
        public string Comment { get; set; }

        public bool DisplayInViewer { get; set; }

        public bool DisplayInInterface { get; set; }

        public MessagePriority MessagePriority
        {
            get { return Priority; }
            set { Priority = value; }
        }
    }

    /// <summary>The product a message processor belongs to.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
    public class MessageProcessorClassCategoryAttribute : Attribute
    {
        /// <summary>For the named form (ProductCategory).</summary>
        public MessageProcessorClassCategoryAttribute()
        { }

        public MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory category)
        {
            Category = category;
        }

        public MessageProcessorProductCategory Category { get; private set; }

        public MessageProcessorProductCategory ProductCategory
        {
            get { return Category; }
            set { Category = value; }
        }
    }

    /// <summary>The class that handles a message type from a client version on.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
    public class MessageProcessorClassVersionAttribute : Attribute
    {
        public MessageProcessorClassVersionAttribute(string minVersion, string typeName)
        {
            MinVersion = minVersion;
            TypeName = typeName;
        }

        public string MinVersion { get; private set; }

        public string TypeName { get; private set; }
    }
}
