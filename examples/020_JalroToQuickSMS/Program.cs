using System;
using System.Configuration;
using JalroTo.QuickSMS;

namespace QuickSMSExample
{
    /// <summary>
    /// Example host of JalroTo.QuickSMS.SMSClient: sends a single SMS, one message to several
    /// numbers, a batch, a CSV file and a group message, and lists the gateway's groups.
    /// Optional arguments: proxy host and port (SetProxy).
    /// </summary>
    static class Program
    {
        static void Main(string[] args)
        {
            SMSClient client = new SMSClient(ConfigurationManager.AppSettings["QuickSMSUser"],
                ConfigurationManager.AppSettings["QuickSMSPassword"], ConfigurationManager.AppSettings["QuickSMSSenderId"]);
            if (args.Length == 2)
                client.SetProxy(args[0], int.Parse(args[1]));

            Show("Send(number, msg)", client.Send("9800000001", "Order 1042 executed: 100 @ 251.50"));
            Show("Send(numbers[], msg)", client.Send(new[] { "9800000001", "9800000002" }, "Market closes early today"));
            Show("Send(Message[])", client.Send(new[] { new Message("9800000003", "Limit raised to 5,00,000"),
                                                         new Message("9800000004", "Limit cut to 1,00,000") }));
            Show("Send(csvPath)", client.Send(AppDomain.CurrentDomain.BaseDirectory + "QuickSMSExample.csv"));
            foreach (string group in client.GetGroups())
                Show("SendToGroup(" + group + ")", client.SendToGroup(group, "Settlement holiday tomorrow"));
        }

        static void Show(string call, Response r)
        {
            Console.WriteLine("{0}: ErrorCode={1} Message={2} RequestId={3}", call, r.ErrorCode, r.Message, r.RequestId);
        }
    }
}
