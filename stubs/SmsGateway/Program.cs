// STAND-IN: the SMS gateway that 009's SYTATIA_Alert_SendSMS sends its alert to (an HTTP GET with the
// recipient in "to" and the message in "text"). It listens on 127.0.0.1 and records each message it
// receives, one line "to<TAB>text" in the log file, and answers 200. It sends no SMS.
// Usage: SmsGateway.exe --port N --log FILE   (prints "Listening on http://127.0.0.1:N/")
using System;
using System.IO;
using System.Net;
using System.Text;

namespace SmsGatewayStandIn
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            int port = 8089;
            string log = "sms.log";
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
                else if (args[i] == "--log") log = args[i + 1];
            }
            var listener = new HttpListener();
            string prefix = "http://127.0.0.1:" + port + "/";
            listener.Prefixes.Add(prefix);
            listener.Start();
            Console.WriteLine("Listening on " + prefix);
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                string to = context.Request.QueryString["to"] ?? "", text = context.Request.QueryString["text"] ?? "";
                File.AppendAllText(log, to + "\t" + text + Environment.NewLine, new UTF8Encoding(false));
                Console.WriteLine("message to " + to + ": " + text);
                byte[] answer = Encoding.ASCII.GetBytes("OK");
                context.Response.OutputStream.Write(answer, 0, answer.Length);
                context.Response.Close();
            }
        }
    }
}
