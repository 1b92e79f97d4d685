using System;
using System.IO;
using System.Linq;
using JalroTo.QuickSMS;
using Xunit;

namespace Tests.JalroToQuickSMS
{
    /// <summary>
    /// Against the SMS gateway stand-in (stubs/sms-gateway, started by scripts/services.sh); the
    /// setting QuickSMSGateway in the test config points the client at it. The stand-in appends what
    /// it accepts to /tmp/sms-gateway/sent.txt: number, sender id, message, request id.
    /// </summary>
    // A collection named to run before "MdiTrading": once System.Web has swapped its configuration in
    // (019's SOAP client does), the client reads no QuickSMSGateway setting.
    [Collection("JalroTo QuickSMS")]
    public class SMSClientTests
    {
        const string Record = "/tmp/sms-gateway/sent.txt";

        static string[] Recorded(string reqId) =>
            File.ReadAllLines(Record).Where(l => l.EndsWith("\t" + reqId)).ToArray();

        [Fact]
        public void SingleSendReachesTheGateway()
        {
            Response r = new SMSClient("demo", "demo123", "TRADNG").Send("9800000101", "Order 7 filled: 50 @ 99.5 & done");
            Assert.Equal(0, r.ErrorCode);
            Assert.Equal(new[] { "9800000101\tTRADNG\tOrder 7 filled: 50 @ 99.5 & done\t" + r.RequestId }, Recorded(r.RequestId));
        }

        [Fact]
        public void CsvUploadSendsEveryLine()
        {
            string csv = Path.GetTempFileName();
            File.WriteAllText(csv, "9800000102,\"Margin call, top up\"\r\n9800000103,\"Limit raised\"\r\n");
            Response r = new SMSClient("demo", "demo123", "TRADNG").Send(csv);
            File.Delete(csv);
            Assert.Equal(0, r.ErrorCode);
            Assert.Equal(new[] { "9800000102\tTRADNG\tMargin call, top up\t" + r.RequestId, "9800000103\tTRADNG\tLimit raised\t" + r.RequestId },
                         Recorded(r.RequestId));
        }

        [Fact]
        public void FailureReplyGivesErrorCode2000()
        {
            Response r = new SMSClient("demo", "wrong", "TRADNG").Send("9800000104", "x");
            Assert.Equal(2000, r.ErrorCode);
            Assert.Equal("Invalid user or password", r.Message);
        }
    }
}
