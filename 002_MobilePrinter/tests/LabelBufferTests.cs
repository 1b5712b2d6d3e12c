/*
 * Checks how SystemSetup, PostPrintAction, FileManagement and StatusPolling.RestartPrinter fill
 * the shared command buffer. It covers conversion of millimetres and inches into dots for each
 * resolution, and decimal numbers written with a period under a Turkish culture. It also covers
 * file downloads and dumping the buffer to a file through file dialogs answered by ChooseFile
 * under Dialogs.While. The buffer and the unit setting are static state shared by every test
 * class, so the assembly attribute turns off test parallelisation. Each test starts by clearing
 * that state.
 */
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using MobilePrinter;
using MobilePrinter.BarcodePrinter;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace MobilePrinter.Tests
{
    public class LabelBufferTests
    {
        internal static string Buffer()
        {
            // Only the first CountOfPrinterCommandBuf bytes count as written. They are decoded
            // with Encoding.Default, the same encoding the dump file is read back with.
            return Encoding.Default.GetString(SystemSetup.PrinterCommandBuf, 0, SystemSetup.CountOfPrinterCommandBuf);
        }

        /// <summary>Types path into a file dialog's name box and presses its Open or Save button.</summary>
        internal static bool ChooseFile(Form dialog, string path)
        {
            // The name box is taken to be the first combo box whose text can be edited, and the
            // button is matched by its English caption. If either is missing, false is returned
            // and Dialogs.While closes the dialog unanswered.
            var controls = Dialogs.All(dialog).ToList();
            var name = controls.OfType<ComboBox>().FirstOrDefault(c => c.DropDownStyle != ComboBoxStyle.DropDownList);
            var button = controls.OfType<Button>().FirstOrDefault(b => b.Text == "Open" || b.Text == "Save");
            if (name == null || button == null) return false;
            name.Text = path;
            button.PerformClick();
            return true;
        }

        static void Start()
        {
            // Dot units make later sizes pass through unconverted, so expected text can use the
            // numbers as written.
            SystemSetup.ClearCommandBuffer();
            SystemSetup.Unit(MeasurementUnitSystem.dot, PrinterResolution.dpi203);
        }

        [Fact]
        public void Label_commands_land_in_the_buffer_in_call_order()
        {
            SystemSetup.ClearCommandBuffer();
            SystemSetup.Unit(MeasurementUnitSystem.mm, PrinterResolution.dpi203);
            // In millimetres at 203 dpi, the calls give "SIZE 400 dot, 240 dot" for 50 × 30, "GAP
            // 16 dot, 0 dot" for a gap of 2 and no offset, and speed 4 and density 8 as given.
            SystemSetup.LabelSetup(50, 30, SensorType.Gap, 2, 0, 4, 8);
            // Coordinates convert too: (2, 3) mm becomes 16, 24 dots.
            Drawing.Text(2, 3, PrinterFontType.Font3, Rotation.Rotation90, 1, 1, "MERHABA");
            Drawing.Barcode(2, 10, BarcodeType.Code128, 10, HumanReadable.Left, Rotation.Rotation0, NarrorwWideRatio.OneToOne, 2, "12345");
            // PrintLabels with two arguments writes "PRINT 1,2" with no space after the comma.
            SystemSetup.PrintLabels(1, 2);

            string buf = Buffer();
            Assert.StartsWith("SIZE 400 dot, 240 dot\r\nGAP 16 dot, 0 dot\r\nSPEED 4\r\nDENSITY 8\r\n", buf);
            Assert.Contains("TEXT 16, 24, \"3\", 90, 1, 1, \"MERHABA\"\r\n", buf);
            Assert.Contains("BARCODE 16, 80, \"128\"", buf);
            Assert.EndsWith("PRINT 1,2\r\n", buf);
        }

        [Fact]
        public void Every_setup_call_writes_its_command()
        {
            Start();
            var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
            // The tr-TR culture uses a comma as its decimal separator. The expected "SPEED 3.5"
            // and "DENSITY 7.5" show that numbers are still written with a period.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("tr-TR");
            SystemSetup.LabelSetup(400, 240, SensorType.BlackMark, 16, 2, 3.5f, 10, Direction.BottomToTop);
            // Continuous media writes "GAP 0, 0" without units, whatever gap and offset are
            // passed.
            SystemSetup.LabelSetup(400, 240, SensorType.Continuous, 16, 2, 3, 10);
            SystemSetup.LabelSize(400, 240);
            // The one-argument GapSize and BlackMarkSize write a bare 0 as the second value. The
            // two-argument forms give "4 dot".
            SystemSetup.GapSize(16);
            SystemSetup.GapSize(16, 4);
            SystemSetup.BlackMarkSize(16);
            SystemSetup.BlackMarkSize(16, 4);
            SystemSetup.StopPositionAdjustment(8);
            SystemSetup.Speed(4);
            SystemSetup.Speed(2.5f);
            SystemSetup.Darkness(12);
            SystemSetup.Darkness(7.5f);
            SystemSetup.Direction(Direction.TopToBottom, Mirror.Yes);
            SystemSetup.Direction(Direction.BottomToTop);
            SystemSetup.ClearImageBuffer();
            SystemSetup.PrintLabels(3);
            SystemSetup.PrintConfigureLabel();
            SystemSetup.RestorePrinterToFactoryDefault();
            SystemSetup.SendCommand("SOUND 1,100\r\n");
            // Exactly count bytes go in unchanged, here "AB\r\n".
            SystemSetup.SendCommand(new byte[] { 0x41, 0x42, 0x0D, 0x0A }, 4);
            // RestartPrinter appends ESC ! R with no line ending, so it is the last text in the
            // buffer.
            StatusPolling.RestartPrinter();
            // The culture is restored before the asserts run.
            System.Threading.Thread.CurrentThread.CurrentCulture = culture;

            Assert.Equal(
                "SIZE 400 dot, 240 dot\r\nBLINE 16 dot, 2 dot\r\nSPEED 3.5\r\nDENSITY 10\r\nDIRECTION 1\r\n" +
                "SIZE 400 dot, 240 dot\r\nGAP 0, 0\r\nSPEED 3\r\nDENSITY 10\r\n" +
                "SIZE 400 dot, 240 dot\r\nGAP 16 dot, 0\r\nGAP 16 dot, 4 dot\r\nBLINE 16 dot, 0\r\nBLINE 16 dot, 4 dot\r\n" +
                "OFFSET 8 dot\r\nSPEED 4\r\nSPEED 2.5\r\nDENSITY 12\r\nDENSITY 7.5\r\n" +
                "DIRECTION 0, 1\r\nDIRECTION 1\r\nCLS\r\nPRINT 3\r\nSELFTEST\r\nINITIALPRINTER\r\n" +
                "SOUND 1,100\r\nAB\r\n\x1B!R", Buffer());

            SystemSetup.ClearCommandBuffer();
            // ClearCommandBuffer resets the count to zero, so Buffer() then returns an empty
            // string.
            Assert.Equal(0, SystemSetup.CountOfPrinterCommandBuf);
        }

        /// <summary>
        /// 10 mm gives 80 dots at 203 dpi, 118 at 300 and 236 at 600. 10 inches give ten times the
        /// dpi. Dot units ignore the resolution.
        /// </summary>
        [Theory]
        [InlineData(MeasurementUnitSystem.mm, PrinterResolution.dpi203, "SIZE 80 dot")]
        [InlineData(MeasurementUnitSystem.mm, PrinterResolution.dpi300, "SIZE 118 dot")]
        [InlineData(MeasurementUnitSystem.mm, PrinterResolution.dpi600, "SIZE 236 dot")]
        [InlineData(MeasurementUnitSystem.inch, PrinterResolution.dpi203, "SIZE 2030 dot")]
        [InlineData(MeasurementUnitSystem.inch, PrinterResolution.dpi300, "SIZE 3000 dot")]
        [InlineData(MeasurementUnitSystem.inch, PrinterResolution.dpi600, "SIZE 6000 dot")]
        [InlineData(MeasurementUnitSystem.dot, PrinterResolution.dpi600, "SIZE 10 dot")]
        public void Sizes_turn_into_dots_by_unit_and_resolution(MeasurementUnitSystem unit, PrinterResolution resolution, string expected)
        {
            SystemSetup.ClearCommandBuffer();
            SystemSetup.Unit(unit, resolution);
            SystemSetup.LabelSize(10, 10);
            // The trailing comma keeps "SIZE 80 dot" from also matching "SIZE 800 dot".
            Assert.StartsWith(expected + ",", Buffer());
        }

        [Fact]
        public void Post_print_actions_write_their_settings()
        {
            Start();
            // None writes four OFF settings, one each for tear, peel, cutter and partial cutter.
            // Cutter and PartialCutter write their count, or BATCH when called without one.
            PostPrintAction.None();
            PostPrintAction.Tear();
            PostPrintAction.Peel();
            PostPrintAction.Cutter(2);
            PostPrintAction.Cutter();
            PostPrintAction.PartialCutter(3);
            PostPrintAction.PartialCutter();
            Assert.Equal("SET TEAR OFF\r\nSET PEEL OFF\r\nSET CUTTER OFF\r\nSET PARTIAL_CUTTER OFF\r\nSET TEAR ON\r\nSET PEEL ON\r\nSET CUTTER 2\r\nSET CUTTER BATCH\r\n" +
                "SET PARTIAL_CUTTER 3\r\nSET PARTIAL_CUTTER BATCH\r\n", Buffer());
        }

        [Fact]
        public void Files_go_to_printer_memory_and_the_buffer_to_a_dump_file()
        {
            string file = Path.GetTempFileName();
            string dump = file + ".prn";
            // The file holds five bytes, so every download below declares length 5.
            File.WriteAllText(file, "ABCDE");
            try
            {
                Start();
                // The return value is the number of bytes added: DOWNLOAD F,"A.BAS",5,ABCDE is 26
                // characters. FLASH is written as F and CARD as E, with no line ending between
                // entries.
                Assert.Equal(26, FileManagement.DownloadFileToPrinter(PrinterMemoryID.FLASH, file, "A.BAS"));
                bool chosen = false;
                // The overload without a file opens a file dialog. ChooseFile picks the temp file,
                // and the name sent to the printer is that file's own name.
                Dialogs.While(() => chosen = FileManagement.DownloadFileToPrinter(PrinterMemoryID.CARD), d => ChooseFile(d, file));
                Assert.True(chosen);
                Assert.Equal("DOWNLOAD F,\"A.BAS\",5,ABCDEDOWNLOAD E,\"" + Path.GetFileName(file) + "\",5,ABCDE", Buffer());

                bool cancelled = true;
                // Without an answer function the file dialog is closed unanswered, and the call
                // must return false.
                Dialogs.While(() => cancelled = FileManagement.DownloadFileToPrinter(PrinterMemoryID.DRAM));
                Assert.False(cancelled);

                bool dumped = false;
                // DumpDataToFile writes the buffer to the file picked in its save dialog. Reading
                // it back with Encoding.Default must give the same text as Buffer().
                Dialogs.While(() => dumped = SystemSetup.DumpDataToFile(), d => ChooseFile(d, dump));
                Assert.True(dumped);
                Assert.Equal(Buffer(), File.ReadAllText(dump, Encoding.Default));
            }
            finally
            {
                // Both files are deleted even when an assert fails. The dump name is derived from
                // the temp file's name.
                File.Delete(file);
                File.Delete(dump);
            }
        }
    }
}
