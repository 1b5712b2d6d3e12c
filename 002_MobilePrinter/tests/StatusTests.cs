/*
 * Tests that StatusPolling and the SOLVOFEN Ethernet and Bluetooth ports exchange the expected
 * bytes with a PrinterStandIn reached over a loopback TCP port or its serial device. Each test
 * opens a link, drives the printer's side through Operator or reads back what it received through
 * Record, and checks the parsed result or the exact command text. Each link is opened inside the
 * using block and closed before the block ends.
 */
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using MobilePrinter;
using MobilePrinter.BarcodePrinter;
using MobilePrinter.Connectivity;
using MobilePrinter.SOLVOFENWinCE;
using Xunit;

namespace MobilePrinter.Tests
{
    public class StatusTests
    {
        /// <summary>
        /// Passes the printer's serial device as both arguments and fails the test at once if the
        /// link cannot be opened, so later assertions never run on a dead link.
        /// </summary>
        static Bluetooth Connect(PrinterStandIn printer)
        {
            var link = new Bluetooth();
            Assert.True(link.Connect(printer.SerialPort, printer.SerialPort, ShowConnectedPrinterName.NO));
            return link;
        }

        [Fact]
        public void File_list_gives_each_file_sent_and_form_list_only_BAS_files()
        {
            using (var printer = new PrinterStandIn())
            {
                var link = Connect(printer);
                var names = new[] { "A.BAS", "LOGO.PCX", "B.BAS", "FONT1.TTF", "ICON.BMP" };
                // Each line declares 2 data bytes, which are its own trailing CR LF, so the
                // printer's DOWNLOAD parser consumes exactly one line per file and records its
                // name.
                var files = Encoding.Default.GetBytes(string.Concat(names.Select(n => "DOWNLOAD \"" + n + "\",2,\r\n")));
                link.SendData(files, 0, files.Length);
                printer.Record("ICON");

                var list = StatusPolling.GetFileList(link);
                Assert.True(list.successful);
                // The items array may hold more slots than entries, so only the first count are
                // compared; the names must come back in the order they were sent.
                Assert.Equal(names, list.items.Take(list.count));
                Dialogs.While(() => StatusPolling.GetFileList(new Bluetooth()));
                var forms = StatusPolling.GetFormList(link);
                // Only A.BAS and B.BAS should survive from the same list, still in sent order;
                // PCX, TTF and BMP entries are dropped.
                Assert.Equal(new[] { "A.BAS", "B.BAS" }, forms.items.Take(forms.count));
                Dialogs.While(() => link.Close());
            }
        }

        [Fact]
        public void Prompt_data_gives_prompt_input_and_whether_only_numbers_were_asked()
        {
            using (var printer = new PrinterStandIn())
            {
                var link = Connect(printer);
                printer.Operator("Adet=25");
                var numbers = StatusPolling.GetPromptData(link);
                printer.Operator("Ad=Ali Veli");
                var text = StatusPolling.GetPromptData(link);
                var nothing = StatusPolling.GetPromptData(link);
                Dialogs.While(() => link.Close());

                // "25" is all digits and should read as NUMBER_ONLY, while "Ali Veli" contains a
                // space and should read as STRING_PRESENTATION.
                Assert.Equal(new object[] { "Adet", "25", (int)InputDataType.NUMBER_ONLY, true },
                    new object[] { numbers.promptString, numbers.inputString, numbers.dataType, numbers.successful });
                Assert.Equal(new object[] { "Ad", "Ali Veli", (int)InputDataType.STRING_PRESENTATION, true },
                    new object[] { text.promptString, text.inputString, text.dataType, text.successful });
                // A third poll with no new operator input must report failure rather than repeat
                // the last prompt.
                Assert.False(nothing.successful);
            }
        }

