// Client proxy of the summary web service (web reference "WebRefSummary") that the Graph window
// calls for a scrip's end-of-day rows: getScripEOD(exchange, from, to, scripCode, series) -> scripEOD[].
// The service's address comes from the app setting "WsSummaryUrl"; without it, the chart data
// server on this machine (stubs/chart-server, /WsSummary.asmx) answers.
using System;
using System.ComponentModel;
using System.Configuration;
using System.Threading;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace Trading.WebRefSummary
{
    [WebServiceBinding(Name = "WsSummarySoap", Namespace = "http://tempuri.org/")]
    public partial class WsSummary : SoapHttpClientProtocol
    {
        /// <summary>
        /// Created on the first asynchronous call and kept, so every later call reuses the same
        /// completion callback.
        /// </summary>
        private SendOrPostCallback getScripEODOperationCompleted;

        public WsSummary()
        {
            this.Url = ConfigurationManager.AppSettings["WsSummaryUrl"] ?? "http://127.0.0.1:8096/WsSummary.asmx";
        }

        public event getScripEODCompletedEventHandler getScripEODCompleted;

        /// <summary>
        /// Blocking call. Invoke sends a wrapped document-literal SOAP request whose element names
        /// are these parameter names, so renaming a parameter changes what the service receives.
        /// </summary>
        [SoapDocumentMethod("http://tempuri.org/getScripEOD", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public scripEOD[] getScripEOD(string exchange, string fromDate, string toDate, string scripCode, string series)
        {
            // Invoke answers one slot per return value and out parameter; slot 0 holds the
            // deserialized scripEOD array.
            object[] results = this.Invoke("getScripEOD", new object[] { exchange, fromDate, toDate, scripCode, series });
            return ((scripEOD[])(results[0]));
        }

        public void getScripEODAsync(string exchange, string fromDate, string toDate, string scripCode, string series)
        {
            this.getScripEODAsync(exchange, fromDate, toDate, scripCode, series, null);
        }

        /// <summary>
        /// Returns at once. userState comes back unchanged in the completed event's arguments,
        /// which lets a caller tell overlapping requests apart.
        /// </summary>
        public void getScripEODAsync(string exchange, string fromDate, string toDate, string scripCode, string series, object userState)
        {
            if ((this.getScripEODOperationCompleted == null))
            {
                this.getScripEODOperationCompleted = new SendOrPostCallback(this.OngetScripEODOperationCompleted);
            }
            this.InvokeAsync("getScripEOD", new object[] { exchange, fromDate, toDate, scripCode, series }, this.getScripEODOperationCompleted, userState);
        }

        /// <summary>
        /// Runs through the async operation that InvokeAsync captured, so a call started on the
        /// window's thread raises getScripEODCompleted on that thread.
        /// </summary>
        private void OngetScripEODOperationCompleted(object arg)
        {
            // With no handler attached, the reply, including any error, is dropped.
            if ((this.getScripEODCompleted != null))
            {
                InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
                this.getScripEODCompleted(this, new getScripEODCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }

    /// <summary>One trading day of a scrip; tranDate is yyyy-MM-dd.</summary>
    [Serializable]
    [XmlType(Namespace = "http://tempuri.org/")]
    public partial class scripEOD
    {
        public string tranDate;
        /// <summary>
        /// Prices arrive as decimal and volume as long, so the reply's XML values must parse as
        /// those types or the whole reply fails to deserialize.
        /// </summary>
        public decimal openingRate;
        public decimal high;
        public decimal low;
        public decimal closingRate;
        public long volume;
    }

    public delegate void getScripEODCompletedEventHandler(object sender, getScripEODCompletedEventArgs e);

    public partial class getScripEODCompletedEventArgs : AsyncCompletedEventArgs
    {
        private object[] results;

        internal getScripEODCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) :
            base(exception, cancelled, userState)
        {
            this.results = results;
        }

        public scripEOD[] Result
        {
            get
            {
                // Throws when the call failed or was cancelled, so read Result only after checking
                // Error or Cancelled, or inside a try.
                this.RaiseExceptionIfNecessary();
                // Slot 0 is the deserialized array, as in the blocking getScripEOD.
                return ((scripEOD[])(this.results[0]));
            }
        }
    }
}
