using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using MobilePrinter;
using MobilePrinter.BarcodePrinter;
using MobilePrinter.Connectivity;
using Xunit;

namespace MobilePrinter.Tests
{
    public class LinkTests
    {
        /// <summary>
        /// The last Bluetooth test stores the port under this HKLM key, in a Printer subkey with
        /// value Port. After that, Connect without port names succeeds.
        /// </summary>
        const string RegisteredPorts = @"Software\Microsoft\Bluetooth\Serial\Ports";

        static void Label()
        {
            // Builds a one-line label in the shared buffer for the link's Print to send.
            SystemSetup.ClearCommandBuffer();
            SystemSetup.Unit(MeasurementUnitSystem.dot, PrinterResolution.dpi203);
            SystemSetup.ClearImageBuffer();
            Drawing.Text(10, 10, PrinterFontType.Font2, Rotation.Rotation0, 1, 1, "LINK");
            SystemSetup.PrintLabels(1);
        }

        /// <summary>The five StatusPolling queries over one link, against a printer that holds A.BAS.</summary>
        static void Poll(object link, PrinterStandIn printer, string name)
        {
            Assert.Equal(name, StatusPolling.GetPrinterName(link));
            var files = StatusPolling.GetFileList(link);
            // GetFileList returns a list and a count. Only the first count entries are compared.
            Assert.Equal(new[] { "A.BAS" }, files.items.Take(files.count));
            Assert.Equal(1, StatusPolling.GetFormList(link).count);
            printer.Operator("Qty=12");
            var prompt = StatusPolling.GetPromptData(link);
            Assert.True(prompt.successful);
            Assert.Equal("Qty|12", prompt.promptString + "|" + prompt.inputString);
            Assert.Equal("Ready", StatusPolling.GetStatus(link));
        }

        static string Received(StructReceiveData data)
        {
            Assert.True(data.successful);
            // Only data.count bytes of the receive buffer hold the reply.
            return Encoding.Default.GetString(data.buf, 0, data.count);
        }

        [Fact]
        public void Ethernet_link_connects_prints_and_asks_the_printer()
        {
            using (var printer = new PrinterStandIn("TSC-ETH"))
            {
                var link = new Ethernet();
                bool connected = false;
                // ShowConnectedPrinterName.YES shows one message box, captioned "Ethernet
                // Message". Dialogs.While closes it and records the caption.
                var shown = Dialogs.While(() => connected = link.Connect("127.0.0.1", printer.Port, ShowConnectedPrinterName.YES));
                Assert.True(connected);
                Assert.Equal(new[] { "Ethernet Message" }, shown);

                Label();
                Assert.True(link.Print());
                // 22 is the full length of the string, so the whole download command is sent.
                Assert.True(link.SendData(Encoding.Default.GetBytes("DOWNLOAD \"A.BAS\",3,CLS"), 0, 22));
                Assert.True(link.SendData("SOUND 1,100\r\n"));
                // This three-byte query is sent without a return check. Per the next assert, the
                // reply read back is the printer's name.
                link.SendData(new byte[] { 0x7E, 0x21, 0x54 }, 0, 3);
                Assert.Equal("TSC-ETH", Received(link.ReceiveData()));
                // Record waits until "SOUND" has arrived. The expected text shows that the label,
                // the download and the string follow each other with nothing added between them
                // over Ethernet.
                Assert.Contains("TEXT 10, 10, \"2\", 0, 1, 1, \"LINK\"\r\nPRINT 1\r\nDOWNLOAD \"A.BAS\",3,CLSSOUND 1,100\r\n", printer.Record("SOUND"));

                Poll(link, printer, "TSC-ETH");
                Assert.True(link.Close());
                Assert.False(link.IsConnected);
            }
        }

        [Fact]
        public void Ethernet_connect_without_a_port_takes_9600()
        {
            using (var printer = new PrinterStandIn("TSC-9600", 9600))
            {
                var link = new Ethernet();
                Assert.True(link.Connect("127.0.0.1", ShowConnectedPrinterName.NO));
                link.Close();
            }
        }

