using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;
using System.Xml.Serialization;
using Lormetro.Core;
using System.Threading;
using System.Runtime.CompilerServices;
using Lormetro.Client.net2.Properties;

namespace Lormetro.Client.net2.Services {
    [GeneratedCode("System.Web.Services", "4.0.30319.17929"), DebuggerStepThrough, DesignerCategory("code"),
     WebServiceBinding(Name = "ProductKeyActivationServiceSoap", Namespace = "http://tempuri.org/")]
    public class ProductKeyActivationService : SoapHttpClientProtocol {
        private SendOrPostCallback ActivateKeyOperationCompleted;

        private SendOrPostCallback RegisterCustomerAndGenerateTrialOperationCompleted;

        private SendOrPostCallback RegisterCustomerAndGenerateTrial2OperationCompleted;

        private bool useDefaultCredentialsSetExplicitly;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public ProductKeyActivationService() {
            Url = Settings.Default.Lormetro_Client_net2_Services_ProductKeyActivationService;
            if (IsLocalFileSystemWebService(Url)) {
                UseDefaultCredentials = true;
                useDefaultCredentialsSetExplicitly = false;
            } else {
                useDefaultCredentialsSetExplicitly = true;
            }
        }

        public new string Url {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get {
                return base.Url;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set {
                if (IsLocalFileSystemWebService(base.Url) && !useDefaultCredentialsSetExplicitly &&
                    !IsLocalFileSystemWebService(value)) {
                    base.UseDefaultCredentials = false;
                }
                base.Url = value;
            }
        }

        public new bool UseDefaultCredentials {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get {
                return base.UseDefaultCredentials;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set {
                base.UseDefaultCredentials = value;
                useDefaultCredentialsSetExplicitly = true;
            }
        }

        public event ActivateKeyCompletedEventHandler ActivateKeyCompleted;

        public event RegisterCustomerAndGenerateTrialCompletedEventHandler RegisterCustomerAndGenerateTrialCompleted;

        public event RegisterCustomerAndGenerateTrial2CompletedEventHandler RegisterCustomerAndGenerateTrial2Completed;

        [MethodImpl(MethodImplOptions.NoInlining), SoapDocumentMethod("http://tempuri.org/ActivateKey",
                                                                      RequestNamespace = "http://tempuri.org/",
                                                                      ResponseNamespace = "http://tempuri.org/",
                                                                      Use = SoapBindingUse.Literal,
                                                                      ParameterStyle = SoapParameterStyle.Wrapped)]
        public KeyActivationInfo ActivateKey(string productKey, string clientThumbprint) {
            return
                ((KeyActivationInfo)(Invoke("ActivateKey", new object[] { productKey, clientThumbprint })[0]
                                        ));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ActivateKeyAsync(string productKey, string clientThumbprint) {
            ActivateKeyAsync(productKey, clientThumbprint, null);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ActivateKeyAsync(string productKey, string clientThumbprint, object userState) {
            if (ActivateKeyOperationCompleted == null) {
                ActivateKeyOperationCompleted = OnActivateKeyOperationCompleted;
            }
            InvokeAsync("ActivateKey", new object[] { productKey, clientThumbprint }, ActivateKeyOperationCompleted,
                        userState);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnActivateKeyOperationCompleted(object arg) {
            InvokeCompletedEventArgs invokeCompletedEventArgs = (InvokeCompletedEventArgs)arg;
            if (ActivateKeyCompleted != null) {
                ActivateKeyCompleted(this,
                                     new ActivateKeyCompletedEventArgs(invokeCompletedEventArgs.Results,
                                                                       invokeCompletedEventArgs.Error,
                                                                       invokeCompletedEventArgs.Cancelled,
                                                                       invokeCompletedEventArgs.UserState));
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining), SoapDocumentMethod("http://tempuri.org/RegisterCustomerAndGenerateTrial",
                                                                      RequestNamespace = "http://tempuri.org/",
                                                                      ResponseNamespace = "http://tempuri.org/",
                                                                      Use = SoapBindingUse.Literal,
                                                                      ParameterStyle = SoapParameterStyle.Wrapped)]
        public string RegisterCustomerAndGenerateTrial(string CustomerName, string CompanyName, string CustomerEmail,
                                                       string CustomerCountry, string CustomerCity, string CustomerZip,
                                                       string CustomerLocation, string CustomerPhone,
                                                       string CustomerJobTitle, string CustomerBirthday,
                                                       string CustomerAddress1, string CustomerAddress2,
                                                       string CustomerSource) {
            return
                ((string)(this.Invoke("RegisterCustomerAndGenerateTrial", new object[] { CustomerName, CompanyName, CustomerEmail, CustomerCountry, CustomerCity, CustomerZip, CustomerLocation, CustomerPhone, CustomerJobTitle, CustomerBirthday, CustomerAddress1, CustomerAddress2, CustomerSource })[0]
                                         ));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void RegisterCustomerAndGenerateTrialAsync(string CustomerName, string CompanyName, string CustomerEmail,
                                                          string CustomerCountry, string CustomerCity, string CustomerZip,
                                                          string CustomerLocation, string CustomerPhone,
                                                          string CustomerJobTitle, string CustomerBirthday,
                                                          string CustomerAddress1, string CustomerAddress2,
                                                          string CustomerSource) {
            this.RegisterCustomerAndGenerateTrialAsync(CustomerName, CompanyName, CustomerEmail, CustomerCountry,
                                                       CustomerCity, CustomerZip, CustomerLocation, CustomerPhone,
                                                       CustomerJobTitle, CustomerBirthday, CustomerAddress1,
                                                       CustomerAddress2, CustomerSource, null);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void RegisterCustomerAndGenerateTrialAsync(string CustomerName, string CompanyName, string CustomerEmail,
                                                          string CustomerCountry, string CustomerCity, string CustomerZip,
                                                          string CustomerLocation, string CustomerPhone,
                                                          string CustomerJobTitle, string CustomerBirthday,
                                                          string CustomerAddress1, string CustomerAddress2,
                                                          string CustomerSource, object userState) {
            if (RegisterCustomerAndGenerateTrialOperationCompleted == null) {
                RegisterCustomerAndGenerateTrialOperationCompleted = OnRegisterCustomerAndGenerateTrialOperationCompleted;
            }
            InvokeAsync("RegisterCustomerAndGenerateTrial", new object[] {
                                                                             CustomerName,
                                                                             CompanyName,
                                                                             CustomerEmail,
                                                                             CustomerCountry,
                                                                             CustomerCity,
                                                                             CustomerZip,
                                                                             CustomerLocation,
                                                                             CustomerPhone,
                                                                             CustomerJobTitle,
                                                                             CustomerBirthday,
                                                                             CustomerAddress1,
                                                                             CustomerAddress2,
                                                                             CustomerSource
                                                                         },
                        RegisterCustomerAndGenerateTrialOperationCompleted, userState);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnRegisterCustomerAndGenerateTrialOperationCompleted(object arg) {
            InvokeCompletedEventArgs invokeCompletedEventArgs = (InvokeCompletedEventArgs)arg;
            if (RegisterCustomerAndGenerateTrialCompleted != null) {
                RegisterCustomerAndGenerateTrialCompleted(this,
                                                          new RegisterCustomerAndGenerateTrialCompletedEventArgs
                                                              (invokeCompletedEventArgs.Results,
                                                               invokeCompletedEventArgs.Error,
                                                               invokeCompletedEventArgs.Cancelled,
                                                               invokeCompletedEventArgs.UserState));
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining), SoapDocumentMethod("http://tempuri.org/RegisterCustomerAndGenerateTrial2",
                                                                      RequestNamespace = "http://tempuri.org/",
                                                                      ResponseNamespace = "http://tempuri.org/",
                                                                      Use = SoapBindingUse.Literal,
                                                                      ParameterStyle = SoapParameterStyle.Wrapped)]
        public string RegisterCustomerAndGenerateTrial2(string CustomerName, string CompanyName, string CustomerEmail,
                                                        string CustomerCountry, string CustomerCity, string CustomerZip,
                                                        string CustomerLocation, string CustomerPhone,
                                                        string CustomerJobTitle, string CustomerBirthday,
                                                        string CustomerAddress1, string CustomerAddress2,
                                                        string CustomerSource) {
            return
                ((string)(this.Invoke("RegisterCustomerAndGenerateTrial2", new object[] { CustomerName, CompanyName, CustomerEmail, CustomerCountry, CustomerCity, CustomerZip, CustomerLocation, CustomerPhone, CustomerJobTitle, CustomerBirthday, CustomerAddress1, CustomerAddress2, CustomerSource })[0]
                                         ));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void RegisterCustomerAndGenerateTrial2Async(string CustomerName, string CompanyName,
                                                           string CustomerEmail, string CustomerCountry,
                                                           string CustomerCity, string CustomerZip,
                                                           string CustomerLocation, string CustomerPhone,
                                                           string CustomerJobTitle, string CustomerBirthday,
                                                           string CustomerAddress1, string CustomerAddress2,
                                                           string CustomerSource) {
            this.RegisterCustomerAndGenerateTrial2Async(CustomerName, CompanyName, CustomerEmail, CustomerCountry,
                                                        CustomerCity, CustomerZip, CustomerLocation, CustomerPhone,
                                                        CustomerJobTitle, CustomerBirthday, CustomerAddress1,
                                                        CustomerAddress2, CustomerSource, null);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void RegisterCustomerAndGenerateTrial2Async(string CustomerName, string CompanyName,
                                                           string CustomerEmail, string CustomerCountry,
                                                           string CustomerCity, string CustomerZip,
                                                           string CustomerLocation, string CustomerPhone,
                                                           string CustomerJobTitle, string CustomerBirthday,
                                                           string CustomerAddress1, string CustomerAddress2,
                                                           string CustomerSource, object userState) {
            if (RegisterCustomerAndGenerateTrial2OperationCompleted == null) {
                RegisterCustomerAndGenerateTrial2OperationCompleted = OnRegisterCustomerAndGenerateTrial2OperationCompleted;
            }
            InvokeAsync("RegisterCustomerAndGenerateTrial2", new object[] {
                                                                              CustomerName,
                                                                              CompanyName,
                                                                              CustomerEmail,
                                                                              CustomerCountry,
                                                                              CustomerCity,
                                                                              CustomerZip,
                                                                              CustomerLocation,
                                                                              CustomerPhone,
                                                                              CustomerJobTitle,
                                                                              CustomerBirthday,
                                                                              CustomerAddress1,
                                                                              CustomerAddress2,
                                                                              CustomerSource
                                                                          },
                        RegisterCustomerAndGenerateTrial2OperationCompleted, userState);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnRegisterCustomerAndGenerateTrial2OperationCompleted(object arg) {
            InvokeCompletedEventArgs invokeCompletedEventArgs = (InvokeCompletedEventArgs)arg;
            if (RegisterCustomerAndGenerateTrial2Completed != null) {
                RegisterCustomerAndGenerateTrial2Completed(this,
                                                           new RegisterCustomerAndGenerateTrial2CompletedEventArgs(
                                                               invokeCompletedEventArgs.Results,
                                                               invokeCompletedEventArgs.Error,
                                                               invokeCompletedEventArgs.Cancelled,
                                                               invokeCompletedEventArgs.UserState));
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public new void CancelAsync(object userState) {
            base.CancelAsync(userState);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool IsLocalFileSystemWebService(string url) {
            if (url == null || url == string.Empty) {
                return false;
            }
            Uri uri = new Uri(url);
            if (uri.Port >= 1024 &&
                string.Compare(uri.Host, "localHost", StringComparison.OrdinalIgnoreCase) == 0) {
                return true;
            }
            return false;
        }
    }
}
