// Stand-in for the logger's WiFi module, which Form_WIFI reads: a TCP server that sends one line of
// "KEY=VALUE" pairs ending in \n per sample to each client, CH1..CH38, ALARM1..ALARM4 (ON/OFF),
// MILLIS and TIME, e.g. "CH1=10.5;...;CH38=3;ALARM1=OFF;...;MILLIS=200;TIME=12:00:00".
// Usage: mono WifiModule.exe [--address 127.0.0.1] [--port 9000] [--interval 200] [--file data.txt]
// With --file, each line of the file is a sample: up to 38 channel values then up to 4 alarms (ON/OFF
// or 1/0), separated by blanks or tabs ('#' starts a comment); the samples are sent in turn and
// repeated. Without it, values are generated (channel n swings around 10*n) and the alarms switch:
// every 25 samples the next alarm turns on, one at a time, with a block of none between rounds.
// Port 0 takes a free port; the first line on stdout says where it listens. A client that connects
// and leaves at once (the program's network scan) is simply dropped.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

static class WifiModule
{
    static int interval = 200;
    static List<string[]> samples;

    static void Main(string[] args)
    {
        var address = IPAddress.Loopback;
        int port = 9000;
        for (int i = 0; i + 1 < args.Length; i += 2)
        {
            switch (args[i])
            {
                case "--address": address = IPAddress.Parse(args[i + 1]); break;
                case "--port": port = int.Parse(args[i + 1]); break;
                case "--interval": interval = int.Parse(args[i + 1]); break;
                case "--file":
                    samples = File.ReadAllLines(args[i + 1])
                        .Select(l => l.Split('#')[0].Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries))
                        .Where(t => t.Length > 0).ToList();
                    break;
                default: throw new ArgumentException("unknown option " + args[i]);
            }
        }
        var listener = new TcpListener(address, port);
        listener.Start();
        Console.WriteLine("WiFi module listening on " + listener.LocalEndpoint);
        while (true)
        {
            var client = listener.AcceptTcpClient();
            new Thread(() => Serve(client)) { IsBackground = true }.Start();
        }
    }

    static void Serve(TcpClient client)
    {
        var clock = System.Diagnostics.Stopwatch.StartNew();
        try
        {
            using (client)
            {
                var stream = client.GetStream();
                for (int k = 0; ; k++)
                {
                    var line = Line(k, clock.ElapsedMilliseconds) + "\n";
                    var bytes = Encoding.UTF8.GetBytes(line);
                    stream.Write(bytes, 0, bytes.Length);
                    Thread.Sleep(interval);
                }
            }
        }
        catch (IOException)
        {
            // the client went away
        }
    }

    static string Line(int k, long millis)
    {
        var pairs = new List<string>();
        if (samples != null)
        {
            var tokens = samples[k % samples.Count];
            for (int i = 0; i < tokens.Length && i < 42; i++)
            {
                if (i < 38)
                    pairs.Add("CH" + (i + 1) + "=" + tokens[i]);
                else
                    pairs.Add("ALARM" + (i - 37) + "=" + (tokens[i] == "1" || tokens[i] == "ON" ? "ON" : "OFF"));
            }
        }
        else
        {
            for (int n = 1; n <= 38; n++)
                pairs.Add("CH" + n + "=" + (10 * n + 5 * Math.Sin(2 * Math.PI * k / 50 + n)).ToString("0.000", CultureInfo.InvariantCulture));
            for (int n = 1; n <= 4; n++)
                pairs.Add("ALARM" + n + "=" + ((k / 25) % 5 == n ? "ON" : "OFF"));
        }
        pairs.Add("MILLIS=" + millis);
        pairs.Add("TIME=" + DateTime.Now.ToString("HH:mm:ss"));
        return string.Join(";", pairs);
    }
}