        [Fact]
        public void Bluetooth_link_connects_prints_and_asks_the_printer()
        {
            using (var printer = new PrinterStandIn("TSC-BT"))
            {
                var link = new Bluetooth();
                bool connected = false;
                // The same pty path is used as both the reply port and the command port.
                var shown = Dialogs.While(() => connected = link.Connect(printer.SerialPort, printer.SerialPort, ShowConnectedPrinterName.YES));
                Assert.True(connected);
                Assert.Equal(new[] { "Bluetooth Message" }, shown);

                Label();
                Assert.True(link.Print());
                Assert.True(link.SendData(Encoding.Default.GetBytes("DOWNLOAD \"A.BAS\",3,CLS"), 0, 22));
                // Over Bluetooth, the string method appends "\n", as the recorded "SOUND 1,100\n"
                // shows.
                Assert.True(link.SendData("SOUND 1,100"));
                link.SendData(new byte[] { 0x7E, 0x21, 0x54 }, 0, 3);
                // The pause gives the printer's reply time to come back over the pty before
                // ReceiveData reads it.
                Thread.Sleep(500);
                Assert.Equal("TSC-BT", Received(link.ReceiveData()));
                Assert.Contains("PRINT 1\r\nDOWNLOAD \"A.BAS\",3,CLSSOUND 1,100\n", printer.Record("SOUND"));

                Poll(link, printer, "TSC-BT");
                // About shows a single box captioned "Info", and Close then shows "Bluetooth
                // Message".
                Assert.Equal(new[] { "Info" }, Dialogs.While(link.About));
                bool closed = false;
                Assert.Equal(new[] { "Bluetooth Message" }, Dialogs.While(() => closed = link.Close()));
                Assert.True(closed);
                Assert.False(link.IsConnected);
            }
        }

        [Fact]
        public void Bluetooth_ports_come_from_the_dialog_until_the_registry_holds_them()
        {
            using (var printer = new PrinterStandIn("TSC-PORTS"))
            {
                var link = new Bluetooth();
                bool connected = false;
                var shown = Dialogs.While(() => connected = link.Connect(ShowConnectedPrinterName.YES), dialog =>
                {
                    if (dialog.Text != "Select Port number") return false;
                    foreach (var list in Dialogs.All(dialog).OfType<ComboBox>())
                    {
                        list.Items.Add(printer.SerialPort);
                        list.SelectedItem = printer.SerialPort;
                    }
                    Dialogs.All(dialog).OfType<Button>().First(b => b.Text == "OK").PerformClick();
                    return true;
                });
                Assert.True(connected);
                Assert.True(link.IsConnected);
                Assert.Equal(new[] { "Info", "Select Port number", "Bluetooth Message" }, shown);
                Dialogs.While(() => link.Close());

                // Shown again, the lists hold each port once and the remembered port is no longer
                // among them: OK refuses the ports and nothing is connected.
                int placeholders = 0;
                shown = Dialogs.While(() => connected = link.Connect(ShowConnectedPrinterName.YES), dialog =>
                {
                    if (dialog.Text != "Select Port number") return false;
                    // Counts "NO SELECTED" entries over both lists. The assert expects one per
                    // list.
                    placeholders = Dialogs.All(dialog).OfType<ComboBox>().Sum(list => list.Items.Cast<object>().Count(item => (string)item == "NO SELECTED"));
                    var ok = Dialogs.All(dialog).OfType<Button>().First(b => b.Text == "OK");
                    // If OK is disabled, false is returned and the dialog is closed. In either
                    // case the expected result is error #0005 and no connection.
                    if (!ok.Enabled) return false;
                    ok.PerformClick();
                    return true;
                });
                Assert.Equal(2, placeholders);
                Assert.Equal(new[] { "Info", "Select Port number", "Bluetooth Error #0005" }, shown);
                Assert.False(connected);
                Assert.False(link.IsConnected);

                using (var key = Registry.LocalMachine.CreateSubKey(RegisteredPorts + @"\Printer"))
                    key.SetValue("Port", printer.SerialPort + "\0");
                try
                {
                    link = new Bluetooth();
                    Assert.True(link.Connect(ShowConnectedPrinterName.NO));
                    bool again = false;
                    Dialogs.While(() => again = link.Reconnect(ShowConnectedPrinterName.NO));
                    Assert.True(again);
                    Assert.Equal("TSC-PORTS", StatusPolling.GetPrinterName(link));
                    Dialogs.While(() => link.Close());
                }
                finally
                {
                    // The whole Bluetooth subtree is removed, not just the Printer key. This runs
                    // in finally so a failed assert leaves no registry entry behind.
                    Registry.LocalMachine.DeleteSubKeyTree(@"Software\Microsoft\Bluetooth");
                }
            }
        }

        [Fact]
        public void Bluetooth_link_fails_where_no_printer_answers()
        {
            // answering: false starts only the pty pair, so nothing on the printer side ever
            // replies.
            using (var silent = new PrinterStandIn(answering: false))
            {
                var link = new Bluetooth();
                bool connected = true;
                var shown = Dialogs.While(() => connected = link.Connect(silent.SerialPort, silent.SerialPort, ShowConnectedPrinterName.YES));
                Assert.False(connected);
                // A silent printer gives an error box and then the usual message. DataIn must be
                // closed afterwards, not left open.
                Assert.Equal(new[] { "Bluetooth Error #0001", "Bluetooth Message" }, shown);
                Assert.False(link.DataIn.IsOpen);

                // The reply port opens, the command port does not: the reply port is let go.
                Assert.False(link.Connect(silent.SerialPort, silent.SerialPort + "-none", ShowConnectedPrinterName.NO));
                // Even when only the command port fails to open, the reply port must end up
                // closed.
                Assert.False(link.DataIn.IsOpen);
            }
        }
    }
}
