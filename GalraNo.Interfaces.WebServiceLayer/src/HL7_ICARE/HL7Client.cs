namespace HL7_ICARE {
    using System.ServiceModel;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class HL7Client : System.ServiceModel.ClientBase<HL7_ICARE.HL7Exchange>, HL7_ICARE.HL7Exchange {
        
        public HL7Client() {
        }
        
        public HL7Client(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public HL7Client(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public HL7Client(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public HL7Client(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public string HL7Request(string username, string password, string HL7Message) {
            return base.Channel.HL7Request(username, password, HL7Message);
        }
    }
}
