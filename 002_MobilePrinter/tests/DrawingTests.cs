/*
 * Checks the exact command text that each Drawing call appends to the shared command buffer. It
 * also checks how barcode values are padded, trimmed or framed for their type, and that values a
 * type cannot hold are refused. Each case goes through Draw, which empties the buffer and sets dot
 * units so coordinates pass through unchanged. Draw also runs the call under Dialogs.While, so any
 * refusal message box is caught and closed rather than blocking the test. A refusal must leave the
 * buffer empty, return false, clear SystemSetup.IsPrintable and show exactly one dialog.
 */
using System.Linq;
using MobilePrinter;
using MobilePrinter.BarcodePrinter;
using Xunit;

namespace MobilePrinter.Tests
{
    public class DrawingTests
    {
        /// <summary>
        /// Draw returns the buffer text after the call. With expected true, the call must return
        /// true, leave IsPrintable true and open no dialog. With expected false, it must return
        /// false, set IsPrintable false and open exactly one dialog.
        /// </summary>
        static string Draw(System.Func<bool> draw, bool expected = true)
        {
            SystemSetup.ClearCommandBuffer();
            SystemSetup.Unit(MeasurementUnitSystem.dot, PrinterResolution.dpi203);
            // IsPrintable is reset before each call, so a false seen afterwards can only come from
            // this call.
            SystemSetup.IsPrintable = true;
            bool result = true;
            // No answer function is passed, so Dialogs.While closes any message box the call
            // opens. The call then returns instead of waiting on it.
            var captions = Dialogs.While(() => result = draw());
            Assert.Equal(expected, result);
            Assert.Equal(expected, SystemSetup.IsPrintable);
            Assert.Equal(expected ? 0 : 1, captions.Count);
            return LabelBufferTests.Buffer();
        }

