using System.CodeDom.Compiler;
using System.Xml.Serialization;

namespace Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2 {
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.ixrevia.example/schema/hcca/ssc/common/v2")]
    public enum MessageType {
        
        /// <remarks/>
        DirectoryServiceGetProvidersMessage,
        
        /// <remarks/>
        DirectoryServiceGetDirectoryDownloadUrlMessage,
        
        /// <remarks/>
        DirectoryServiceUpdatePharmacyMessage,
        
        /// <remarks/>
        DirectoryServiceAddPrescriberMessage,
        
        /// <remarks/>
        DirectoryServiceAddPrescriberLocationMessage,
        
        /// <remarks/>
        DirectoryServiceUpdatePrescriberLocationMessage,
        
        /// <remarks/>
        PharmacyServiceSendRefillRequestMessage,
        
        /// <remarks/>
        PrescriberServiceSendPrescriptionMessage,
        
        /// <remarks/>
        PrescriberServiceSendRefillResponseMessage,
        
        /// <remarks/>
        ReceiptMessage,
        
        /// <remarks/>
        PrescriberDirectoryEntryMessage,
        
        /// <remarks/>
        DirectoryQueryResultMessage,
        
        /// <remarks/>
        UriBinaryDataMessage,
    }
}
