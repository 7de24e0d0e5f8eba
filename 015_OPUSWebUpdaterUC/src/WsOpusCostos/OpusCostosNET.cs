namespace OPUSWebUpdaterUC.WsOpusCostos {
    using System.ComponentModel;
    using System.Data;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    /// <summary>
    /// Client of the prices web service (SOAP 1.1, document/literal): the two operations the updater calls. Its
    /// address comes from the settings (Properties.Settings).
    /// </summary>
    [WebServiceBinding(Name = "OpusCostosNETSoap", Namespace = "http://tempuri.org/")]
    public partial class OpusCostosNET : SoapHttpClientProtocol {

        public OpusCostosNET() {
            this.Url = global::OPUSWebUpdaterUC.Properties.Settings.Default.OPUSWebUpdaterUC_WsOpusCostos_OpusCostosNET;
        }

        /// <summary>Items (table 0: Clave, description, price) and their documents (table 1: id, Clave_Opus) of the codes.</summary>
        [SoapDocumentMethod("http://tempuri.org/InsumosData", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public DataSet InsumosData(string[] codes, int countryId, string[] regions, out string msg) {
            object[] results = this.Invoke("InsumosData", new object[] { codes, countryId, regions });
            msg = (string)results[1];
            return (DataSet)results[0];
        }

        /// <summary>The files of the documents, in the order of the ids, and their names.</summary>
        [SoapDocumentMethod("http://tempuri.org/FileTransferById", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlArrayItem(DataType = "base64Binary")]
        public byte[][] FileTransferById(int[] ids, out string[] names) {
            object[] results = this.Invoke("FileTransferById", new object[] { ids });
            names = (string[])results[1];
            return (byte[][])results[0];
        }
    }

    public partial class NoRecordsCompletedEventArgs : AsyncCompletedEventArgs {
        internal NoRecordsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { }
    }

    public partial class CountriesAndRegionsXCompletedEventArgs : AsyncCompletedEventArgs {
        internal CountriesAndRegionsXCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { }
    }

    public partial class InsumosDataCompletedEventArgs : AsyncCompletedEventArgs {
        internal InsumosDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { }
    }

    public partial class FileTransferByIdCompletedEventArgs : AsyncCompletedEventArgs {
        internal FileTransferByIdCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { }
    }

    public partial class FileTransferCompletedEventArgs : AsyncCompletedEventArgs {
        internal FileTransferCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { }
    }
}