        [Fact]
        public void Every_drawing_call_writes_its_command()
        {
            // Rotation90 shows up as the plain number 90 in every command below.
            var r = Rotation.Rotation90;
            Assert.Equal("RSS 1, 2, \"RSS14S\", 90, 2, 3, \"0123\"\r\n", Draw(() => Drawing.GS1RSSBarcode(1, 2, RSSBarcodeType.RSS14S, r, 2, 3, "0123")));
            // The optional second value is joined to the first with "|" inside one quoted string,
            // e.g. "0123" and "99" become "0123|99".
            Assert.Equal("RSS 1, 2, \"EAN8\", 90, 2, 3, \"0123|99\"\r\n", Draw(() => Drawing.GS1RSSBarcode(1, 2, RSSBarcodeType.EAN8, r, 2, 3, "0123", "99")));
            Assert.Equal("RSS 1, 2, \"RSSEXP\", 90, 2, 3, 4, \"0123\"\r\n", Draw(() => Drawing.GS1RSSEXPBarcode(1, 2, r, 2, 3, 4, "0123")));
            Assert.Contains("\"RSSEXP\", 90, 2, 3, 4, \"0123|99\"", Draw(() => Drawing.GS1RSSEXPBarcode(1, 2, r, 2, 3, 4, "0123", "99")));
            Assert.Equal("RSS 1, 2, \"UCC128CCA\", 90, 2, 3, 5, \"0123\"\r\n", Draw(() => Drawing.GS1UCC128CCABarcode(1, 2, r, 2, 3, 5, "0123")));
            Assert.Contains("\"UCC128CCA\", 90, 2, 3, 5, \"0123|99\"", Draw(() => Drawing.GS1UCC128CCABarcode(1, 2, r, 2, 3, 5, "0123", "99")));
            Assert.Equal("RSS 1, 2, \"UCC128CCC\", 90, 2, 3, 5, \"0123\"\r\n", Draw(() => Drawing.GS1UCC128CCCBarcode(1, 2, r, 2, 3, 5, "0123")));
            Assert.Contains("\"UCC128CCC\", 90, 2, 3, 5, \"0123|99\"", Draw(() => Drawing.GS1UCC128CCCBarcode(1, 2, r, 2, 3, 5, "0123", "99")));
            Assert.Equal("BARCODE 1, 2, \"39\", 50, 2, 90, 2, 4, \"AB\"\r\n", Draw(() => Drawing.Barcode(1, 2, BarcodeType.Code39, 50, HumanReadable.Center, r, NarrorwWideRatio.OneToTwo, 2, "AB")));
            // The Alignment overload inserts one more field, 3 for Right, just before the quoted
            // data.
            Assert.StartsWith("BARCODE 1, 2, \"39\", 50, 2, 90, 2, 4, 3, \"AB\"", Draw(() => Drawing.Barcode(1, 2, BarcodeType.Code39, 50, HumanReadable.Center, r, NarrorwWideRatio.OneToTwo, 2, Alignment.Right, "AB")));
            Assert.Equal("DMATRIX 1, 2, 400, 400, \"DM\"\r\n", Draw(() => Drawing.DataMatrix(1, 2, "DM")));
            // The int overload writes its number with an x prefix (3 becomes x3) after the two 400
            // fields.
            Assert.Equal("DMATRIX 1, 2, 400, 400, x3, \"DM\"\r\n", Draw(() => Drawing.DataMatrix(1, 2, 3, "DM")));
            // SymbolSize.Size12x26 is written as "26, 12", the reverse of the order in its name.
            Assert.Equal("DMATRIX 1, 2, 400, 400, 26, 12, \"DM\"\r\n", Draw(() => Drawing.DataMatrix(1, 2, SymbolSize.Size12x26, "DM")));
            Assert.Contains("x3, 24, 24, \"DM\"", Draw(() => Drawing.DataMatrix(1, 2, 3, SymbolSize.Size24x24, "DM")));
            Assert.Equal("PDF417 1, 2, 0, 0, 90, \"P\"\r\n", Draw(() => Drawing.PDF417(1, 2, r, "P")));
            Assert.Equal("PDF417 1, 2, 0, 0, 90, E4, W2, H3,  T1, \"P\"\r\n", Draw(() => Drawing.PDF417(1, 2, r, PDF417EccLevel.Level4, 2, 3, PDF417Truncated.Yes, "P")));
            Assert.Equal("PDF417 1, 2, 30, 40, 90, E4, W2, H3, T1, \"P\"\r\n", Draw(() => Drawing.PDF417(1, 2, 30, 40, r, PDF417EccLevel.Level4, 2, 3, PDF417Truncated.Yes, "P")));
            // QRModel.UseModel2 becomes M2 and QRMask.AutoSelect becomes S8. The shorter overload
            // at the next line writes neither field.
            Assert.Equal("QRCODE 1, 2, H, 4, A, 90, M2, S8, \"Q\"\r\n", Draw(() => Drawing.QRCode(1, 2, QREccLevel.H, 4, r, QRModel.UseModel2, QRMask.AutoSelect, "Q")));
            Assert.Equal("QRCODE 1, 2, L, 4, A, 90, \"Q\"\r\n", Draw(() => Drawing.QRCode(1, 2, QREccLevel.L, 4, r, "Q")));
            // Reverse.Yes ends up as the last numeric field, 1.
            Assert.Equal("AZTEC 1, 2, 90, 4, 33, 0, 0, 0, 1, \"Z\"\r\n", Draw(() => Drawing.AZTEC(1, 2, r, 4, 33, Reverse.Yes, "Z")));
            Assert.Equal("AZTEC 1, 2, 90, \"Z\"\r\n", Draw(() => Drawing.AZTEC(1, 2, r, "Z")));
            // The four strings of MaxiCodeUSA are written unquoted after the mode number 2. Only
            // the message itself is quoted.
            Assert.Equal("MAXICODE 1, 2, 2, 001, 840, 12345, 6789, \"M\"\r\n", Draw(() => Drawing.MaxiCodeUSA(1, 2, "001", "840", "12345", "6789", "M")));
            Assert.Equal("MAXICODE 1, 2, 5, \"M\"\r\n", Draw(() => Drawing.MaxiCodeMode4and5(1, 2, MaxiCodeMode.Mode5, "M")));
            Assert.Equal("PUTBMP 1, 2, \"LOGO.BMP\"\r\n", Draw(() => Drawing.PutBMP(1, 2, "LOGO.BMP")));
            Assert.Equal("PUTPCX 1, 2, \"LOGO.PCX\"\r\n", Draw(() => Drawing.PutPCX(1, 2, "LOGO.PCX")));
            Assert.Equal("TEXT 1, 2, \"ROMAN.TTF\", 90, 2, 3, \"T\"\r\n", Draw(() => Drawing.Text(1, 2, PrinterFontType.RomanTTF, r, 2, 3, "T")));
            Assert.Equal("TEXT 1, 2, \"SWISS.TTF\", 90, 2, 3, \"T\"\r\n", Draw(() => Drawing.Text(1, 2, "SWISS.TTF", r, 2, 3, "T")));
            // Box takes a width and height and writes the far corner instead: 1 + 30 = 31 and 2 +
            // 40 = 42. Diagonal does the same.
            Assert.Equal("BOX 1, 2, 31, 42, 3\r\n", Draw(() => Drawing.Box(1, 2, 30, 40, 3)));
            Assert.Equal("BOX 1, 2, 31, 42, 3, 5\r\n", Draw(() => Drawing.Box(1, 2, 30, 40, 3, 5)));
            Assert.Equal("DIAGONAL 1, 2, 31, 42, 3\r\n", Draw(() => Drawing.Diagonal(1, 2, 30, 40, 3)));
            // LineType.White writes ERASE and keeps width and height as given (30, 40), unlike
            // Box.
            Assert.Equal("ERASE 1, 2, 30, 40\r\n", Draw(() => Drawing.Line(1, 2, 30, 40, LineType.White)));
            Assert.Equal("CIRCLE 1, 2, 30, 3\r\n", Draw(() => Drawing.Circle(1, 2, 30, 3)));
        }

