// Stand-in for the cloud service that Form_WIFI pushes to (its cloudServer setting, by default the
// literal https://blynk.cloud): a local HTTP server for the batch update
// GET /external/api/batch/update?token=T&V1=10.5&V52=1... It records each update it gets as one line
// "update token=T V1=10.5 V52=1" on stdout (and in the --log file, if given) and answers 200; an
// update without a token gets 400 "Invalid token.", any other path 404.
// Usage: mono CloudService.exe [--port 8080] [--log updates.txt]; port 0 takes a free port. The first
// line on stdout gives the address to put into the cloudServer setting.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;

static class CloudService
{
    static void Main(string[] args)
    {
        int port = 8080;
        string log = null;
        for (int i = 0; i + 1 < args.Length; i += 2)
        {
            switch (args[i])
            {
                case "--port": port = int.Parse(args[i + 1]); break;
                case "--log": log = args[i + 1]; break;
                default: throw new ArgumentException("unknown option " + args[i]);
            }
        }
        if (port == 0)
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
        }
        var server = "http://127.0.0.1:" + port;
        var listener = new HttpListener();
        listener.Prefixes.Add(server + "/");
        listener.Start();
        Console.WriteLine("Cloud service listening on " + server);
        while (true)
        {
            var context = listener.GetContext();
            var request = context.Request;
            int status = 200;
            string answer = "";
            if (request.Url.AbsolutePath != "/external/api/batch/update")
            {
                status = 404;
                answer = "Not found.";
            }
            else if (string.IsNullOrEmpty(request.QueryString["token"]))
            {
                status = 400;
                answer = "Invalid token.";
            }
            else
            {
                var q = request.QueryString;
                var line = "update token=" + q["token"] + string.Concat(q.AllKeys.Where(k => k != "token").Select(k => " " + k + "=" + q[k]));
                Console.WriteLine(line);
                if (log != null) File.AppendAllText(log, line + Environment.NewLine);
            }
            var body = Encoding.UTF8.GetBytes(answer);
            context.Response.StatusCode = status;
            context.Response.OutputStream.Write(body, 0, body.Length);
            context.Response.Close();
        }
    }
}