        [Fact]
        public void Status_byte_reads_as_the_printer_state()
        {
            using (var printer = new PrinterStandIn())
            {
                var link = Connect(printer);
                var states = new[] { "0", "1", "5", "11", "32", "128", "6" }.Select(status =>
                {
                    printer.Operator("status " + status);
                    return StatusPolling.GetStatus(link);
                }).ToArray();
                Dialogs.While(() => link.Close());
                // Bits combine into joined text: 5 is 1 plus 4, so Head Open joins Out of Paper.
                Assert.Equal(new[] { "Ready", "Head Open", "Head Open & Out of Paper", "Head Open & Out of Ribbon & Paper Jam",
                    "Printing", "Other Error", "Not Ready" }, states);
            }
        }

        [Fact]
        public void SOLVOFEN_Ethernet_commands_reach_the_printer()
        {
            string file = Path.GetTempFileName();
            File.WriteAllText(file, "FORM");
            using (var printer = new PrinterStandIn())
            {
                var port = new SOLVOFENEthernet();
                port.openport("127.0.0.1", printer.Port);
                // The fifth setup argument picks the sensor line: 1 gives BLINE here, while 0
                // gives GAP in the Bluetooth test.
                port.setup(50, 30, 4, 8, 1, 2, 0);
                port.clearbuffer();
                port.printerfont(10, 20, "3", 0, 1, 1, "TXT");
                port.barcode(10, 60, "128", 50, 1, 0, 2, 2, "ABC");
                port.printlabel(1, 2);
                port.sendcommand("SOUND 1,100\n");
                // Raw bytes pass through unchanged: 0x42 0x0A arrive as "B" and a newline.
                port.sendcommand(new byte[] { 0x42, 0x0A });
                port.formfeed();
                port.nobackfeed();
                port.downloadfile(file, "F.BAS");
                port.closeport();
                // The DOWNLOAD size 4 is the length of the file's content "FORM", which follows
                // the header directly.
                Assert.Equal("SIZE 50 mm, 30 mm\nSPEED 4\nDENSITY 8\nBLINE 2 mm, 0 mm\nCLS\nTEXT 10,20 ,\"3\" ,0 ,1 ,1 ,\"TXT\"\n" +
                    "BARCODE 10,60 ,\"128\" ,50 ,1 ,0 ,2 ,2 ,\"ABC\"\nPRINT 1, 2\nSOUND 1,100\nB\nFORMFEED\nSET TEAR OFF\n" +
                    "DOWNLOAD F,\"F.BAS\",4,FORM", printer.Record(",4,FORM"));
            }
            File.Delete(file);
        }

        [Fact]
        public void SOLVOFEN_Bluetooth_commands_reach_the_printer_and_its_status_comes_back()
        {
            string file = Path.GetTempFileName();
            File.WriteAllText(file, "FORM");
            using (var printer = new PrinterStandIn())
            {
                var port = new SOLVOFENBluetooth();
                port.openport(printer.SerialPort);
                port.setup(50, 30, 4, 8, 0, 2, 0);
                port.clearbuffer();
                port.printerfont(10, 20, "3", 0, 1, 1, "TXT");
                port.barcode(10, 60, "128", 50, 1, 0, 2, 2, "ABC");
                port.printlabel(1, 1);
                port.sendcommand("SOUND 1,100\n");
                port.sendcommand(new byte[] { 0x42, 0x0A });
                port.formfeed();
                port.nobackfeed();
                port.downloadfile(file, "F.BAS");
                printer.Operator("status 4");
                Assert.Equal(4, port.GetStatus());
                port.closeport();
                // The record ending in ESC !? shows that GetStatus sent its status query after the
                // download; the printer answered with the status byte 4 set just before.
                Assert.Equal("SIZE 50 mm, 30 mm\nSPEED 4\nDENSITY 8\nGAP 2 mm, 0 mm\nCLS\nTEXT 10,20 ,\"3\" ,0 ,1 ,1 ,\"TXT\"\n" +
                    "BARCODE 10,60 ,\"128\" ,50 ,1 ,0 ,2 ,2 ,\"ABC\"\nPRINT 1, 1\nSOUND 1,100\nB\nFORMFEED\nSET TEAR OFF\n" +
                    "DOWNLOAD F,\"F.BAS\",4,FORM\x1B!?", printer.Record("\x1B!?"));
            }
            File.Delete(file);
        }
    }
}
