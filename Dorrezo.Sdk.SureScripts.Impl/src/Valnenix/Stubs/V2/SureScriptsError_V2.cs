using System.CodeDom.Compiler;

namespace Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2 {
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    public delegate void SendMessageCompletedEventHandler(object sender, SendMessageCompletedEventArgs e);
}
