using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Configuration;
using System.Diagnostics;
using System.ServiceModel;
using System.Transactions;
using System.Xml;
using System.Xml.Serialization;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Extensions;
using GalraNo.Core.Logging;
using GalraNo.Core.Security.ClaimsPrincipals;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.Plugins;
using GalraNo.Hie.Gateway.T63Services;

namespace GalraNo.Hie.Gateway.T63Services
{
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
	[System.SerializableAttribute()]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Xml.Serialization.XmlTypeAttribute(Namespace="urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
	public class contentObjectType : object, System.ComponentModel.INotifyPropertyChanged {
		
		private string contentDescriptionField;
		
		private valueListType[] contentKeywordField;
		
		private string incidentIDField;
		
		private string incidentDescriptionField;
		
		private valueListType[] originatorRoleField;
		
		private valueListType[] consumerRoleField;
		
		private string confidentialityField;
		
		private object itemField;
		
		private System.Xml.XmlElement[] anyField;
		
		[System.Xml.Serialization.XmlElementAttribute(Order=0)]
		public string contentDescription {
			get {
				return this.contentDescriptionField;
			}
			set {
				this.contentDescriptionField = value;
				this.RaisePropertyChanged("contentDescription");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute("contentKeyword", Order=1)]
		public valueListType[] contentKeyword {
			get {
				return this.contentKeywordField;
			}
			set {
				this.contentKeywordField = value;
				this.RaisePropertyChanged("contentKeyword");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=2)]
		public string incidentID {
			get {
				return this.incidentIDField;
			}
			set {
				this.incidentIDField = value;
				this.RaisePropertyChanged("incidentID");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=3)]
		public string incidentDescription {
			get {
				return this.incidentDescriptionField;
			}
			set {
				this.incidentDescriptionField = value;
				this.RaisePropertyChanged("incidentDescription");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute("originatorRole", Order=4)]
		public valueListType[] originatorRole {
			get {
				return this.originatorRoleField;
			}
			set {
				this.originatorRoleField = value;
				this.RaisePropertyChanged("originatorRole");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute("consumerRole", Order=5)]
		public valueListType[] consumerRole {
			get {
				return this.consumerRoleField;
			}
			set {
				this.consumerRoleField = value;
				this.RaisePropertyChanged("consumerRole");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=6)]
		public string confidentiality {
			get {
				return this.confidentialityField;
			}
			set {
				this.confidentialityField = value;
				this.RaisePropertyChanged("confidentiality");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute("nonXMLContent", typeof(nonXMLContentType), Order=7)]
		[System.Xml.Serialization.XmlElementAttribute("xmlContent", typeof(xmlContentType), Order=7)]
		public object Item {
			get {
				return this.itemField;
			}
			set {
				this.itemField = value;
				this.RaisePropertyChanged("Item");
			}
		}
		
		[System.Xml.Serialization.XmlAnyElementAttribute(Order=8)]
		public System.Xml.XmlElement[] Any {
			get {
				return this.anyField;
			}
			set {
				this.anyField = value;
				this.RaisePropertyChanged("Any");
			}
		}
		
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
		
		protected void RaisePropertyChanged(string propertyName) {
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null)) {
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}

	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
	[System.SerializableAttribute()]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Xml.Serialization.XmlTypeAttribute(Namespace="urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
	public class targetAreaType : object, System.ComponentModel.INotifyPropertyChanged {
		
		private string[] circleField;
		
		private string[] polygonField;
		
		private string[] countryField;
		
		private string[] subdivisionField;
		
		private string[] locCodeUNField;
		
		[System.Xml.Serialization.XmlElementAttribute("circle", Order=0)]
		public string[] circle {
			get {
				return this.circleField;
			}
			set {
				this.circleField = value;
				this.RaisePropertyChanged("circle");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute("polygon", Order=1)]
		public string[] polygon {
			get {
				return this.polygonField;
			}
			set {
				this.polygonField = value;
				this.RaisePropertyChanged("polygon");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute("country", Order=2)]
		public string[] country {
			get {
				return this.countryField;
			}
			set {
				this.countryField = value;
				this.RaisePropertyChanged("country");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute("subdivision", Order=3)]
		public string[] subdivision {
			get {
				return this.subdivisionField;
			}
			set {
				this.subdivisionField = value;
				this.RaisePropertyChanged("subdivision");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute("locCodeUN", Order=4)]
		public string[] locCodeUN {
			get {
				return this.locCodeUNField;
			}
			set {
				this.locCodeUNField = value;
				this.RaisePropertyChanged("locCodeUN");
			}
		}
		
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
		
		protected void RaisePropertyChanged(string propertyName) {
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null)) {
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
	[System.SerializableAttribute()]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Xml.Serialization.XmlTypeAttribute(Namespace="urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
	public class valueSchemeType : object, System.ComponentModel.INotifyPropertyChanged {
		
		private string explicitAddressSchemeField;
		
		private string[] explicitAddressValueField;
		
		[System.Xml.Serialization.XmlElementAttribute(Order=0)]
		public string explicitAddressScheme {
			get {
				return this.explicitAddressSchemeField;
			}
			set {
				this.explicitAddressSchemeField = value;
				this.RaisePropertyChanged("explicitAddressScheme");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute("explicitAddressValue", Order=1)]
		public string[] explicitAddressValue {
			get {
				return this.explicitAddressValueField;
			}
			set {
				this.explicitAddressValueField = value;
				this.RaisePropertyChanged("explicitAddressValue");
			}
		}
		
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
		
		protected void RaisePropertyChanged(string propertyName) {
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null)) {
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
	public class t63Request1 {
		
		[System.ServiceModel.MessageBodyMemberAttribute(Namespace="urn:oasis:names:tc:emergency:EDXL:DE:1.0", Order=0)]
		public t63Request t63Request;
		
		public t63Request1() {
		}
		
		public t63Request1(t63Request t63Request) {
			this.t63Request = t63Request;
		}
	}
	
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
	public class t63Response {
		
		[System.ServiceModel.MessageBodyMemberAttribute(Name="t63Response", Namespace="urn:oasis:names:tc:emergency:EDXL:DE:1.0", Order=0)]
		public string t63Response1;
		
		public t63Response() {
		}
		
		public t63Response(string t63Response1) {
			this.t63Response1 = t63Response1;
		}
	}
	
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
	[DebuggerStepThrough]
	public class t63Client : System.ServiceModel.ClientBase<IT63Service>, IT63Service {
		
		public t63Client() {
		}
		
		public t63Client(string endpointConfigurationName) : 
				base(endpointConfigurationName) {
		}
		
		public t63Client(string endpointConfigurationName, string remoteAddress) : 
				base(endpointConfigurationName, remoteAddress) {
		}
		
		public t63Client(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
				base(endpointConfigurationName, remoteAddress) {
		}
		
		public t63Client(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
				base(binding, remoteAddress) {
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		t63Response IT63Service.t63(t63Request1 request) {
			return base.Channel.t63(request);
		}
		
		public string t63(t63Request t63Request) {
			t63Request1 inValue = new t63Request1();
			inValue.t63Request = t63Request;
			t63Response retVal = ((IT63Service)(this)).t63(inValue);
			return retVal.t63Response1;
		}
	}
}

namespace GalraNo.Hie.Gateway.T63Services
{
    public class T63ServiceType : IT63Service
    {
        public string DatabaseConnectionString
        {
            get
            {
                return ConfigurationManager.ConnectionStrings["DefaultConnection"].ConnectionString;
            }
        }

        public t63Response t63(t63Request1 request)
        {
            ExceptionHandler.ShowGUI = false;
            ImportAgentProxyBase importer = null;
            try
            {
                importer = new T63ImportAgentProxy(DatabaseConnectionString, 
                    ConfigurationManager.AppSettings["T63ImportAgent"]);

                Logger.Trace(HIELogger.Instance, string.Format("Importing T63 Message..."));

                var results = importer.ProcessMessage(request.t63Request.EDXLDistribution.Serialize<t63RequestEDXLDistribution>(false),
                    "<parameters></parameters>");
                if (results == false)
                {
                    return new t63Response() {t63Response1 = "Failed"};
                }
                else
                {
                    return new t63Response() {t63Response1 = "Success"};
                }
            }
            catch (Exception ex)
            {
                var innerEx = ex.Message + " StackTrace:" + ex.StackTrace;
                Logger.Error(HIELogger.Instance, string.Format("Error: {0}", innerEx));
                return new t63Response() {t63Response1 = "Failed"};
            }
            finally
            {
                if (importer != null)
                    importer.Dispose();
            }
        }
    }
}
