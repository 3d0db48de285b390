using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace GalraNo.Hie.Gateway.T63Services
{
    [GeneratedCode("System.Xml", "2.0.50727.3053")]
    [Serializable]
    [DebuggerStepThrough]
    [XmlRoot(ElementName = "EDXLDistribution", Namespace = "urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
    [DesignerCategory("code")]
    [XmlType(AnonymousType = true, Namespace = "urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
    public class t63RequestEDXLDistribution : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        
        private string distributionIDField;
        private string senderIDField;
        private DateTime dateTimeSentField;
        private statusValues distributionStatusField;
        private typeValues distributionTypeField;
        private string combinedConfidentialityField;
        private string languageField;
        private valueListType[] senderRoleField;
        private valueListType[] recipientRoleField;
        private valueListType[] keywordField;
        private string[] distributionReferenceField;
        private valueSchemeType[] explicitAddressField;
        private targetAreaType[] targetAreaField;
        private contentObjectType[] contentObjectField;

        [XmlElement(Order = 0)]
        public string distributionID
        {
            get
            {
                return distributionIDField;
            }
            set
            {
                distributionIDField = value;
                RaisePropertyChanged("distributionID");
            }
        }

        [XmlElement(Order = 1)]
        public string senderID
        {
            get
            {
                return senderIDField;
            }
            set
            {
                senderIDField = value;
                RaisePropertyChanged("senderID");
            }
        }

        [XmlElement(Order = 2)]
        public DateTime dateTimeSent
        {
            get
            {
                return dateTimeSentField;
            }
            set
            {
                dateTimeSentField = value;
                RaisePropertyChanged("dateTimeSent");
            }
        }

        [XmlElement(Order = 3)]
        public statusValues distributionStatus
        {
            get
            {
                return distributionStatusField;
            }
            set
            {
                distributionStatusField = value;
                RaisePropertyChanged("distributionStatus");
            }
        }

        [XmlElement(Order = 4)]
        public typeValues distributionType
        {
            get
            {
                return distributionTypeField;
            }
            set
            {
                distributionTypeField = value;
                RaisePropertyChanged("distributionType");
            }
        }

        [XmlElement(Order = 5)]
        public string combinedConfidentiality
        {
            get
            {
                return combinedConfidentialityField;
            }
            set
            {
                combinedConfidentialityField = value;
                RaisePropertyChanged("combinedConfidentiality");
            }
        }

        [XmlElement(Order = 6)]
        public string language
        {
            get
            {
                return languageField;
            }
            set
            {
                languageField = value;
                RaisePropertyChanged("language");
            }
        }

        [XmlElement("senderRole", Order = 7)]
        public valueListType[] senderRole
        {
            get
            {
                return senderRoleField;
            }
            set
            {
                senderRoleField = value;
                RaisePropertyChanged("senderRole");
            }
        }

        [XmlElement("recipientRole", Order = 8)]
        public valueListType[] recipientRole
        {
            get
            {
                return recipientRoleField;
            }
            set
            {
                recipientRoleField = value;
                RaisePropertyChanged("recipientRole");
            }
        }

        [XmlElement("keyword", Order = 9)]
        public valueListType[] keyword
        {
            get
            {
                return keywordField;
            }
            set
            {
                keywordField = value;
                RaisePropertyChanged("keyword");
            }
        }

        [XmlElement("distributionReference", Order = 10)]
        public string[] distributionReference
        {
            get
            {
                return distributionReferenceField;
            }
            set
            {
                distributionReferenceField = value;
                RaisePropertyChanged("distributionReference");
            }
        }

        [XmlElement("explicitAddress", Order = 11)]
        public valueSchemeType[] explicitAddress
        {
            get
            {
                return explicitAddressField;
            }
            set
            {
                explicitAddressField = value;
                RaisePropertyChanged("explicitAddress");
            }
        }

        [XmlElement("targetArea", Order = 12)]
        public targetAreaType[] targetArea
        {
            get
            {
                return targetAreaField;
            }
            set
            {
                targetAreaField = value;
                RaisePropertyChanged("targetArea");
            }
        }

        [XmlElement("contentObject", Order = 13)]
        public contentObjectType[] contentObject
        {
            get
            {
                return contentObjectField;
            }
            set
            {
                contentObjectField = value;
                RaisePropertyChanged("contentObject");
            }
        }

        protected void RaisePropertyChanged(string propertyName)
        {
            var propertyChanged = PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [GeneratedCode("System.Xml", "2.0.50727.3053")]
    [Serializable]
    [XmlType(AnonymousType = true, Namespace = "urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
    [DebuggerStepThrough]
    [DesignerCategory("code")]
    public class t63Request : INotifyPropertyChanged
    {
        private t63RequestEDXLDistribution eDXLDistributionField;

        [XmlElement(Order = 0)]
        public t63RequestEDXLDistribution EDXLDistribution
        {
            get
            {
                return eDXLDistributionField;
            }
            set
            {
                eDXLDistributionField = value;
                RaisePropertyChanged("EDXLDistribution");
            }
        }
        
        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            var propertyChanged = PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [GeneratedCode("System.Xml", "2.0.50727.3053")]
    [Serializable]
    [XmlType(Namespace = "urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
    [DebuggerStepThrough]
    [DesignerCategory("code")]
    public class valueListType : INotifyPropertyChanged
    {
        private string valueListUrnField;
        private string[] valueField;

        [XmlElement(Order = 0)]
        public string valueListUrn
        {
            get
            {
                return valueListUrnField;
            }
            set
            {
                valueListUrnField = value;
                RaisePropertyChanged("valueListUrn");
            }
        }

        [XmlElement("value", Order = 1)]
        public string[] value
        {
            get
            {
                return valueField;
            }
            set
            {
                valueField = value;
                RaisePropertyChanged("value");
            }
        }
        
        public event PropertyChangedEventHandler PropertyChanged;
       
        protected void RaisePropertyChanged(string propertyName)
        {
            var propertyChanged = PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [GeneratedCode("System.Xml", "2.0.50727.3053")]
    [Serializable]
    [XmlType(AnonymousType = true, Namespace = "urn:oasis:names:tc:emergency:cap:1.1")]
    [DebuggerStepThrough]
    [DesignerCategory("code")]
    public class alert : INotifyPropertyChanged
    {
        private string identifierField;
        private string senderField;
        private DateTime sentField;
        private alertStatus statusField;
        private alertMsgType msgTypeField;
        private string sourceField;
        private alertScope scopeField;
        private string restrictionField;
        private string addressesField;
        private string[] codeField;
        private string noteField;
        private string referencesField;
        private string incidentsField;
        private alertInfo[] infoField;

        [XmlElement(Order = 0)]
        public string identifier
        {
            get
            {
                return identifierField;
            }
            set
            {
                identifierField = value;
                RaisePropertyChanged("identifier");
            }
        }

        [XmlElement(Order = 1)]
        public string sender
        {
            get
            {
                return senderField;
            }
            set
            {
                senderField = value;
                RaisePropertyChanged("sender");
            }
        }

        [XmlElement(Order = 2)]
        public DateTime sent
        {
            get
            {
                return sentField;
            }
            set
            {
                sentField = value;
                RaisePropertyChanged("sent");
            }
        }

        [XmlElement(Order = 3)]
        public alertStatus status
        {
            get
            {
                return statusField;
            }
            set
            {
                statusField = value;
                RaisePropertyChanged("status");
            }
        }

        [XmlElement(Order = 4)]
        public alertMsgType msgType
        {
            get
            {
                return msgTypeField;
            }
            set
            {
                msgTypeField = value;
                RaisePropertyChanged("msgType");
            }
        }

        [XmlElement(Order = 5)]
        public string source
        {
            get
            {
                return sourceField;
            }
            set
            {
                sourceField = value;
                RaisePropertyChanged("source");
            }
        }

        [XmlElement(Order = 6)]
        public alertScope scope
        {
            get
            {
                return scopeField;
            }
            set
            {
                scopeField = value;
                RaisePropertyChanged("scope");
            }
        }

        [XmlElement(Order = 7)]
        public string restriction
        {
            get
            {
                return restrictionField;
            }
            set
            {
                restrictionField = value;
                RaisePropertyChanged("restriction");
            }
        }

        [XmlElement(Order = 8)]
        public string addresses
        {
            get
            {
                return addressesField;
            }
            set
            {
                addressesField = value;
                RaisePropertyChanged("addresses");
            }
        }

        [XmlElement("code", Order = 9)]
        public string[] code
        {
            get
            {
                return codeField;
            }
            set
            {
                codeField = value;
                RaisePropertyChanged("code");
            }
        }

        [XmlElement(Order = 10)]
        public string note
        {
            get
            {
                return noteField;
            }
            set
            {
                noteField = value;
                RaisePropertyChanged("note");
            }
        }

        [XmlElement(Order = 11)]
        public string references
        {
            get
            {
                return referencesField;
            }
            set
            {
                referencesField = value;
                RaisePropertyChanged("references");
            }
        }

        [XmlElement(Order = 12)]
        public string incidents
        {
            get
            {
                return incidentsField;
            }
            set
            {
                incidentsField = value;
                RaisePropertyChanged("incidents");
            }
        }

        [XmlElement("info", Order = 13)]
        public alertInfo[] info
        {
            get
            {
                return infoField;
            }
            set
            {
                infoField = value;
                RaisePropertyChanged("info");
            }
        }
        
        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            var propertyChanged = PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [GeneratedCode("System.Xml", "2.0.50727.3053")]
    [Serializable]
    [XmlType(Namespace = "urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
    [DebuggerStepThrough]
    [DesignerCategory("code")]
    public class anyXMLType : INotifyPropertyChanged
    {
        private alert[] alertField;
        private System.Xml.XmlAttribute[] anyAttrField;

        [XmlElement("alert", Namespace = "urn:oasis:names:tc:emergency:cap:1.1", Order = 0)]
        public alert[] alert
        {
            get
            {
                return alertField;
            }
            set
            {
                alertField = value;
                RaisePropertyChanged("alert");
            }
        }
        
        [XmlAnyAttribute]
        public System.Xml.XmlAttribute[] AnyAttr
        {
            get
            {
                return anyAttrField;
            }
            set
            {
                anyAttrField = value;
                RaisePropertyChanged("AnyAttr");
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            var propertyChanged = PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
