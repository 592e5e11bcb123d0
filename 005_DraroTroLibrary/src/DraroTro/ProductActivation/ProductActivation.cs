namespace DraroTro.Library.DraroTro.ProductActivation {
    using System;
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="ProductActivationSoap", Namespace="http://tempuri.org/")]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class ProductActivation : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback ActivateProductOperationCompleted;
        
        private bool useDefaultCredentialsSetExplicitly;
        
        /// <remarks/>
        public ProductActivation() {
            this.Url = global::DraroTro.Library.Properties.Settings.Default.DraroTro_Library_DraroTro_ProductActivation_ProductActivation;
            if ((this.IsLocalFileSystemWebService(this.Url) == true)) {
                this.UseDefaultCredentials = true;
                this.useDefaultCredentialsSetExplicitly = false;
            }
            else {
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        [System.Runtime.InteropServices.ComVisible(true)]
        public new string Url {
            [System.Runtime.InteropServices.ComVisible(true)]
            get {
                return base.Url;
            }
            [System.Runtime.InteropServices.ComVisible(true)]
            set {
                if ((((this.IsLocalFileSystemWebService(base.Url) == true) 
                            && (this.useDefaultCredentialsSetExplicitly == false)) 
                            && (this.IsLocalFileSystemWebService(value) == false))) {
                    base.UseDefaultCredentials = false;
                }
                base.Url = value;
            }
        }
        
        [System.Runtime.InteropServices.ComVisible(true)]
        public new bool UseDefaultCredentials {
            [System.Runtime.InteropServices.ComVisible(true)]
            get {
                return base.UseDefaultCredentials;
            }
            [System.Runtime.InteropServices.ComVisible(true)]
            set {
                base.UseDefaultCredentials = value;
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        /// <remarks/>
        public event ActivateProductCompletedEventHandler ActivateProductCompleted;
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivateProduct", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Runtime.InteropServices.ComVisible(true)]
        public void ActivateProduct(string activationCode, string productName, string uniqueMachineCode, string licenseKey) {
            this.Invoke("ActivateProduct", new object[] {
                        activationCode,
                        productName,
                        uniqueMachineCode,
                        licenseKey});
        }
        
        [System.Runtime.InteropServices.ComVisible(true)]
        public void ActivateProductAsync(string activationCode, string productName, string uniqueMachineCode, string licenseKey) {
            this.ActivateProductAsync(activationCode, productName, uniqueMachineCode, licenseKey, null);
        }
        
        [System.Runtime.InteropServices.ComVisible(true)]
        public void ActivateProductAsync(string activationCode, string productName, string uniqueMachineCode, string licenseKey, object userState) {
            if ((this.ActivateProductOperationCompleted == null)) {
                this.ActivateProductOperationCompleted = new System.Threading.SendOrPostCallback(this.OnActivateProductOperationCompleted);
            }
            this.InvokeAsync("ActivateProduct", new object[] {
                        activationCode,
                        productName,
                        uniqueMachineCode,
                        licenseKey}, this.ActivateProductOperationCompleted, userState);
        }
        
        private void OnActivateProductOperationCompleted(object arg) {
            if ((this.ActivateProductCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ActivateProductCompleted(this, new System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Runtime.InteropServices.ComVisible(true)]
        public new void CancelAsync(object userState) {
            base.CancelAsync(userState);
        }
        
        private bool IsLocalFileSystemWebService(string url) {
            if (((url == null) 
                        || (url == string.Empty))) {
                return false;
            }
            System.Uri wsUri = new System.Uri(url);
            if (((wsUri.Port >= 1024) 
                        && (string.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) == 0))) {
                return true;
            }
            return false;
        }
    }
}

namespace DraroTro.Library.DraroTro.ProductActivation {
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")]
    public delegate void ActivateProductCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
}
