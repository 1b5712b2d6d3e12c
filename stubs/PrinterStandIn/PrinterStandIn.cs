// Stand-in for a TSPL label printer (a device that can't be had here).
// It listens on 127.0.0.1 at --port, and reads and writes the serial device at --serial (one end
// of a pty pair made with socat stands for the Bluetooth link). Every byte it receives is
// appended to the --record file. It answers:
//   ~!T            its --name
//   ~!F            the names of the files it was sent with DOWNLOAD, each ending CR, then 0x1A
//   ESC !?         one status byte: 0 ready, or what --status or the operator set
// Its operator types on standard input:
//   status N       the status byte from now on
//   PROMPT=INPUT   keypad data to every link: ~#PROMPT~&, 0x01 where INPUT is digits only, INPUT, CR LF
// mono PrinterStandIn.exe --port 9100 [--serial /tmp/ttyPrinter] --record run.prn [--name TSC-TDP] [--status 0]
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace PrinterStandIn
{
    class Link
    {
        public Stream Stream;
    }

    static class Program
    {
        static readonly object gate = new object();
        static readonly List<string> files = new List<string>();
        static readonly List<Link> links = new List<Link>();
        static byte status;
        static string name = "TSPL-STANDIN";
        static Stream record;
        static readonly Encoding latin1 = Encoding.GetEncoding(28591);
        static readonly Regex download = new Regex("^DOWNLOAD\\s*(?:[A-Z],)?\"([^\"]*)\",(\\d+),");

        static int Main(string[] args)
        {
            int port = 0;
            string serial = null, recordPath = null;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[i + 1]); break;
                    case "--serial": serial = args[i + 1]; break;
                    case "--record": recordPath = args[i + 1]; break;
                    case "--name": name = args[i + 1]; break;
                    case "--status": status = byte.Parse(args[i + 1]); break;
                }
            }
            if (recordPath == null || (port == 0 && serial == null))
            {
                Console.Error.WriteLine("PrinterStandIn --port N [--serial PATH] --record FILE [--name NAME] [--status N]");
                return 2;
            }
            record = new FileStream(recordPath, FileMode.Append, FileAccess.Write, FileShare.ReadWrite);

            if (port != 0)
            {
                var listener = new TcpListener(IPAddress.Loopback, port);
                listener.Start();
                new Thread(() =>
                {
                    while (true)
                    {
                        var client = listener.AcceptTcpClient();
                        Serve(client.GetStream());
                    }
                }) { IsBackground = true }.Start();
            }
            if (serial != null)
                Serve(new FileStream(serial, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1));

            Console.WriteLine("ready");
            string line;
            while ((line = Console.ReadLine()) != null)
                Operator(line.Trim());
            // Without an operator it goes on serving its links.
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }

        static void Operator(string line)
        {
            if (line.StartsWith("status "))
            {
                status = byte.Parse(line.Substring(7));
                return;
            }
            int eq = line.IndexOf('=');
            if (eq < 0) return;
            string prompt = line.Substring(0, eq), input = line.Substring(eq + 1);
            var data = new List<byte>(latin1.GetBytes("~#" + prompt + "~&"));
            if (input.Length > 0 && input.All(char.IsDigit)) data.Add(1);
            data.AddRange(latin1.GetBytes(input + "\r\n"));
            lock (gate)
                foreach (var link in links) Send(link, data.ToArray());
        }

        static void Serve(Stream stream)
        {
            var link = new Link { Stream = stream };
            lock (gate) links.Add(link);
            new Thread(() => Read(link)) { IsBackground = true }.Start();
        }

        static void Send(Link link, byte[] data)
        {
            try
            {
                link.Stream.Write(data, 0, data.Length);
                link.Stream.Flush();
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
        }

        static void Read(Link link)
        {
            var pending = new List<byte>();
            var buf = new byte[4096];
            try
            {
                int n;
                while ((n = link.Stream.Read(buf, 0, buf.Length)) > 0)
                {
                    lock (gate)
                    {
                        record.Write(buf, 0, n);
                        record.Flush();
                        for (int i = 0; i < n; i++) pending.Add(buf[i]);
                        Process(link, pending);
                    }
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            lock (gate) links.Remove(link);
        }

        // Takes every whole command off the front of pending and answers the queries.
        static void Process(Link link, List<byte> pending)
        {
            while (pending.Count > 0)
            {
                if (pending.Count >= 3 && pending[0] == 0x7E && pending[1] == 0x21)
                {
                    if (pending[2] == (byte)'T') Send(link, latin1.GetBytes(name));
                    if (pending[2] == (byte)'F')
                    {
                        var reply = string.Concat(files.Select(f => f + "\r"));
                        Send(link, latin1.GetBytes(reply + "\x1A"));
                    }
                    pending.RemoveRange(0, 3);
                    continue;
                }
                if (pending.Count >= 3 && pending[0] == 0x1B && pending[1] == 0x21)
                {
                    if (pending[2] == (byte)'?') Send(link, new[] { status });
                    pending.RemoveRange(0, 3);
                    continue;
                }
                if ((pending[0] == 0x7E || pending[0] == 0x1B) && pending.Count < 3) return;

                string text = latin1.GetString(pending.ToArray(), 0, Math.Min(pending.Count, 300));
                var m = download.Match(text);
                if (m.Success)
                {
                    int total = m.Length + int.Parse(m.Groups[2].Value);
                    if (pending.Count < total) return;
                    if (!files.Contains(m.Groups[1].Value)) files.Add(m.Groups[1].Value);
                    pending.RemoveRange(0, total);
                    continue;
                }
                if ("DOWNLOAD".StartsWith(text.Substring(0, Math.Min(text.Length, 8))) && !text.Contains("\n")) return;

                int end = pending.IndexOf((byte)'\n');
                if (end < 0) return;
                pending.RemoveRange(0, end + 1);
            }
        }
    }
}