        [Theory]
        [InlineData(BarcodeType.CODABAR, "123", "\"CODA\", 10, 1, 0, 2, 4, \"A123A\"")]
        [InlineData(BarcodeType.CODABAR, "b7c", "\"b7c\"")]
        [InlineData(BarcodeType.CODABAR, "A1234D", "\"A1234D\"")]
        [InlineData(BarcodeType.CODABAR, "3000000000", "\"A3000000000A\"")]
        [InlineData(BarcodeType.CODABAR, "B30000000007C", "\"B30000000007C\"")]
        [InlineData(BarcodeType.Code128, "ab1", "\"128\", 10, 1, 0, 2, 2, \"ab1\"")]
        [InlineData(BarcodeType.Code128A, "ab1", "\"128M\", 10, 1, 0, 2, 2, \"!103AB1\"")]
        [InlineData(BarcodeType.Code128B, "ab1", "\"!104ab1\"")]
        [InlineData(BarcodeType.Code128C, "123", "\"!1050123\"")]
        [InlineData(BarcodeType.Code128C, "1234", "\"!1051234\"")]
        [InlineData(BarcodeType.EAN13, "123", "\"EAN13\", 10, 1, 0, 2, 2, \"000000000123\"")]
        [InlineData(BarcodeType.EAN13, "8690000000011", "\"869000000001\"")]
        [InlineData(BarcodeType.EAN8Plus5, "12", "\"EAN8+5\", 10, 1, 0, 2, 2, \"000000000012\"")]
        [InlineData(BarcodeType.UPCA, "123456789012", "\"UPCA\", 10, 1, 0, 2, 2, \"12345678901\"")]
        [InlineData(BarcodeType.UPCE, "12", "\"000012\"")]
        [InlineData(BarcodeType.Interleaved2of5, "123", "\"25\", 10, 1, 0, 2, 4, \"0123\"")]
        [InlineData(BarcodeType.Interleaved2of5withCheckDigit, "12", "\"012\"")]
        [InlineData(BarcodeType.CHINAPOST, "12", "\"CPOST\", 10, 1, 0, 3, 7, \"12\"")]
        [InlineData(BarcodeType.Code93, "AB", "\"93\", 10, 1, 0, 2, 6, \"AB\"")]
        [InlineData(BarcodeType.EAN128, "(01)123", "\"EAN128\", 10, 1, 0, 2, 2, \"(01)123\"")]
        [InlineData(BarcodeType.EAN14, "123", "\"0000000000123\"")]
        [InlineData(BarcodeType.EAN13Plus2, "123", "\"00000000000123\"")]
        [InlineData(BarcodeType.EAN13Plus5, "123", "\"00000000000000123\"")]
        [InlineData(BarcodeType.EAN8, "123", "\"0000123\"")]
        [InlineData(BarcodeType.EAN8Plus2, "123", "\"000000123\"")]
        [InlineData(BarcodeType.UPCAPlus2, "123", "\"0000000000123\"")]
        [InlineData(BarcodeType.UPCAPlus5, "123", "\"0000000000000123\"")]
        [InlineData(BarcodeType.UPCEPlus5, "123", "\"00000000123\"")]
        [InlineData(BarcodeType.POSTNET, "1234567", "\"POST\", 10, 1, 0, 1, 1, \"001234567\"")]
        [InlineData(BarcodeType.MSI, "123", "\"MSI\", 10, 1, 0, 2, 6, \"123\"")]
        [InlineData(BarcodeType.MSIwithCheckDigit, "123", "\"MSIC\", 10, 1, 0, 2, 6, \"123\"")]
        [InlineData(BarcodeType.PLESSY, "123", "\"PLESSY\", 10, 1, 0, 2, 6, \"123\"")]
        [InlineData(BarcodeType.ITF14, "123", "\"ITF14\", 10, 1, 0, 2, 4, \"0000000000123\"")]
        [InlineData(BarcodeType.Code39withCheckDigit, "AB", "\"39C\", 10, 1, 0, 2, 4, \"AB\"")]
        [InlineData(BarcodeType.Code11, "12", "\"11\", 10, 1, 0, 2, 4, \"12\"")]
        public void Barcode_values_are_rewritten_for_their_type(BarcodeType type, string data, string expected)
        {
            // The same call is used for every type. HumanReadable.Left gives 1 and Rotation0 gives
            // 0. Some types override the narrow/wide pair from OneToTwo × 2: Code39-like types
            // keep "2, 4", Code128 and EAN get "2, 2", POSTNET "1, 1" and CHINAPOST "3, 7". The
            // data shows the rewrites: CODABAR wraps bare digits in A…A ("123" becomes "A123A")
            // but keeps values that already carry start and stop letters. Code128A uppercases and
            // prefixes !103. Code128C pads odd lengths, so "123" becomes "!1050123". EAN13
            // left-pads to 12 digits and cuts a 13th ("8690000000011" becomes "869000000001").
            // Interleaved 2 of 5 pads "123" to the even length "0123".
            string buf = Draw(() => Drawing.Barcode(0, 0, type, 10, HumanReadable.Left, Rotation.Rotation0, NarrorwWideRatio.OneToTwo, 2, data));
            Assert.Contains(expected + "\r\n", buf);
        }

