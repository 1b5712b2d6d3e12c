using System.Text;
using MobilePrinter;
using MobilePrinter.BarcodePrinter;
using Xunit;

namespace MobilePrinter.Tests
{
    [Collection("PrinterCommandBuf")]
    public class LabelBufferTests
    {
        static string Buffer()
        {
            return Encoding.Default.GetString(SystemSetup.PrinterCommandBuf, 0, SystemSetup.CountOfPrinterCommandBuf);
        }

        [Fact]
        public void Label_commands_land_in_the_buffer_in_call_order()
        {
            SystemSetup.ClearCommandBuffer();
            SystemSetup.Unit(MeasurementUnitSystem.mm, PrinterResolution.dpi203);
            SystemSetup.LabelSetup(50, 30, SensorType.Gap, 2, 0, 4, 8);
            Drawing.Text(2, 3, PrinterFontType.Font3, Rotation.Rotation90, 1, 1, "MERHABA");
            Drawing.Barcode(2, 10, BarcodeType.Code128, 10, HumanReadable.Left, Rotation.Rotation0, NarrorwWideRatio.OneToOne, 2, "12345");
            SystemSetup.PrintLabels(1, 2);

            string buf = Buffer();
            Assert.StartsWith("SIZE 400 dot, 240 dot\r\nGAP 16 dot, 0 dot\r\nSPEED 4\r\nDENSITY 8\r\n", buf);
            Assert.Contains("TEXT 16, 24, \"3\", 90, 1, 1, \"MERHABA\"\r\n", buf);
            Assert.Contains("BARCODE 16, 80, \"128\"", buf);
            Assert.EndsWith("PRINT 1,2\r\n", buf);
        }
    }
}
