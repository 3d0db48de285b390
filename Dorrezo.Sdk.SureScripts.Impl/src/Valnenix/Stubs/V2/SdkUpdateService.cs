#pragma warning disable 1591

namespace Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2 {
    using System;
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    using Dorrezo.Sdk.Runtime.Services.Net;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="SdkUpdateServiceSOAP", Namespace="http://www.ixrevia.com/schema/hcca/ssc/sdkupdate/v2")]
    public partial class SdkUpdateService : ExtendedWebServicesClientProtocol {
        
        private System.Threading.SendOrPostCallback GetUpdatePackageOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetUpdatePackageVersionsOperationCompleted;
        
        /// <remarks/>
        public SdkUpdateService() {
            this.Url = "http://localhost/";
        }
        
        /// <remarks/>
        public event GetUpdatePackageCompletedEventHandler GetUpdatePackageCompleted;
        
        /// <remarks/>
        public event GetUpdatePackageVersionsCompletedEventHandler GetUpdatePackageVersionsCompleted;
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.ixrevia.com/schema/hcca/ssc/sdkupdate/v2/GetUpdatePackage", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("GetUpdatePackageResponse", Namespace="http://www.ixrevia.com/schema/hcca/ssc/sdkupdate/v2")]
        public GetUpdatePackageResponse GetUpdatePackage([System.Xml.Serialization.XmlElementAttribute("GetUpdatePackage", Namespace="http://www.ixrevia.com/schema/hcca/ssc/sdkupdate/v2")] GetUpdatePackage GetUpdatePackage1) {
            object[] results = this.Invoke("GetUpdatePackage", new object[] {
                        GetUpdatePackage1});
            return ((GetUpdatePackageResponse)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginGetUpdatePackage(GetUpdatePackage GetUpdatePackage1, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetUpdatePackage", new object[] {
                        GetUpdatePackage1}, callback, asyncState);
        }
        
        /// <remarks/>
        public GetUpdatePackageResponse EndGetUpdatePackage(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetUpdatePackageResponse)(results[0]));
        }
        
        /// <remarks/>
        public void GetUpdatePackageAsync(GetUpdatePackage GetUpdatePackage1) {
            this.GetUpdatePackageAsync(GetUpdatePackage1, null);
        }
        
        /// <remarks/>
        public void GetUpdatePackageAsync(GetUpdatePackage GetUpdatePackage1, object userState) {
            if ((this.GetUpdatePackageOperationCompleted == null)) {
                this.GetUpdatePackageOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetUpdatePackageOperationCompleted);
            }
            this.InvokeAsync("GetUpdatePackage", new object[] {
                        GetUpdatePackage1}, this.GetUpdatePackageOperationCompleted, userState);
        }
        
        private void OnGetUpdatePackageOperationCompleted(object arg) {
            if ((this.GetUpdatePackageCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetUpdatePackageCompleted(this, new GetUpdatePackageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.ixrevia.com/schema/hcca/ssc/sdkupdate/v2/GetUpdatePackageV" +
            "ersions", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlArrayItemAttribute("updatePackageVersion", IsNullable=false)]
        [return: System.Xml.Serialization.XmlArrayAttribute("GetUpdatePackageVersionsResponse", Namespace="http://www.ixrevia.com/schema/hcca/ssc/sdkupdate/v2")]
        public UpdatePackageVersion[] GetUpdatePackageVersions([System.Xml.Serialization.XmlElementAttribute("GetUpdatePackageVersions", Namespace="http://www.ixrevia.com/schema/hcca/ssc/sdkupdate/v2")] GetUpdatePackageVersions GetUpdatePackageVersions1) {
            object[] results = this.Invoke("GetUpdatePackageVersions", new object[] {
                        GetUpdatePackageVersions1});
            return ((UpdatePackageVersion[])(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginGetUpdatePackageVersions(GetUpdatePackageVersions GetUpdatePackageVersions1, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetUpdatePackageVersions", new object[] {
                        GetUpdatePackageVersions1}, callback, asyncState);
        }
        
        /// <remarks/>
        public UpdatePackageVersion[] EndGetUpdatePackageVersions(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((UpdatePackageVersion[])(results[0]));
        }
        
        /// <remarks/>
        public void GetUpdatePackageVersionsAsync(GetUpdatePackageVersions GetUpdatePackageVersions1) {
            this.GetUpdatePackageVersionsAsync(GetUpdatePackageVersions1, null);
        }
        
        /// <remarks/>
        public void GetUpdatePackageVersionsAsync(GetUpdatePackageVersions GetUpdatePackageVersions1, object userState) {
            if ((this.GetUpdatePackageVersionsOperationCompleted == null)) {
                this.GetUpdatePackageVersionsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetUpdatePackageVersionsOperationCompleted);
            }
            this.InvokeAsync("GetUpdatePackageVersions", new object[] {
                        GetUpdatePackageVersions1}, this.GetUpdatePackageVersionsOperationCompleted, userState);
        }
        
        private void OnGetUpdatePackageVersionsOperationCompleted(object arg) {
            if ((this.GetUpdatePackageVersionsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetUpdatePackageVersionsCompleted(this, new GetUpdatePackageVersionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public new void CancelAsync(object userState) {
            base.CancelAsync(userState);
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class GetUpdatePackage {
        
        private string sessionTokenField;
        
        private UpdatePackageType updatePackageTypeField;
        
        /// <remarks/>
        public string sessionToken {
            get {
                return this.sessionTokenField;
            }
            set {
                this.sessionTokenField = value;
            }
        }
        
        /// <remarks/>
        public UpdatePackageType updatePackageType {
            get {
                return this.updatePackageTypeField;
            }
            set {
                this.updatePackageTypeField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class GetUpdatePackageResponse {
        
        private byte[] updatePackageDataField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")]
        public byte[] updatePackageData {
            get {
                return this.updatePackageDataField;
            }
            set {
                this.updatePackageDataField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class GetUpdatePackageVersions {
        
        private string sessionTokenField;
        
        /// <remarks/>
        public string sessionToken {
            get {
                return this.sessionTokenField;
            }
            set {
                this.sessionTokenField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.ixrevia.com/schema/hcca/ssc/sdkupdate/v2")]
    public partial class UpdatePackageVersion {
        
        private UpdatePackageType updatePackageTypeField;
        
        private System.DateTime datechangedField;
        
        private ChecksumType checksumtypeField;
        
        private string checksumField;
        
        /// <remarks/>
        public UpdatePackageType updatePackageType {
            get {
                return this.updatePackageTypeField;
            }
            set {
                this.updatePackageTypeField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime datechanged {
            get {
                return this.datechangedField;
            }
            set {
                this.datechangedField = value;
            }
        }
        
        /// <remarks/>
        public ChecksumType checksumtype {
            get {
                return this.checksumtypeField;
            }
            set {
                this.checksumtypeField = value;
            }
        }
        
        /// <remarks/>
        public string checksum {
            get {
                return this.checksumField;
            }
            set {
                this.checksumField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    public delegate void GetUpdatePackageCompletedEventHandler(object sender, GetUpdatePackageCompletedEventArgs e);

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class GetUpdatePackageCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;

        internal GetUpdatePackageCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        /// <remarks/>
        public GetUpdatePackageResponse Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((GetUpdatePackageResponse)(this.results[0]));
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    public delegate void GetUpdatePackageVersionsCompletedEventHandler(object sender, GetUpdatePackageVersionsCompletedEventArgs e);

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class GetUpdatePackageVersionsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;

        internal GetUpdatePackageVersionsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        /// <remarks/>
        public UpdatePackageVersion[] Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((UpdatePackageVersion[])(this.results[0]));
            }
        }
    }
}

#pragma warning restore 1591