        [Theory]
        [InlineData(BarcodeType.CODABAR, "12X")]
        [InlineData(BarcodeType.CODABAR, "A12XA")]
        [InlineData(BarcodeType.Code128C, "12A4")]
        [InlineData(BarcodeType.EAN13, "86900A")]
        [InlineData(BarcodeType.UPCEPlus2, "1-2")]
        [InlineData(BarcodeType.ITF14, "12 3")]
        [InlineData(BarcodeType.Code128, "")]
        public void Barcode_values_a_type_cannot_hold_are_refused(BarcodeType type, string data)
        {
            // With expected false, nothing may be written, so the buffer must be empty. Among the
            // refusals, CODABAR rejects X and Code128C rejects letters.
            Assert.Equal("", Draw(() => Drawing.Barcode(0, 0, type, 10, HumanReadable.Left, Rotation.Rotation0, NarrorwWideRatio.OneToOne, 1, data), false));
        }

        [Theory]
        [InlineData(NarrorwWideRatio.OneToOne, 1, "1, 1")]
        [InlineData(NarrorwWideRatio.OneToThree, 2, "2, 6")]
        [InlineData(NarrorwWideRatio.TwoToFive, 2, "4, 10")]
        [InlineData(NarrorwWideRatio.ThreeToSeven, 1, "3, 7")]
        public void Narrow_and_wide_bars_follow_the_ratio_times_the_multiple(NarrorwWideRatio ratio, int multiple, string expected)
        {
            // HumanReadable.None appears as 0. Code39 uses both bars of the ratio times the
            // multiple: TwoToFive with multiple 2 gives 2×2 = 4 and 5×2 = 10.
            string buf = Draw(() => Drawing.Barcode(0, 0, BarcodeType.Code39, 10, HumanReadable.None, Rotation.Rotation0, ratio, multiple, "A"));
            Assert.Equal("BARCODE 0, 0, \"39\", 10, 0, 0, " + expected + ", \"A\"\r\n", buf);
        }

        [Fact]
        public void Barcode_height_turns_into_dots_before_it_is_cut_to_whole_dots()
        {
            SystemSetup.ClearCommandBuffer();
            // In inches at 203 dpi, a height of 0.5 is 101.5 dots. Both overloads must write 101.
            // Cutting 0.5 to a whole number before the conversion would give 0 instead.
            SystemSetup.Unit(MeasurementUnitSystem.inch, PrinterResolution.dpi203);
            Drawing.Barcode(0, 0, BarcodeType.Code39, 0.5f, HumanReadable.None, Rotation.Rotation0, NarrorwWideRatio.OneToOne, 1, "A");
            Drawing.Barcode(0, 0, BarcodeType.Code39, 0.5f, HumanReadable.None, Rotation.Rotation0, NarrorwWideRatio.OneToOne, 1, Alignment.Left, "A");
            // Only the first 24 characters of each of the first two lines are compared. That is
            // exactly up to and including the comma after the height.
            Assert.Equal(new[] { "BARCODE 0, 0, \"39\", 101,", "BARCODE 0, 0, \"39\", 101," },
                LabelBufferTests.Buffer().Split('\n').Take(2).Select(line => line.Substring(0, 24)));
        }

        [Fact]
        public void Empty_two_dimensional_and_composite_values_are_refused()
        {
            // An empty main value and an empty second value (next line) are both refused, the same
            // as an empty GS1 composite value below.
            Draw(() => Drawing.GS1RSSBarcode(0, 0, RSSBarcodeType.RSS14, Rotation.Rotation0, 1, 1, ""), false);
            Draw(() => Drawing.GS1RSSBarcode(0, 0, RSSBarcodeType.RSS14, Rotation.Rotation0, 1, 1, "01", ""), false);
            Draw(() => Drawing.GS1UCC128CCCBarcode(0, 0, Rotation.Rotation0, 1, 1, 1, ""), false);
        }
    }
}
