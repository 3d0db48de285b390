using System.CodeDom.Compiler;
using System.Xml.Serialization;

namespace Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2 {
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.ixrevia.example/schema/hcca/ssc/registration/v2")]
    public enum SessionAcceptResult {
        
        /// <remarks/>
        Ok,
        
        /// <remarks/>
        ApplicationDenied,
        
        /// <remarks/>
        ApplicationVersionDenied,
    }
}
