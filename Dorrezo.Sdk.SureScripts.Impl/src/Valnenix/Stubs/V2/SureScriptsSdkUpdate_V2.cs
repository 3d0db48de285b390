using System.CodeDom.Compiler;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2 {
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.ixrevia.example/schema/hcca/ssc/sdkupdate/v2")]
    public enum UpdatePackageType {
        
        /// <remarks/>
        Vocabulary,
        
        /// <remarks/>
        MetaInfo,
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.ixrevia.example/schema/hcca/ssc/sdkupdate/v2")]
    public enum ChecksumType {
        [System.Xml.Serialization.XmlEnumAttribute("SHA-256")]
        SHA256,
        [System.Xml.Serialization.XmlEnumAttribute("SHA-512")]
        SHA512,
    }
}
