// The summary web service of the chart data stand-in: POST /WsSummary.asmx, SOAP 1.1 document/literal,
// operation getScripEOD(exchange, fromDate, toDate, scripCode, series) as 019's WsSummary proxy calls it.
// Answers the daily bars of the price file whose token or symbol is the scrip code, from fromDate to toDate
// (yyyy-MM-dd, both included), as scripEOD rows (tranDate yyyy-MM-dd, openingRate, high, low,
// closingRate, volume). The exchange and series are not looked at: the price file holds one exchange.
using System;
using System.Globalization;
using System.IO;
using System.Net;
using System.Text;
using System.Xml;

partial class ChartServer
{
	const string Tempuri = "http://tempuri.org/";

	static void Soap(HttpListenerContext c, MemoryStream m)
	{
		XmlDocument req = new XmlDocument();
		req.Load(c.Request.InputStream);
		XmlNamespaceManager ns = new XmlNamespaceManager(req.NameTable);
		ns.AddNamespace("t", Tempuri);
		XmlNode op = req.SelectSingleNode("//t:getScripEOD", ns);
		Func<string, string> arg = n => { XmlNode x = op == null ? null : op.SelectSingleNode("t:" + n, ns); return x == null ? "" : x.InnerText.Trim(); };
		int token, from = DateArg(arg("fromDate")), to = DateArg(arg("toDate"));
		string code = arg("scripCode");
		int.TryParse(code, out token);
		StringBuilder sb = new StringBuilder();
		sb.Append("<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>");
		if (op == null) {
			c.Response.StatusCode = 500;
			sb.Append("<soap:Fault><faultcode>soap:Client</faultcode><faultstring>Unknown operation</faultstring></soap:Fault>");
		} else {
			sb.Append("<getScripEODResponse xmlns=\"" + Tempuri + "\"><getScripEODResult>");
			foreach (Bar b in bars.FindAll(b => (b.Token == token || b.Sym == code) && b.Time < 0 && b.Date >= from && b.Date <= to))
				sb.AppendFormat(CultureInfo.InvariantCulture,
					"<scripEOD><tranDate>{0:0000}-{1:00}-{2:00}</tranDate><openingRate>{3}</openingRate><high>{4}</high><low>{5}</low><closingRate>{6}</closingRate><volume>{7}</volume></scripEOD>",
					b.Date / 10000, b.Date / 100 % 100, b.Date % 100, (decimal)b.O, (decimal)b.H, (decimal)b.L, (decimal)b.C, b.V);
			sb.Append("</getScripEODResult></getScripEODResponse>");
		}
		sb.Append("</soap:Body></soap:Envelope>");
		c.Response.ContentType = "text/xml; charset=utf-8";
		byte[] t = Encoding.UTF8.GetBytes(sb.ToString()); m.Write(t, 0, t.Length);
	}

	// yyyy-MM-dd as yyyymmdd; anything else as 0.
	static int DateArg(string s)
	{
		DateTime d;
		return DateTime.TryParseExact(s, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, out d) ? d.Year * 10000 + d.Month * 100 + d.Day : 0;
	}
}
