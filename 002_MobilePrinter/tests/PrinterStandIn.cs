using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace MobilePrinter.Tests
{
    /// <summary>
    /// Runs stubs/PrinterStandIn on a free loopback port (or the one given) and on one end of a
    /// socat pty pair; SerialPort names the library's end.
    /// </summary>
    sealed class PrinterStandIn : IDisposable
    {
        public readonly int Port;
        /// <summary>
        /// Path of the library-side pty link, passed to the Bluetooth link as its port name.
        /// </summary>
        public readonly string SerialPort;
        readonly string folder, recordPath;
        readonly Process printer, socat;

        public PrinterStandIn(string name = "TSC-TEST", int port = 0, bool answering = true)
        {
            // A fresh folder per instance keeps the record file and pty links of separate tests
            // apart.
            folder = Path.Combine(Path.GetTempPath(), "printer-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            recordPath = Path.Combine(folder, "record.prn");
            SerialPort = Path.Combine(folder, "lib");
            string printerSide = Path.Combine(folder, "printer");
            socat = Start("socat", string.Format("pty,raw,echo=0,link={0} pty,raw,echo=0,link={1}", SerialPort, printerSide));
            // Waits up to 100 × 50 ms, about 5 s, for socat to create both links.
            for (int i = 0; i < 100 && !(File.Exists(SerialPort) && File.Exists(printerSide)); i++) Thread.Sleep(50);

            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            Port = port;
            if (!answering) return;
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PrinterStandIn.exe");
            printer = Start("mono", string.Format("\"{0}\" --port {1} --serial {2} --record {3} --name {4}", exe, port, printerSide, recordPath, name));
            printer.StandardOutput.ReadLine();
        }

        static Process Start(string file, string arguments)
        {
            var info = new ProcessStartInfo(file, arguments)
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true
            };
            // Child processes start with LD_PRELOAD removed from their environment.
            info.EnvironmentVariables.Remove("LD_PRELOAD");
            return Process.Start(info);
        }

        /// <summary>What the printer's operator types.</summary>
        public void Operator(string line)
        {
            printer.StandardInput.WriteLine(line);
            printer.StandardInput.Flush();
            Thread.Sleep(200);
        }

        /// <summary>Everything the printer received so far, once it holds expected.</summary>
        public string Record(string expected = "")
        {
            string text = "";
            // Up to 50 reads, 100 ms apart. If expected never appears, the last text read is
            // returned so the caller's assert shows it.
            for (int i = 0; i < 50; i++)
            {
                using (var f = new FileStream(recordPath, FileMode.OpenOrCreate, FileAccess.Read, FileShare.ReadWrite))
                using (var r = new StreamReader(f, Encoding.GetEncoding(28591)))
                    text = r.ReadToEnd();
                if (text.Contains(expected)) break;
                Thread.Sleep(100);
            }
            return text;
        }

        public void Dispose()
        {
            foreach (var p in new[] { printer, socat }.Where(p => p != null))
            {
                // Kill throws InvalidOperationException for a process that has already exited.
                // That is ignored so the folder is still deleted.
                try { p.Kill(); p.WaitForExit(2000); } catch (InvalidOperationException) { }
            }
            Directory.Delete(folder, true);
        }
    }
}
