using System;
using System.Windows.Forms;

namespace MobilePrinter.BarcodePrinter
{
    /// <summary>
    /// GLOBAL DRAWING METHODS
    /// </summary>
    public abstract class Drawing : SystemSetup
    {
        #region GS1 RSS barcodes (GS1 DataBar)
        /// <summary>
        /// Standard RSS barcodes
        /// </summary>
        private static string[] strRSSBarcodeType = new string[9] 
            { 
                "RSS14",    //RSS14         1
                "RSS14T",   //RSS14T        2
                "RSS14S",   //RSS14S        3
                "RSS14SO",  //RSS14SO       4
                "RSSLIM",   //RSSLIM        5
                "UPCA",     //UPCA          6
                "UPCE",     //UPCE          7
                "EAN13",    //EAN13         8
                "EAN8"      //EAN8          9
            };

        /// <summary>
        /// Printing a standard RSS barcode on the label
        /// </summary>
        /// <param name="x">Left edge of a standard RSS barcode</param>
        /// <param name="y">Top edge of a standard RSS barcode</param>
        /// <param name="type">Printer language 'RSS' command, standard RSS barcode type</param>
        /// <param name="rotation">
        /// <para>This parameter defines rotation of a standard RSS barcode.</para>
        /// <para>0 - no rotation</para>
        /// <para>1 - 90 degree</para>
        /// <para>2 - 180 degree</para>
        /// <para>3 - 270 degree</para>
        /// </param>
        /// <param name="multiple">A whole integer value that is greater than or equal to 1 for each standard RSS barcode module width (X dimension).</param>
        /// <param name="separatorRowHeight">
        /// <para>For stacked and stacked Omni standard RSS barcodes only.</para>
        /// <para>Height of the row separating the stacked standard RSS barcode rows in dots (value must be 1 or greater).</para>
        /// </param>
        /// <param name="data">Standard RSS barcode value</param>
        /// <returns></returns>
        public static bool GS1RSSBarcode(float x, float y, RSSBarcodeType type, Rotation rotation, int multiple, int separatorRowHeight, string data)
        {
            // Every overload in this class checks only for an empty value, never for null, so a
            // null value throws here before any message box is shown.
            if (data.Length == 0)
            {
                // On an empty value the user is warned, IsPrintable is cleared and false is
                // returned without sending anything, so a later print step can see that the label
                // failed to build.
                MessageBox.Show("Barcode value can't be empty.", "Error Message #0001", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                IsPrintable = false;
                return false;
            }
            // Positions are scaled by fUnitBase and cast to int, which drops the fraction; with an
            // fUnitBase of 8, an x of 1.5 gives 12 and an x of 1.6 gives 12 as well.
            string commandBuf = string.Format("RSS {0}, {1}, \"{2}\", {3}, {4}, {5}, \"{6}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                strRSSBarcodeType[(int)type],
                ((int)rotation) * 90,
                multiple,
                separatorRowHeight,
                data);
            // Returns whatever WritePrinterCommandBuf reports; nothing in this method retries or
            // undoes a failed write.
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a composite standard RSS barcode on the label
        /// </summary>
        /// <param name="x">Left edge of a composite standard RSS barcode</param>
        /// <param name="y">Top edge of a composite standard RSS barcode</param>
        /// <param name="type">Printer language 'RSS' command, composite standard RSS barcode type</param>
        /// <param name="rotation">
        /// <para>This parameter defines rotation of a composite standard RSS barcode.</para>
        /// <para>0 - no rotation</para>
        /// <para>1 - 90 degree</para>
        /// <para>2 - 180 degree</para>
        /// <para>3 - 270 degree</para>
        /// </param>
        /// <param name="multiple">A whole integer value that is greater than or equal to 1 for each standard RSS barcode module width (X dimension).</param>
        /// <param name="separatorRowHeight">
        /// <para>For stacked and stacked Omni standard RSS barcodes only.</para>
        /// <para>Height of the row separating the stacked standard RSS barcode rows in dots (value must be 1 or greater).</para>
        /// </param>
        /// <param name="primaryData">Composite standard RSS barcode primary value</param>
        /// <param name="secondaryData">Composite standard RSS barcode secondary value</param>
        /// <returns></returns>
        public static bool GS1RSSBarcode(float x, float y, RSSBarcodeType type, Rotation rotation, int multiple, int separatorRowHeight, string primaryData, string secondaryData)
        {
            // Both parts of a composite value must be non-empty; if either is empty, nothing is
            // sent.
            if (primaryData.Length == 0 || secondaryData.Length == 0)
            {
                MessageBox.Show("Barcode value can't be empty.", "Error Message #0002", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                IsPrintable = false;
                return false;
            }
            // The primary and secondary values go into one quoted field, joined by a '|'
            // character.
            string commandBuf = string.Format("RSS {0}, {1}, \"{2}\", {3}, {4}, {5}, \"{6}|{7}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                strRSSBarcodeType[(int)type],
                ((int)rotation) * 90,
                multiple,
                separatorRowHeight,
                primaryData,
                secondaryData);
            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region GS1 RSS Expanded barcodes (GS1 DataBar Expanded)
        /// <summary>
        /// Printing a standard RSS Expanded (expan) barcode on the label
        /// </summary>
        /// <param name="x">Left edge of a standard RSS Expanded (expan) barcode</param>
        /// <param name="y">Top edge of a standard RSS Expanded (expan) barcode</param>
        /// <param name="rotation">
        /// <para>This parameter defines rotation of a standard RSS Expanded (expan) barcode.</para>
        /// <para>0 - no rotation</para>
        /// <para>1 - 90 degree</para>
        /// <para>2 - 180 degree</para>
        /// <para>3 - 270 degree</para>
        /// </param>
        /// <param name="multiple">A whole integer value that is greater than or equal to 1 for each standard RSS barcode module width (X dimension).</param>
        /// <param name="separatorRowHeight">
        /// <para>For stacked RSSEXP barcodes only</para>
        /// <para>Height of the row separating the stacked standard RSS barcode rows in dots.</para>
        /// <para>Value must be 1 or greater.</para>
        /// </param>
        /// <param name="segmentWidth">RSSEXP width of a barcode in one line whose data exceeded the length of one line. Value range is from 1 to 22.</param>
        /// <param name="data">Standard RSSEXP barcode value</param>
        /// <returns></returns>
        public static bool GS1RSSEXPBarcode(float x, float y, Rotation rotation, int multiple, int separatorRowHeight, int segmentWidth, string data)
        {
            if (data.Length == 0)
            {
                MessageBox.Show("Barcode value can't be empty.", "Error Message #0003", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                IsPrintable = false;
                return false;
            }
            // The symbology name is fixed to RSSEXP here, so this overload takes no type argument;
            // segmentWidth is passed through without a range check.
            string commandBuf = string.Format("RSS {0}, {1}, \"RSSEXP\", {2}, {3}, {4}, {5}, \"{6}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multiple,
                separatorRowHeight,
                segmentWidth,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a composite standard RSS Expanded (expan) barcode on the label
        /// </summary>
        /// <param name="x">Left edge of a composite standard RSS Expanded (expan) barcode</param>
        /// <param name="y">Top edge of a composite standard RSS Expanded (expan) barcode</param>
        /// <param name="rotation">
        /// <para>This parameter defines rotation of a composite standard RSS Expanded (expan) barcode.</para>
        /// <para>0 - no rotation</para>
        /// <para>1 - 90 degree</para>
        /// <para>2 - 180 degree</para>
        /// <para>3 - 270 degree</para>
        /// </param>
        /// <param name="multiple">A whole integer value that is greater than or equal to 1 for each standard RSS barcode module width (X dimension).</param>
        /// <param name="separatorRowHeight">
        /// <para>For stacked RSSEXP barcodes only</para>
        /// <para>Height of the row separating the stacked standard RSS barcode rows in dots.</para>
        /// <para>Value must be 1 or greater.</para>
        /// </param>
        /// <param name="segmentWidth">
        /// <para>RSS segment width range is 2 - 22</para>
        /// <para>RSS segment width range is 1 - 21 (Not supported in ZM400/600)</para>
        /// <para>RSSEXP width of a barcode in one line whose data exceeded the length of one line. Value range is from 1 to 22.</para>
        /// </param>
        /// <param name="primaryData">Composite standard RSS Expanded (expan) barcode primary value</param>
        /// <param name="secondaryData">Composite standard RSS Expanded (expan) barcode secondary value</param>
        /// <returns></returns>
        public static bool GS1RSSEXPBarcode(float x, float y, Rotation rotation, int multiple, int separatorRowHeight, int segmentWidth, string primaryData, string secondaryData)
        {
            if (primaryData.Length == 0 || secondaryData.Length == 0)
            {
                MessageBox.Show("Barcode value can't be empty.", "Error Message #0004", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                IsPrintable = false;
                return false;
            }
            // This is the composite form of the RSSEXP command, with primary and secondary joined
            // by '|' in one quoted field.
            string commandBuf = string.Format("RSS {0}, {1}, \"RSSEXP\", {2}, {3}, {4}, {5}, \"{6}|{7}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multiple,
                separatorRowHeight,
                segmentWidth,
                primaryData,
                secondaryData);
            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region GS1 RSS UCC128 barcodes (GS1 DataBar UCC128)
        /// <summary>
        /// Printing a standard RSS UCC128 CCA barcode on the label
        /// </summary>
        /// <param name="x">Left edge of a standard RSS UCC128 CCA barcode</param>
        /// <param name="y">Top edge of a standard RSS UCC128 CCA barcode</param>
        /// <param name="rotation">
        /// <para>This parameter defines rotation of a standard RSS UCC128 CCA barcode.</para>
        /// <para>0 - no rotation</para>
        /// <para>1 - 90 degree</para>
        /// <para>2 - 180 degree</para>
        /// <para>3 - 270 degree</para>
        /// </param>
        /// <param name="multiple">A whole integer value that is greater than or equal to 1 for each standard RSS barcode module width (X dimension).</param>
        /// <param name="separatorRowHeight">For stacked UCC128 CCA barcodes only, height of the row separating the stacked standard RSS barcode rows in dots (value must be 1 or greater).</param>
        /// <param name="lineHeight">
        /// UCC128 barcode linear portion height in inch or mm.
        /// The UCC128 linear portion should have a height of 0.33 inches (8.3 mm) or .5 inches (12.7 mm).
        /// The composite component will have a height of 0.5 inches (12.7 mm).
        /// </param>
        /// <param name="data">Standard RSS UCC128 CCA barcode value</param>
        /// <returns></returns>
        public static bool GS1UCC128CCABarcode(float x, float y, Rotation rotation, int multiple, int separatorRowHeight, float lineHeight, string data)
        {
            if (data.Length == 0)
            {
                MessageBox.Show("Barcode value can't be empty.", "Error Message #0005", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                IsPrintable = false;
                return false;
            }
            // lineHeight is scaled by fUnitBase and truncated like the positions, so it is given
            // in the same unit as x and y.
            string commandBuf = string.Format("RSS {0}, {1}, \"UCC128CCA\", {2}, {3}, {4}, {5}, \"{6}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multiple,
                separatorRowHeight,
                (int)(lineHeight * fUnitBase),
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a composite standard RSS UCC128 CCA barcode on the label
        /// </summary>
        /// <param name="x">Left edge of a composite standard RSS UCC128 CCA barcode</param>
        /// <param name="y">Top edge of a composite standard RSS UCC128 CCA barcode</param>
        /// <param name="rotation">
        /// <para>This parameter defines rotation of a composite standard RSS UCC128 CCA barcode.</para>
        /// <para>0 - no rotation</para>
        /// <para>1 - 90 degree</para>
        /// <para>2 - 180 degree</para>
        /// <para>3 - 270 degree</para>
        /// </param>
        /// <param name="multiple">A whole integer value that is greater than or equal to 1 for each standard RSS barcode module width (X dimension).</param>
        /// <param name="separatorRowHeight">For stacked UCC128 CCA barcodes only, height of the row separating the stacked standard RSS barcode rows in dots (value must be 1 or greater).</param>
        /// <param name="lineHeight">
        /// UCC128 barcode linear portion height in inch or mm.
        /// The UCC128 linear portion should have a height of 0.33 inches (8.3 mm) or .5 inches (12.7 mm).
        /// The composite component will have a height of 0.5 inches (12.7 mm).
        /// </param>
        /// <param name="primaryData">Composite standard RSS barcode primary value</param>
        /// <param name="secondaryData">Composite standard RSS barcode secondary value</param>
        /// <returns></returns>
        public static bool GS1UCC128CCABarcode(float x, float y, Rotation rotation, int multiple, int separatorRowHeight, float lineHeight, string primaryData, string secondaryData)
        {
            if (primaryData.Length == 0 || secondaryData.Length == 0)
            {
                MessageBox.Show("Barcode value can't be empty.", "Error Message #0006", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                IsPrintable = false;
                return false;
            }
            // This is the composite UCC128CCA form; the field order matches the single-value
            // overload, with the '|' joined pair last.
            string commandBuf = string.Format("RSS {0}, {1}, \"UCC128CCA\", {2}, {3}, {4}, {5}, \"{6}|{7}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multiple,
                separatorRowHeight,
                (int)(lineHeight * fUnitBase),
                primaryData,
                secondaryData);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a standard RSS UCC128 CCC barcode on the label
        /// </summary>
        /// <param name="x">Left edge of a standard RSS UCC128 CCC barcode</param>
        /// <param name="y">Top edge of a standard RSS UCC128 CCC barcode</param>
        /// <param name="rotation">
        /// <para>This parameter defines rotation of a standard RSS UCC128 CCC barcode.</para>
        /// <para>0 - no rotation</para>
        /// <para>1 - 90 degree</para>
        /// <para>2 - 180 degree</para>
        /// <para>3 - 270 degree</para>
        /// </param>
        /// <param name="multiple">A whole integer value that is greater than or equal to 1 for each standard RSS barcode module width (X dimension).</param>
        /// <param name="separatorRowHeight">For stacked UCC128 CCC and standard RSS stacked barcodes only, height of the row separating the stacked standard RSS barcode rows in dots (value must be 1 or greater).</param>
        /// <param name="lineHeight">
        /// UCC128 barcode linear portion height in inch or mm.
        /// The UCC128 linear portion should have a height of 0.33 inches (8.3 mm) or .5 inches (12.7 mm).
        /// The composite component will have a height of 0.5 inches (12.7 mm).
        /// </param>
        /// <param name="data">Standard RSS UCC128 CCC barcode value</param>
        /// <returns></returns>
        public static bool GS1UCC128CCCBarcode(float x, float y, Rotation rotation, int multiple, int separatorRowHeight, float lineHeight, string data)
        {
            if (data.Length == 0)
            {
                MessageBox.Show("Barcode value can't be empty.", "Error Message #0007", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                IsPrintable = false;
                return false;
            }
            // Same layout as the UCC128CCA command, with only the symbology name changed.
            string commandBuf = string.Format("RSS {0}, {1}, \"UCC128CCC\", {2}, {3}, {4}, {5}, \"{6}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multiple,
                separatorRowHeight,
                (int)(lineHeight * fUnitBase),
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a composite standard RSS UCC128 CCC barcode on the label
        /// </summary>
        /// <param name="x">Left edge of a composite standard RSS UCC128 CCC barcode</param>
        /// <param name="y">Top edge of a composite standard RSS UCC128 CCC barcode</param>
        /// <param name="rotation">
        /// <para>This parameter defines rotation of a composite standard RSS UCC128 CCC barcode.</para>
        /// <para>0 - no rotation</para>
        /// <para>1 - 90 degree</para>
        /// <para>2 - 180 degree</para>
        /// <para>3 - 270 degree</para>
        /// </param>
        /// <param name="multiple">A whole integer value that is greater than or equal to 1 for each standard RSS barcode module width (X dimension).</param>
        /// <param name="separatorRowHeight">For stacked UCC128 CCC and standard RSS stacked barcodes only, height of the row separating the stacked standard RSS barcode rows in dots (value must be 1 or greater).</param>
        /// <param name="lineHeight">
        /// UCC128 barcode linear portion height in inch or mm.
        /// The UCC128 linear portion should have a height of 0.33 inches (8.3 mm) or .5 inches (12.7 mm).
        /// The composite component will have a height of 0.5 inches (12.7 mm).
        /// </param>
        /// <param name="primaryData">Composite standard RSS barcode primary value</param>
        /// <param name="secondaryData">Composite standard RSS barcode secondary value</param>
        /// <returns></returns>
        public static bool GS1UCC128CCCBarcode(float x, float y, Rotation rotation, int multiple, int separatorRowHeight, float lineHeight, string primaryData, string secondaryData)
        {
            if (primaryData.Length == 0 || secondaryData.Length == 0)
            {
                MessageBox.Show("Barcode value can't be empty.", "Error Message #0008", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                IsPrintable = false;
                return false;
            }
            // This is the composite UCC128CCC form, with primary and secondary joined by '|'.
            string commandBuf = string.Format("RSS {0}, {1}, \"UCC128CCC\", {2}, {3}, {4}, {5}, \"{6}|{7}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multiple,
                separatorRowHeight,
                (int)(lineHeight * fUnitBase),
                primaryData,
                secondaryData);
            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region Barcode
        /// <summary>
        /// Barcode value string for printing Barcode
        /// </summary>
        private static string[] strBarcodeType = new string[31] 
            { 
                "128",      //Code128 	            1
                "128M",     //Code128 Auto          2
                "128M",     //Code128 Subset B      3
                "128M",     //Code128 Subset C      4
                "25",       //Interlavded 2 of 5    5
                "25C",      //Interlavded 2 of 5 with Check Digit 6
                "39",       //Code 39 7
                "39C",      //Code 39 with Check Digit 8
                "93",       //Code 93 9
                "EAN128",   //EAN 128 10
                "EAN14",    //EAN 14 11
                "EAN13",    //EAN 13 12
                "EAN13+2",  //EAN 13+2 13
                "EAN13+5",  //EAN 13+5 14
                "EAN8",     //EAN 8 15
                "EAN8+2",   //EAN 8+2 16
                "EAN8+5",   //EAN 8+5 17
                "CODA",     //CODABAR 18
                "POST",     //POSTNET 19
                "CPOST",    //Chinese Postnet - Korean Postal Authority Chin 20
                "UPCA",     //UPC A 21
                "UPCA+2",   //UPC A+2 22
                "UPCA+5",   //UPC A+5 23 
                "UPCE",     //UPC E 24
                "UPCE+2",   //UPC E+2 25
                "UPCE+5",   //UPC E+5 26
                "MSI",      //MSI 27
                "MSIC",     //MSI+Check 28
                "PLESSY",   //PLESSY 29
                "ITF14",    //ITF-14 30
                "11"        //UPS MaxiCode 31
            };

        /// <summary>
        /// Narrow and wide bar widths for each narrow wide ratio
        /// </summary>
        private static int[,] intNarrowWideRatio = new int[,] 
            { 
                { 1, 1 },
                { 1, 2 },
                { 1, 3 },
                { 2, 5 },
                { 3, 7 }
            };

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="type">barcode type</param>
        /// <param name="height">Barcode height in dots, barcode height with mm, inch unit</param>
        /// <param name="humanreadable">Barcode number readable under barcode</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// <para>
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// 1.	The Codabar barcode prints only numbers so the programmer can’t
        ///      assign other characters.
        /// 2.	The Code 93 barcode has no delimiter so it’s impossible to locate every characters that printers can print.
        /// 3.	Because there are some unprintable characters in the Code 128 barcode, we decide to take Language of
        ///     “TLP 2002EPL2 Language Reference Manualv7.2” (Zebra Parent Manual).
        ///     
        ///     Code A Character   Code B Character   Code C Value  Bar Code Pattern
        /// 　　SP   SP  00    212222
        /// 　　 !    !  01    222122
        /// 　　 "    "  02    222221
        /// 　　 #    #  03    121223
        /// 　　 $    $  04    121322
        /// 　　 %    %  05    131222
        /// 　　 &    &  06    122213
        /// 　　 '    '  07    122312
        /// 　　 (    (  08    132212
        /// 　　 )    )  09    221213
        /// 　　 *    *  10    221312
        /// 　　 +    +  11    231212
        /// 　　 ,    ,  12    112232
        /// 　　 -    -  13    122132
        /// 　　 .    .  14    122231
        /// 　　 /    /  15    113222
        /// 　　 0    0  16    123122
        /// 　　 1    1  17    123221
        /// 　　 2    2  18    223211
        /// 　　 3    3  19    221132
        /// 　　 4    4  20   221231
        /// 　　 5    5  21    213212
        /// 　　 6    6  22    223112
        /// 　　 7    7  23    312131
        /// 　　 8    8  24    311222
        /// 　　 9    9  25    321122
        /// 　　 :    :  26    321221
        /// 　　 ;    ;  27    312212
        /// 　　 <    <  28    322112
        /// 　　 =    =  29    322211
        /// 　　 >    >  30    212123
        /// 　　 ?    ?  31    212321
        /// 　　 @    @  32    232121
        /// 　　 A    A  33    111323
        /// 　　 B    B  34    131123
        /// 　　 C    C  35    131321
        /// 　　 D    D  36    112313
        /// 　　 E    E  37    132113
        /// 　　 F    F  38    132311
        /// 　　 G    G  39    211313
        /// 　　 H    H  40    231113
        /// 　　 I     I   41    231311
        /// 　　 J    J  42    112133
        /// 　　 K    K  43    112331
        /// 　　 L    L  44    132131
        /// 　　 M    M  45    113123
        /// 　　 N    N  46    113321
        /// 　　 O    O  47    133121
        /// 　　 P    P  48    313121
        /// 　　 Q    Q  49    211331
        /// 　　 R    R  50    231131
        /// 　　 S     S   51    213113
        /// 　　 T     T   52    213311
        /// 　　 U     U   53    213131
        /// 　　 V     V   54    311123
        /// 　　 W    W  55     311321
        /// 　　 X     X   56    331121
        /// 　　 Y     Y   57    312113
        /// 　　 Z     Z   58    312311
        /// 　　 [     [   59    332111
        /// 　　 \     \   60    314111
        /// 　　 ]     ]   61    221411
        /// 　　 ^     ^   62    431111
        /// 　　 _     _   63    111224
        /// 　　NUL    `   64    111422
        /// 　　SOH    a   65    121124
        /// 　　STX    b   66    121421
        /// 　　ETX    c   67    141122
        /// 　　EOT    d   68    141221
        /// 　　ENQ    e   69    112214
        /// 　　ACK    f   70    112412
        /// 　　BEL    g   71    122114
        /// 　　BS    h   72    122411
        /// 　　HT    i   73    142112
        /// 　　LF    j   74    142211
        /// 　　VT    k   75    241211
        /// 　　FF    l   76    221114
        /// 　　CR    m   77    413111
        /// 　　SO    n  78    241112
        /// 　　SI    o   79    134111
        /// 　　DLE   p   80    111242
        /// 　　DC1    q   81    121142
        /// 　　DC2    r   82    121241
        /// 　　DC3    s   83    114212
        /// 　　DC4   t   84    124112
        /// 　　NAK   u   85    124211
        /// 　　SYN   v   86    411212
        /// 　　ETB   w   87    421112
        /// 　　CAN   x   88    421211
        /// 　　EM    y   89    212141
        /// 　　SUB   z   90    214121
        /// 　　ESC   {   91    412121
        /// 　　FS    |   92    111143
        /// 　　GS    }   93    111341
        /// 　　RS    ~   94    131141
        /// 　　US   DEL  95    114113
        /// 　　FNC3 FNC3 96    114311
        /// 　　FNC2 FNC2 97    411113
        /// 　　SHIFT SHIFT 98    411311
        /// 　　CODE C  CODE C 99    113141
        /// 　　CODE B FNC4 CODE B 100   114131
        /// 　　FNC4 CODE A CODE A 101   311141
        /// 　　FNC1 FNC1 FNC1   411131
        /// 　　Start  Alignment — 107211
        /// 　　Stop  Pattern   —  2331112
    ///     Code 128 subset A has:
    ///	    A!"#$%…{|}^_SPACE picking numbers and uppercase letters. We ignore control codes.
    ///	    Code 128 subset B has:
    ///	    !"#$%…{|}^_SPACE~delete space pick numbers, uppercase and lowercase letters.
    ///	    Code 128 subset C has even number of number characters.
        ///	 'The CODE128-C (!105"0002) performs better file compression. Because the characters have been compress. There is a method. Barcode value is “20001”, string as “2”, “0001”, “!103” is CODE128-A, “!104” is CODE128-B, “!105” is CODE128-C. “!103” belongs to Code B, so CODE128-A can use every ASCII characters. "!104" for example, it only has 93 ASCII(!~SPACE) characters. It ignores control codes. "!105" for example, it has "0123456789".
        /// 4.	There are UPC A/E special format requirements. The start and stop characters are always “0101”,
        ///     and the center “10101”. See “TLP 2002 EPL2 Language Reference Manualv7.2”.
        /// 5.	Because Intellitac doesn’t support “Special” it’s unsuitable to dump bitmap.
        /// </para>
        /// <para>You can see “Edit Printer LAB/ZPL Commands”, and “TLP 2002 EPL2 Language Reference Manualv7.2”. </para>
        /// <para> "TLP 2002 EPL2 Language Reference Manual v7.2" document can be download in http://www.zebra.com/us/en/support-downloads/printer-software/manual/epl-ii-tlp-2002-language-guide-v7-2.html. </para>
        /// </param>
        /// <param name="ratio">there are two distance( distance from left to right), narrow and wide.</param>
        /// <param name="multiple">An Integer value ranges from 1 to 10. </param>
        /// <param name="data">Barcode value string</param>        
        /// <returns></returns>
        public static bool Barcode(float x, float y, BarcodeType type, float height, HumanReadable humanreadable, Rotation rotation, NarrorwWideRatio ratio, int multiple, string data)
        {
            //narrow(N) wide(W) for Interleaved 2 of 5 barcode  
            int N = intNarrowWideRatio[(int)ratio, 0];
            // N and W start from the ratio table by enum position, so NarrorwWideRatio must stay
            // within 0 to 4. Types that are not overridden below keep these values: ratio 3 with
            // multiple 2 sends a narrow of 4 and a wide of 10.
            int W = intNarrowWideRatio[(int)ratio, 1];
            string postfix = "";
            // len is taken from the value before any case changes data, and only the Codabar case
            // reads it.
            int len = data.Length;
            if (data.Length == 0)
            {
                MessageBox.Show("Barcode value can't be empty.", "Error Message #0009", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                IsPrintable = false;
                return false;
            }

            // Each case may change N, W, multiple or data. A type without a case is sent with the
            // ratio table widths and the value unchanged.
            switch (type)
            {
                // This type ignores both the ratio and the caller's multiple; it always sends a
                // narrow of 3 and a wide of 7.
                case BarcodeType.CHINAPOST:
                    N = 3;
                    W = 7;
                    multiple = 1;
                    break;

                // The start and stop letters are checked on an upper-cased copy, but data itself
                // is not replaced, so the value is sent in its original case.
                case BarcodeType.CODABAR:
                    postfix = data.ToUpper();
                    char[] ch = postfix.ToCharArray();
                    postfix = "";

                    // A value that already starts and ends with one of A to D counts as carrying
                    // its own start and stop characters. Only the characters between them are
                    // checked as a number.
                    if (ch[0] == 'A' || ch[0] == 'B' || ch[0] == 'C' || ch[0] == 'D')
                        if (ch[len - 1] == 'A' || ch[len - 1] == 'B' || ch[len - 1] == 'C' || ch[len - 1] == 'D')
                        {
                            for (int i = 1; i < len - 1; ++i)
                            {
                                postfix += ch[i].ToString();
                            }

                            try
                            {
                                // The parse is only a test here. decimal holds up to 28 digits,
                                // so a long all-digit value such as 3000000000 passes.
                                decimal.Parse(postfix, System.Globalization.NumberStyles.Integer);
                                // This break leaves the switch, so a value with its own start and
                                // stop letters skips the wrapping below.
                                break;
                            }
                            catch
                            {
                                MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for Codabar.", data), "Error Message #0010", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                                IsPrintable = false;
                                return false;
                            }
                        }
                    // A value without start and stop letters must parse as a whole number and is
                    // then wrapped in A on both sides; "123" becomes "A123A".
                    try
                    {
                        //By Intellitac convention
                        decimal.Parse(data, System.Globalization.NumberStyles.Integer);
                        data = "A" + data + "A";
                    }
                    catch
                    {
                        MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for Codabar.", data), "Error Message #0011", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                        IsPrintable = false;
                        return false;
                    }

                    break;

                // Plain Code128 is sent unchanged with single-width bars; the subset is not
                // forced.
                case BarcodeType.Code128:
                    N = 1;
                    W = 1;
                    break;

                case BarcodeType.Code128A:
                    N = 1;
                    W = 1;
                    // Subset A is sent upper-cased and prefixed with !103; "ab1" becomes
                    // "!103AB1".
                    data = data.ToUpper();
                    //By Intellitac convention
                    data = "!103" + data;
                    break;

                case BarcodeType.Code128B:
                    N = 1;
                    W = 1;
                    //By Intellitac convention
                    data = "!104" + data;
                    break;

                case BarcodeType.Code128C:
                    N = 1;
                    W = 1;
                    // Subset C accepts digits only; any other character stops the build with a
                    // warning.
                    char[] digit = data.ToCharArray();

                    for (int i = 0; i < data.Length; ++i)
                    {
                        if (digit[i] < '0' || digit[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for Code128C.", data), "Error Message #0012", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // Subset C encodes digit pairs, so an odd length gets a leading zero; "123" is
                    // sent as "!1050123".
                    if (data.Length % 2 != 0)
                    {
                        data = "0" + data;
                    }
                    //By Intellitac convention
                    data = "!105" + data;
                    break;

                // Code93 always uses a 1:3 narrow-to-wide ratio, whatever ratio was passed.
                case BarcodeType.Code93:
                    N = 1;
                    W = 3;
                    break;

                case BarcodeType.EAN128:
                    N = 1;
                    W = 1;
                    break;

                case BarcodeType.EAN13:
                    //Initialize N and W
                    N = 1;
                    W = 1;
                    // Only the digits 0 to 9 pass. The value is then padded with leading zeros or
                    // cut to exactly 12 digits.
                    char[] chEAN13 = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chEAN13.Length; ++i)
                    {
                        if (chEAN13[i] < '0' || chEAN13[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN13.", data), "Error Message #0013", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for EAN13 barcode
                    if (data.Length < 12)
                    {
                        data = "";

                        for (int i = 0; i < 12 - chEAN13.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN13.Length; ++i)
                        {
                            data += chEAN13[i];
                        }
                    }

                    // Long values keep their first 12 digits, so "12345678901234" becomes
                    // "123456789012". The digits are read from chEAN13, which still holds the
                    // original value.
                    if (data.Length > 12)
                    {
                        data = "";

                        for (int i = 0; i < 12; ++i)
                        {
                            data += chEAN13[i];
                        }
                    }

                    break;

                case BarcodeType.EAN13Plus2:
                    N = 1;
                    W = 1;
                    char[] chEAN13P2 = data.ToCharArray();

                    for (int i = 0; i < chEAN13P2.Length; ++i)
                    {
                        if (chEAN13P2[i] < '0' || chEAN13P2[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN13 Plus 2.", data), "Error Message #0014", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // For EAN13 with a 2-digit add-on, the value is fixed at 14 digits by the same
                    // zero-pad or cut rule.
                    if (data.Length < 14)
                    {
                        data = "";

                        for (int i = 0; i < 14 - chEAN13P2.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN13P2.Length; ++i)
                        {
                            data += chEAN13P2[i];
                        }
                    }

                    if (data.Length > 14)
                    {
                        data = "";

                        for (int i = 0; i < 14; ++i)
                        {
                            data += chEAN13P2[i];
                        }
                    }

                    break;

                case BarcodeType.EAN13Plus5:
                    N = 1;
                    W = 1;
                    char[] chEAN13P5 = data.ToCharArray();

                    for (int i = 0; i < chEAN13P5.Length; ++i)
                    {
                        if (chEAN13P5[i] < '0' || chEAN13P5[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN13 Plus 5.", data), "Error Message #0015", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // For EAN13 with a 5-digit add-on, the value is fixed at 17 digits.
                    if (data.Length < 17)
                    {
                        data = "";

                        for (int i = 0; i < 17 - chEAN13P5.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN13P5.Length; ++i)
                        {
                            data += chEAN13P5[i];
                        }
                    }

                    if (data.Length > 17)
                    {
                        data = "";

                        for (int i = 0; i < 17; ++i)
                        {
                            data += chEAN13P5[i];
                        }
                    }

                    break;

                case BarcodeType.EAN14:
                    N = 1;
                    W = 1;
                    char[] chEAN14 = data.ToCharArray();

                    for (int i = 0; i < chEAN14.Length; ++i)
                    {
                        if (chEAN14[i] < '0' || chEAN14[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN14.", data), "Error Message #0016", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // EAN14 is fixed at 13 digits; "42" becomes "0000000000042".
                    if (data.Length < 13)
                    {
                        data = "";

                        for (int i = 0; i < 13 - chEAN14.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN14.Length; ++i)
                        {
                            data += chEAN14[i];
                        }
                    }

                    if (data.Length > 13)
                    {
                        data = "";

                        for (int i = 0; i < 13; ++i)
                        {
                            data += chEAN14[i];
                        }
                    }

                    break;

                case BarcodeType.EAN8:
                    N = 1;
                    W = 1;
                    char[] chEAN8 = data.ToCharArray();

                    for (int i = 0; i < chEAN8.Length; ++i)
                    {
                        if (chEAN8[i] < '0' || chEAN8[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN8.", data), "Error Message #0017", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // EAN8 is fixed at 7 digits; "123" becomes "0000123".
                    if (data.Length < 7)
                    {
                        data = "";

                        for (int i = 0; i < 7 - chEAN8.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN8.Length; ++i)
                        {
                            data += chEAN8[i];
                        }
                    }

                    if (data.Length > 7)
                    {
                        data = "";

                        for (int i = 0; i < 7; ++i)
                        {
                            data += chEAN8[i];
                        }
                    }

                    break;

                case BarcodeType.EAN8Plus2:
                    N = 1;
                    W = 1;
                    char[] chEAN8P2 = data.ToCharArray();

                    for (int i = 0; i < chEAN8P2.Length; ++i)
                    {
                        if (chEAN8P2[i] < '0' || chEAN8P2[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN8 Plus 2.", data), "Error Message #0018", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // EAN8 with a 2-digit add-on is fixed at 9 digits.
                    if (data.Length < 9)
                    {
                        data = "";

                        for (int i = 0; i < 9 - chEAN8P2.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN8P2.Length; ++i)
                        {
                            data += chEAN8P2[i];
                        }
                    }

                    if (data.Length > 9)
                    {
                        data = "";

                        for (int i = 0; i < 9; ++i)
                        {
                            data += chEAN8P2[i];
                        }
                    }

                    break;

                case BarcodeType.EAN8Plus5:
                    N = 1;
                    W = 1;
                    char[] chEAN8P5 = data.ToCharArray();

                    for (int i = 0; i < chEAN8P5.Length; ++i)
                    {
                        if (chEAN8P5[i] < '0' || chEAN8P5[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN8 Plus 5.", data), "Error Message #0019", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // EAN8 with a 5-digit add-on is fixed at 12 digits.
                    if (data.Length < 12)
                    {
                        data = "";

                        for (int i = 0; i < 12 - chEAN8P5.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN8P5.Length; ++i)
                        {
                            data += chEAN8P5[i];
                        }
                    }

                    if (data.Length > 12)
                    {
                        data = "";

                        for (int i = 0; i < 12; ++i)
                        {
                            data += chEAN8P5[i];
                        }
                    }

                    break;

                // Interleaved 2 of 5 keeps the ratio table widths and checks for digits only.
                case BarcodeType.Interleaved2of5:
                    char[] chIL25 = data.ToCharArray();

                    for (int i = 0; i < data.Length; ++i)
                    {
                        if (chIL25[i] < '0' || chIL25[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for Interleaved 2 of 5.", data), "Error Message #0020", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // Digits are encoded in pairs, so an odd length gets a leading zero; "123"
                    // becomes "0123".
                    if (data.Length % 2 != 0)
                    {
                        data = "0" + data;
                    }

                    break;

                case BarcodeType.Interleaved2of5withCheckDigit:
                    char[] chIL25WCD = data.ToCharArray();

                    for (int i = 0; i < data.Length; ++i)
                    {
                        if (chIL25WCD[i] < '0' || chIL25WCD[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for Interleaved 2 of 5 with check digit.", data), "Error Message #0021", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // Here the length is forced odd instead, so that the value plus one check
                    // digit has an even count; "1234" becomes "01234".
                    if (data.Length % 2 == 0)
                    {
                        data = "0" + data;
                    }

                    break;

                case BarcodeType.ITF14:
                    char[] chITF14 = data.ToCharArray();

                    for (int i = 0; i < chITF14.Length; ++i)
                    {
                        if (chITF14[i] < '0' || chITF14[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for ITF14.", data), "Error Message #0022", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // ITF14 is fixed at 13 digits, using the ratio table widths.
                    if (data.Length < 13)
                    {
                        data = "";

                        for (int i = 0; i < 13 - chITF14.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chITF14.Length; ++i)
                        {
                            data += chITF14[i];
                        }
                    }

                    if (data.Length > 13)
                    {
                        data = "";

                        for (int i = 0; i < 13; ++i)
                        {
                            data += chITF14[i];
                        }
                    }

                    break;

                // MSI, MSI with check digit and Plessey use a fixed 1:3 ratio, check for digits
                // only, and are not padded or cut.
                case BarcodeType.MSI:
                    //Initialize N and W
                    N = 1;
                    W = 3;
                    char[] chMSI = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chMSI.Length; ++i)
                    {
                        if (chMSI[i] < '0' || chMSI[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for MSI.", data), "Error Message #0023", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    break;

                case BarcodeType.MSIwithCheckDigit:
                    //Initialize N and W
                    N = 1;
                    W = 3;
                    char[] chMSIWCD = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chMSIWCD.Length; ++i)
                    {
                        if (chMSIWCD[i] < '0' || chMSIWCD[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for MSI with check digit.", data), "Error Message #0024", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    break;

                case BarcodeType.PLESSY:
                    //Initialize N and W
                    N = 1;
                    W = 3;
                    char[] chPLESSY = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chPLESSY.Length; ++i)
                    {
                        if (chPLESSY[i] < '0' || chPLESSY[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for PLESSEY.", data), "Error Message #0025", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    break;

                case BarcodeType.POSTNET:
                    //Initialize N and W
                    N = 1;
                    W = 1;
                    // POSTNET always sends single-width bars with multiple forced to 1.
                    multiple = 1;
                    char[] chPOSTNET = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chPOSTNET.Length; ++i)
                    {
                        //Not in the usable range of numbers 
                        if (chPOSTNET[i] < '0' || chPOSTNET[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for POSTNET.", data), "Error Message #0026", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for POSTNET barcode
                    if (data.Length < 5 && data.Length > 0)
                    {
                        data = "";

                        for (int i = 0; i < 5 - chPOSTNET.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chPOSTNET.Length; ++i)
                        {
                            data += chPOSTNET[i];
                        }
                    }

                    // Lengths 6 to 8 are padded to 9 digits; "123456" becomes "000123456".
                    if (data.Length < 9 && data.Length > 5)
                    {
                        data = "";

                        for (int i = 0; i < 9 - chPOSTNET.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chPOSTNET.Length; ++i)
                        {
                            data += chPOSTNET[i];
                        }
                    }

                    // A length of 10 is padded to 11. Lengths 5, 9 and 11 are left as they are.
                    if (data.Length < 11 && data.Length > 9)
                    {
                        data = "";

                        for (int i = 0; i < 11 - chPOSTNET.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chPOSTNET.Length; ++i)
                        {
                            data += chPOSTNET[i];
                        }
                    }

                    // In this overload, anything longer than 11 keeps its first 11 digits.
                    if (data.Length > 11)
                    {
                        data = "";

                        for (int i = 0; i < 11; ++i)
                        {
                            data += chPOSTNET[i];
                        }
                    }

                    break;

                case BarcodeType.UPCA:
                    //Initialize N and W
                    N = 1;
                    W = 1;
                    char[] chUPCA = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chUPCA.Length; ++i)
                    {
                        if (chUPCA[i] < '0' || chUPCA[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCA.", data), "Error Message #0027", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for UPCA
                    if (data.Length < 11)
                    {
                        data = "";

                        for (int i = 0; i < 11 - chUPCA.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCA.Length; ++i)
                        {
                            data += chUPCA[i];
                        }
                    }

                    if (data.Length > 11)
                    {
                        data = "";

                        for (int i = 0; i < 11; ++i)
                        {
                            data += chUPCA[i];
                        }
                    }

                    break;

                case BarcodeType.UPCAPlus2:
                    N = 1;
                    W = 1;
                    char[] chUPCAP2 = data.ToCharArray();

                    for (int i = 0; i < chUPCAP2.Length; ++i)
                    {
                        if (chUPCAP2[i] < '0' || chUPCAP2[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCA Plus 2.", data), "Error Message #0028", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // UPCA with a 2-digit add-on is fixed at 13 digits.
                    if (data.Length < 13)
                    {
                        data = "";

                        for (int i = 0; i < 13 - chUPCAP2.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCAP2.Length; ++i)
                        {
                            data += chUPCAP2[i];
                        }
                    }

                    if (data.Length > 13)
                    {
                        data = "";

                        for (int i = 0; i < 13; ++i)
                        {
                            data += chUPCAP2[i];
                        }
                    }

                    break;

                case BarcodeType.UPCAPlus5:
                    N = 1;
                    W = 1;
                    char[] chUPCAP5 = data.ToCharArray();

                    for (int i = 0; i < chUPCAP5.Length; ++i)
                    {
                        if (chUPCAP5[i] < '0' || chUPCAP5[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCA Plus 5.", data), "Error Message #0029", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // UPCA with a 5-digit add-on is fixed at 16 digits.
                    if (data.Length < 16)
                    {
                        data = "";

                        for (int i = 0; i < 16 - chUPCAP5.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCAP5.Length; ++i)
                        {
                            data += chUPCAP5[i];
                        }
                    }

                    if (data.Length > 16)
                    {
                        data = "";

                        for (int i = 0; i < 16; ++i)
                        {
                            data += chUPCAP5[i];
                        }
                    }

                    break;

                case BarcodeType.UPCE:
                    //Initialize N and W
                    N = 1;
                    W = 1;
                    char[] chUPCE = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chUPCE.Length; ++i)
                    {
                        if (chUPCE[i] < '0' || chUPCE[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCE.", data), "Error Message #0030", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for UPCE
                    if (data.Length < 6)
                    {
                        data = "";

                        for (int i = 0; i < 6 - chUPCE.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCE.Length; ++i)
                        {
                            data += chUPCE[i];
                        }
                    }

                    if (data.Length > 6)
                    {
                        data = "";

                        for (int i = 0; i < 6; ++i)
                        {
                            data += chUPCE[i];
                        }
                    }

                    break;

                case BarcodeType.UPCEPlus2:
                    N = 1;
                    W = 1;
                    char[] chUPCEP2 = data.ToCharArray();

                    for (int i = 0; i < chUPCEP2.Length; ++i)
                    {
                        if (chUPCEP2[i] < '0' || chUPCEP2[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCE Plus 2.", data), "Error Message #0031", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // UPCE with a 2-digit add-on is fixed at 8 digits.
                    if (data.Length < 8)
                    {
                        data = "";

                        for (int i = 0; i < 8 - chUPCEP2.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCEP2.Length; ++i)
                        {
                            data += chUPCEP2[i];
                        }
                    }

                    if (data.Length > 8)
                    {
                        data = "";

                        for (int i = 0; i < 8; ++i)
                        {
                            data += chUPCEP2[i];
                        }
                    }

                    break;

                case BarcodeType.UPCEPlus5:
                    N = 1;
                    W = 1;
                    char[] chUPCEP5 = data.ToCharArray();

                    for (int i = 0; i < chUPCEP5.Length; ++i)
                    {
                        if (chUPCEP5[i] < '0' || chUPCEP5[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCE Plus 5.", data), "Error Message #0032", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // UPCE with a 5-digit add-on is fixed at 11 digits.
                    if (data.Length < 11)
                    {
                        data = "";

                        for (int i = 0; i < 11 - chUPCEP5.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCEP5.Length; ++i)
                        {
                            data += chUPCEP5[i];
                        }
                    }

                    if (data.Length > 11)
                    {
                        data = "";

                        for (int i = 0; i < 11; ++i)
                        {
                            data += chUPCEP5[i];
                        }
                    }

                    break;
            }

            // The type name is looked up by BarcodeType position in strBarcodeType, so the enum
            // order must match that 31-entry array. Several entries share "128M", and the subset
            // is told apart only by the data prefix.
            string commandBuf = string.Format("BARCODE {0}, {1}, \"{2}\", {3}, {4}, {5}, {6}, {7}, \"{8}\"\r\n",
                                (int)(x * fUnitBase),
                                (int)(y * fUnitBase),
                                strBarcodeType[(int)type],          //type
                                (int)(height * fUnitBase),
                                ((int)humanreadable),
                                ((int)rotation) * 90,               //rotation
                                N * multiple,                       //NARROW
                                W * multiple,                       //WIDE
                                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="type">barcode type</param>
        /// <param name="height">Barcode height in dots, barcode height with mm, inch unit</param>
        /// <param name="humanreadable">Barcode number readable under barcode</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// <para>
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// 1.	The Codabar barcode prints only numbers so the programmer can’t
        ///      assign other characters.
        /// 2.	The Code 93 barcode has no delimiter so it’s impossible to locate every characters that printers can print.
        /// 3.	Because there are some unprintable characters in the Code 128 barcode, we decide to take Language of
        ///     “TLP 2002EPL2 Language Reference Manualv7.2” (Zebra Parent Manual).
        ///     
        /// Code A Character   Code B Character   Code C Value  Bar Code Pattern
        /// 　　SP   SP  00    212222
        /// 　　 !    !  01    222122
        /// 　　 "    "  02    222221
        /// 　　 #    #  03    121223
        /// 　　 $    $  04    121322
        /// 　　 %    %  05    131222
        /// 　　 &    &  06    122213
        /// 　　 '    '  07    122312
        /// 　　 (    (  08    132212
        /// 　　 )    )  09    221213
        /// 　　 *    *  10    221312
        /// 　　 +    +  11    231212
        /// 　　 ,    ,  12    112232
        /// 　　 -    -  13    122132
        /// 　　 .    .  14    122231
        /// 　　 /    /  15    113222
        /// 　　 0    0  16    123122
        /// 　　 1    1  17    123221
        /// 　　 2    2  18    223211
        /// 　　 3    3  19    221132
        /// 　　 4    4  20   221231
        /// 　　 5    5  21    213212
        /// 　　 6    6  22    223112
        /// 　　 7    7  23    312131
        /// 　　 8    8  24    311222
        /// 　　 9    9  25    321122
        /// 　　 :    :  26    321221
        /// 　　 ;    ;  27    312212
        /// 　　 <    <  28    322112
        /// 　　 =    =  29    322211
        /// 　　 >    >  30    212123
        /// 　　 ?    ?  31    212321
        /// 　　 @    @  32    232121
        /// 　　 A    A  33    111323
        /// 　　 B    B  34    131123
        /// 　　 C    C  35    131321
        /// 　　 D    D  36    112313
        /// 　　 E    E  37    132113
        /// 　　 F    F  38    132311
        /// 　　 G    G  39    211313
        /// 　　 H    H  40    231113
        /// 　　 I     I   41    231311
        /// 　　 J    J  42    112133
        /// 　　 K    K  43    112331
        /// 　　 L    L  44    132131
        /// 　　 M    M  45    113123
        /// 　　 N    N  46    113321
        /// 　　 O    O  47    133121
        /// 　　 P    P  48    313121
        /// 　　 Q    Q  49    211331
        /// 　　 R    R  50    231131
        /// 　　 S     S   51    213113
        /// 　　 T     T   52    213311
        /// 　　 U     U   53    213131
        /// 　　 V     V   54    311123
        /// 　　 W    W  55     311321
        /// 　　 X     X   56    331121
        /// 　　 Y     Y   57    312113
        /// 　　 Z     Z   58    312311
        /// 　　 [     [   59    332111
        /// 　　 \     \   60    314111
        /// 　　 ]     ]   61    221411
        /// 　　 ^     ^   62    431111
        /// 　　 _     _   63    111224
        /// 　　NUL    `   64    111422
        /// 　　SOH    a   65    121124
        /// 　　STX    b   66    121421
        /// 　　ETX    c   67    141122
        /// 　　EOT    d   68    141221
        /// 　　ENQ    e   69    112214
        /// 　　ACK    f   70    112412
        /// 　　BEL    g   71    122114
        /// 　　BS    h   72    122411
        /// 　　HT    i   73    142112
        /// 　　LF    j   74    142211
        /// 　　VT    k   75    241211
        /// 　　FF    l   76    221114
        /// 　　CR    m   77    413111
        /// 　　SO    n  78    241112
        /// 　　SI    o   79    134111
        /// 　　DLE   p   80    111242
        /// 　　DC1    q   81    121142
        /// 　　DC2    r   82    121241
        /// 　　DC3    s   83    114212
        /// 　　DC4   t   84    124112
        /// 　　NAK   u   85    124211
        /// 　　SYN   v   86    411212
        /// 　　ETB   w   87    421112
        /// 　　CAN   x   88    421211
        /// 　　EM    y   89    212141
        /// 　　SUB   z   90    214121
        /// 　　ESC   {   91    412121
        /// 　　FS    |   92    111143
        /// 　　GS    }   93    111341
        /// 　　RS    ~   94    131141
        /// 　　US   DEL  95    114113
        /// 　　FNC3 FNC3 96    114311
        /// 　　FNC2 FNC2 97    411113
        /// 　　SHIFT SHIFT 98    411311
        /// 　　CODE C  CODE C 99    113141
        /// 　　CODE B FNC4 CODE B 100   114131
        /// 　　FNC4 CODE A CODE A 101   311141
        /// 　　FNC1 FNC1 FNC1   411131
        /// 　　Start  Alignment — 107211
        /// 　　Stop  Pattern   —  2331112
    ///     Code 128 subset A has:
    ///	    A!"#$%…{|}^_SPACE picking numbers and uppercase letters. We ignore control codes.
    ///	    Code 128 subset B has:
    ///	    !"#$%…{|}^_SPACE~delete space pick numbers, uppercase and lowercase letters.
    ///	    Code 128 subset C has even number of number characters.
        ///	 'The CODE128-C (!105"0002) performs better file compression. Because the characters have been compress. There is a method. Barcode value is “20001”, string as “2”, “0001”, “!103” is CODE128-A, “!104” is CODE128-B, “!105” is CODE128-C. “!103” belongs to Code B, so CODE128-A can use every ASCII characters. "!104" for example, it only has 93 ASCII(!~SPACE) characters. It ignores control codes. "!105" for example, it has "0123456789".
        /// 4.	There are UPC A/E special format requirements. The start and stop characters are always “0101”,
        ///     and the center “10101”. See “TLP 2002 EPL2 Language Reference Manualv7.2”.
        /// 5.	Because Intellitac doesn’t support “Special” it’s unsuitable to dump bitmap.
        /// </para>
        /// <para>You can see “Edit Printer LAB/ZPL Commands”, and “TLP 2002 EPL2 Language Reference Manualv7.2”. </para>
        /// <para>
        /// "TLP 2002 EPL2 Language Reference Manual v7.2" document can be download in http://www.zebra.com/us/en/support-downloads/printer-software/manual/epl-ii-tlp-2002-language-guide-v7-2.html. 
        /// </para>
        /// </param>
        /// <param name="ratio">there are two distance( distance from left to right), narrow and wide.</param>
        /// <param name="multiple">An Integer value ranges from 1 to 10. </param>
        /// <param name="alignment">By specifying the number of characters per line that the barcode will be printed.</param>
        /// <param name="data">Barcode value string</param>        
        /// <returns></returns>
        public static bool Barcode(float x, float y, BarcodeType type, float height, HumanReadable humanreadable, Rotation rotation, NarrorwWideRatio ratio, int multiple, Alignment alignment, string data)
        {
            //narrow(N) wide(W) for Interleaved 2 of 5 barcode  
            int N = intNarrowWideRatio[(int)ratio, 0];
            // This overload follows the same rules as the one above and adds only the alignment
            // field before the data.
            int W = intNarrowWideRatio[(int)ratio, 1];
            string postfix = "";
            int len = data.Length;

            if (data.Length == 0)
            {
                MessageBox.Show("Barcode value can't be empty.", "Error Message #0033", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                IsPrintable = false;
                return false;
            }

            switch (type)
            {
                case BarcodeType.CHINAPOST:
                    N = 3;
                    W = 7;
                    multiple = 1;
                    break;

                case BarcodeType.CODABAR:
                    postfix = data.ToUpper();
                    char[] ch = postfix.ToCharArray();
                    postfix = "";

                    if (ch[0] == 'A' || ch[0] == 'B' || ch[0] == 'C' || ch[0] == 'D')
                        if (ch[len - 1] == 'A' || ch[len - 1] == 'B' || ch[len - 1] == 'C' || ch[len - 1] == 'D')
                        {
                            // As above, when the value carries its own start and stop letters,
                            // only the characters between them are checked as a number.
                            for (int i = 1; i < len - 1; ++i)
                            {
                                postfix += ch[i].ToString();
                            }

                            try
                            {
                                decimal.Parse(postfix, System.Globalization.NumberStyles.Integer);
                                break;
                            }
                            catch
                            {
                                MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for Codabar.", data), "Error Message #0034", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                                IsPrintable = false;
                                return false;
                            }
                        }
                    // A value without start and stop letters must parse as a whole number and is
                    // wrapped as "A...A".
                    try
                    {
                        //By Intellitac convention
                        decimal.Parse(data, System.Globalization.NumberStyles.Integer);
                        data = "A" + data + "A";
                    }
                    catch
                    {
                        MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for Codabar.", data), "Error Message #0035", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                        IsPrintable = false;
                        return false;
                    }

                    break;

                case BarcodeType.Code128:
                    N = 1;
                    W = 1;
                    break;

                case BarcodeType.Code128A:
                    N = 1;
                    W = 1;
                    data = data.ToUpper();
                    //By Intellitac convention
                    data = "!103" + data;
                    break;

                case BarcodeType.Code128B:
                    N = 1;
                    W = 1;
                    //By Intellitac convention
                    data = "!104" + data;
                    break;

                case BarcodeType.Code128C:
                    N = 1;
                    W = 1;
                    char[] digit = data.ToCharArray();

                    for (int i = 0; i < data.Length; ++i)
                    {
                        if (digit[i] < '0' || digit[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for Code128C.", data), "Error Message #0036", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // As above, Subset C pads an odd-length value with a leading zero.
                    if (data.Length % 2 != 0)
                    {
                        data = "0" + data;
                    }
                    //By Intellitac convention
                    data = "!105" + data;
                    break;

                case BarcodeType.Code93:
                    N = 1;
                    W = 3;
                    break;

                case BarcodeType.EAN128:
                    N = 1;
                    W = 1;
                    break;

                case BarcodeType.EAN13:
                    //Initialize the N and W
                    N = 1;
                    W = 1;
                    char[] chEAN13 = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chEAN13.Length; ++i)
                    {
                        if (chEAN13[i] < '0' || chEAN13[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN13.", data), "Error Message #0037", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for EAN13 barcode
                    if (data.Length < 12)
                    {
                        data = "";

                        for (int i = 0; i < 12 - chEAN13.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN13.Length; ++i)
                        {
                            data += chEAN13[i];
                        }
                    }

                    if (data.Length > 12)
                    {
                        data = "";

                        for (int i = 0; i < 12; ++i)
                        {
                            data += chEAN13[i];
                        }
                    }

                    break;

                case BarcodeType.EAN13Plus2:
                    N = 1;
                    W = 1;
                    char[] chEAN13P2 = data.ToCharArray();

                    for (int i = 0; i < chEAN13P2.Length; ++i)
                    {
                        if (chEAN13P2[i] < '0' || chEAN13P2[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN13 Plus 2.", data), "Error Message #0038", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    if (data.Length < 14)
                    {
                        data = "";

                        for (int i = 0; i < 14 - chEAN13P2.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN13P2.Length; ++i)
                        {
                            data += chEAN13P2[i];
                        }
                    }

                    if (data.Length > 14)
                    {
                        data = "";

                        for (int i = 0; i < 14; ++i)
                        {
                            data += chEAN13P2[i];
                        }
                    }

                    break;

                case BarcodeType.EAN13Plus5:
                    N = 1;
                    W = 1;
                    char[] chEAN13P5 = data.ToCharArray();

                    for (int i = 0; i < chEAN13P5.Length; ++i)
                    {
                        if (chEAN13P5[i] < '0' || chEAN13P5[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN13 Plus 5.", data), "Error Message #0039", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    if (data.Length < 17)
                    {
                        data = "";

                        for (int i = 0; i < 17 - chEAN13P5.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN13P5.Length; ++i)
                        {
                            data += chEAN13P5[i];
                        }
                    }

                    if (data.Length > 17)
                    {
                        data = "";

                        for (int i = 0; i < 17; ++i)
                        {
                            data += chEAN13P5[i];
                        }
                    }

                    break;

                case BarcodeType.EAN14:
                    N = 1;
                    W = 1;
                    char[] chEAN14 = data.ToCharArray();

                    for (int i = 0; i < chEAN14.Length; ++i)
                    {
                        if (chEAN14[i] < '0' || chEAN14[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN14.", data), "Error Message #0040", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    if (data.Length < 13)
                    {
                        data = "";

                        for (int i = 0; i < 13 - chEAN14.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN14.Length; ++i)
                        {
                            data += chEAN14[i];
                        }
                    }

                    if (data.Length > 13)
                    {
                        data = "";

                        for (int i = 0; i < 13; ++i)
                        {
                            data += chEAN14[i];
                        }
                    }

                    break;

                case BarcodeType.EAN8:
                    N = 1;
                    W = 1;
                    char[] chEAN8 = data.ToCharArray();

                    for (int i = 0; i < chEAN8.Length; ++i)
                    {
                        if (chEAN8[i] < '0' || chEAN8[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN8.", data), "Error Message #0041", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    if (data.Length < 7)
                    {
                        data = "";

                        for (int i = 0; i < 7 - chEAN8.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN8.Length; ++i)
                        {
                            data += chEAN8[i];
                        }
                    }

                    if (data.Length > 7)
                    {
                        data = "";

                        for (int i = 0; i < 7; ++i)
                        {
                            data += chEAN8[i];
                        }
                    }

                    break;

                case BarcodeType.EAN8Plus2:
                    //Initialize the N and W
                    N = 1;
                    W = 1;
                    char[] chEAN8P2 = data.ToCharArray();

                    for (int i = 0; i < chEAN8P2.Length; ++i)
                    {
                        //Has wrong character(Not a number between 0 and 9)
                        if (chEAN8P2[i] < '0' || chEAN8P2[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN8 Plus 2.", data), "Error Message #0042", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for EAN8 with plus 2 barcode
                    if (data.Length < 9)
                    {
                        data = "";

                        for (int i = 0; i < 9 - chEAN8P2.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN8P2.Length; ++i)
                        {
                            data += chEAN8P2[i];
                        }
                    }

                    if (data.Length > 9)
                    {
                        data = "";

                        for (int i = 0; i < 9; ++i)
                        {
                            data += chEAN8P2[i];
                        }
                    }

                    break;

                case BarcodeType.EAN8Plus5:
                    //Initialize the N and W
                    N = 1;
                    W = 1;
                    char[] chEAN8P5 = data.ToCharArray();

                    for (int i = 0; i < chEAN8P5.Length; ++i)
                    {
                        //Has wrong character(Not a number between 0 and 9)
                        if (chEAN8P5[i] < '0' || chEAN8P5[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for EAN8 Plus 5.", data), "Error Message #0043", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for EAN8 with plus 5 barcode
                    if (data.Length < 12)
                    {
                        data = "";

                        for (int i = 0; i < 12 - chEAN8P5.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chEAN8P5.Length; ++i)
                        {
                            data += chEAN8P5[i];
                        }
                    }

                    if (data.Length > 12)
                    {
                        data = "";

                        for (int i = 0; i < 12; ++i)
                        {
                            data += chEAN8P5[i];
                        }
                    }

                    break;

                case BarcodeType.Interleaved2of5:
                    //Initialize the real data for Interleaved 2 of 5 barcode
                    char[] chIL25 = data.ToCharArray();

                    //Has wrong character
                    for (int i = 0; i < data.Length; ++i)
                    {
                        if (chIL25[i] < '0' || chIL25[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for Interleaved 2 of 5.", data), "Error Message #0044", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // As above, Interleaved 2 of 5 pads an odd-length value to an even length.
                    if (data.Length % 2 != 0)
                    {
                        data = "0" + data;
                    }

                    break;

                case BarcodeType.Interleaved2of5withCheckDigit:
                    //Initialize the real data for Interleaved 2 of 5 with check digit barcode
                    char[] chIL25WCD = data.ToCharArray();

                    for (int i = 0; i < data.Length; ++i)
                    {
                        if (chIL25WCD[i] < '0' || chIL25WCD[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for Interleaved 2 of 5 with check digit.", data), "Error Message #0045", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    // As above, the length is forced odd so that the value plus a check digit
                    // comes to an even count.
                    if (data.Length % 2 == 0)
                    {
                        data = "0" + data;
                    }

                    break;

                case BarcodeType.ITF14:
                    //Check if there exists any character not in the usable character range
                    char[] chITF14 = data.ToCharArray();

                    for (int i = 0; i < chITF14.Length; ++i)
                    {
                        if (chITF14[i] < '0' || chITF14[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for ITF14.", data), "Error Message #0046", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    if (data.Length < 13)
                    {
                        data = "";

                        for (int i = 0; i < 13 - chITF14.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chITF14.Length; ++i)
                        {
                            data += chITF14[i];
                        }
                    }

                    if (data.Length > 13)
                    {
                        data = "";

                        for (int i = 0; i < 13; ++i)
                        {
                            data += chITF14[i];
                        }
                    }

                    break;

                case BarcodeType.MSI:
                    //Initialize the N and W
                    N = 1;
                    W = 3;
                    char[] chMSI = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chMSI.Length; ++i)
                    {
                        if (chMSI[i] < '0' || chMSI[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for MSI.", data), "Error Message #0047", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    break;

                case BarcodeType.MSIwithCheckDigit:
                    //Initialize the N and W
                    N = 1;
                    W = 3;
                    char[] chMSIPWCD = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chMSIPWCD.Length; ++i)
                    {
                        if (chMSIPWCD[i] < '0' || chMSIPWCD[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for MSI with check digit.", data), "Error Message #0048", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    break;

                case BarcodeType.PLESSY:
                    //Initialize the N and W
                    N = 1;
                    W = 3;
                    char[] chPLESSY = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chPLESSY.Length; ++i)
                    {
                        if (chPLESSY[i] < '0' || chPLESSY[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for PLESSEY.", data), "Error Message #0049", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    break;

                case BarcodeType.POSTNET:
                    //Initialize the N and W
                    N = 1;
                    W = 1;
                    // As above, POSTNET forces multiple to 1 and single-width bars.
                    multiple = 1;
                    char[] chPOSTNET = data.ToCharArray();

                    //Has wrong character
                    for (int i = 0; i < chPOSTNET.Length; ++i)
                    {
                        if (chPOSTNET[i] < '0' || chPOSTNET[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for ITF14.", data), "Error Message #0050", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for POSTNET barcode
                    if (data.Length < 5 && data.Length > 0)
                    {
                        data = "";

                        for (int i = 0; i < 5 - chPOSTNET.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chPOSTNET.Length; ++i)
                        {
                            data += chPOSTNET[i];
                        }
                    }

                    if (data.Length < 9 && data.Length > 5)
                    {
                        data = "";

                        for (int i = 0; i < 9 - chPOSTNET.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chPOSTNET.Length; ++i)
                        {
                            data += chPOSTNET[i];
                        }
                    }

                    if (data.Length < 11 && data.Length > 9)
                    {
                        data = "";

                        for (int i = 0; i < 11 - chPOSTNET.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chPOSTNET.Length; ++i)
                        {
                            data += chPOSTNET[i];
                        }
                    }

                    if (data.Length > 11)
                        data = data.Substring(0, 11);

                    break;

                case BarcodeType.UPCA:
                    //Initialize N and W
                    N = 1;
                    W = 1;
                    char[] chUPCA = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chUPCA.Length; ++i)
                    {
                        if (chUPCA[i] < '0' || chUPCA[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCA.", data), "Error Message #0051", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for UPCA barcode
                    if (data.Length < 11)
                    {
                        data = "";

                        for (int i = 0; i < 11 - chUPCA.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCA.Length; ++i)
                        {
                            data += chUPCA[i];
                        }
                    }

                    if (data.Length > 11)
                    {
                        data = "";

                        for (int i = 0; i < 11; ++i)
                        {
                            data += chUPCA[i];
                        }
                    }

                    break;

                case BarcodeType.UPCAPlus2:
                    //Initialize the N and W
                    N = 1;
                    W = 1;
                    char[] chUPCAP2 = data.ToCharArray();

                    for (int i = 0; i < chUPCAP2.Length; ++i)
                    {
                        //Has wrong character(Not a number between 0 and 9)
                        if (chUPCAP2[i] < '0' || chUPCAP2[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCA Plus 2.", data), "Error Message #0052", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for UPCA with plus 2 barcode
                    if (data.Length < 13)
                    {
                        data = "";

                        for (int i = 0; i < 13 - chUPCAP2.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCAP2.Length; ++i)
                        {
                            data += chUPCAP2[i];
                        }
                    }

                    if (data.Length > 13)
                    {
                        data = "";

                        for (int i = 0; i < 13; ++i)
                        {
                            data += chUPCAP2[i];
                        }
                    }

                    break;

                case BarcodeType.UPCAPlus5:
                    //Initialize the N and W
                    N = 1;
                    W = 1;
                    char[] chUPCAP5 = data.ToCharArray();

                    for (int i = 0; i < chUPCAP5.Length; ++i)
                    {
                        //Has wrong character(Not a number between 0 and 9)
                        if (chUPCAP5[i] < '0' || chUPCAP5[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCA Plus 5.", data), "Error Message #0053", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for UPCA with plus 5 barcode
                    if (data.Length < 16)
                    {
                        data = "";

                        for (int i = 0; i < 16 - chUPCAP5.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCAP5.Length; ++i)
                        {
                            data += chUPCAP5[i];
                        }
                    }

                    if (data.Length > 16)
                    {
                        data = "";

                        for (int i = 0; i < 16; ++i)
                        {
                            data += chUPCAP5[i];
                        }
                    }

                    break;

                case BarcodeType.UPCE:
                    //Initialize the N and W
                    N = 1;
                    W = 1;
                    char[] chUPCE = data.ToCharArray();

                    //Check if there exists any character not in the usable character range
                    for (int i = 0; i < chUPCE.Length; ++i)
                    {
                        if (chUPCE[i] < '0' || chUPCE[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCE.", data), "Error Message #0054", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    if (data.Length < 6)
                    {
                        data = "";

                        for (int i = 0; i < 6 - chUPCE.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCE.Length; ++i)
                        {
                            data += chUPCE[i];
                        }
                    }

                    if (data.Length > 6)
                    {
                        data = "";

                        for (int i = 0; i < 6; ++i)
                        {
                            data += chUPCE[i];
                        }
                    }

                    break;

                case BarcodeType.UPCEPlus2:
                    //Initialize the N and W
                    N = 1;
                    W = 1;
                    char[] chUPCEP2 = data.ToCharArray();

                    for (int i = 0; i < chUPCEP2.Length; ++i)
                    {
                        //Has wrong character(Not a number between 0 and 9) -> FAIL
                        if (chUPCEP2[i] < '0' || chUPCEP2[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCE Plus 2.", data), "Error Message #0055", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for UPCE with plus 2 barcode
                    if (data.Length < 8)
                    {
                        data = "";

                        for (int i = 0; i < 8 - chUPCEP2.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCEP2.Length; ++i)
                        {
                            data += chUPCEP2[i];
                        }
                    }

                    if (data.Length > 8)
                    {
                        data = "";

                        for (int i = 0; i < 8; ++i)
                        {
                            data += chUPCEP2[i];
                        }
                    }

                    break;

                case BarcodeType.UPCEPlus5:
                    //Initialize the N and W
                    N = 1;
                    W = 1;
                    char[] chUPCEP5 = data.ToCharArray();

                    for (int i = 0; i < chUPCEP5.Length; ++i)
                    {
                        //Has wrong character(Not a number between 0 and 9) -> FAIL
                        if (chUPCEP5[i] < '0' || chUPCEP5[i] > '9')
                        {
                            MessageBox.Show(String.Format("Invalid barcode value \"{0}\" for UPCE Plus 5.", data), "Error Message #0056", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                            IsPrintable = false;
                            return false;
                        }
                    }

                    //Initialize the real data for UPCE with plus 5 barcode
                    if (data.Length < 11)
                    {
                        data = "";

                        for (int i = 0; i < 11 - chUPCEP5.Length; ++i)
                        {
                            data += "0";
                        }

                        for (int i = 0; i < chUPCEP5.Length; ++i)
                        {
                            data += chUPCEP5[i];
                        }
                    }

                    if (data.Length > 11)
                    {
                        data = "";

                        for (int i = 0; i < 11; ++i)
                        {
                            data += chUPCEP5[i];
                        }
                    }

                    break;
            }

            // The alignment enum value is sent as an integer between the wide width and the data.
            string commandBuf = string.Format("BARCODE {0}, {1}, \"{2}\", {3}, {4}, {5}, {6}, {7}, {8}, \"{9}\"\r\n",
                                (int)(x * fUnitBase),
                                (int)(y * fUnitBase),
                                strBarcodeType[(int)type],          //type
                                (int)(height * fUnitBase),
                                ((int)humanreadable),
                                ((int)rotation) * 90,               //rotation
                                N * multiple,                       //N
                                W * multiple,                       //W
                                ((int)alignment),
                                data);

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region Data Matrix
        /// <summary>
        /// Print Data Matrix barcode 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="data">
        /// Data Matrix value
        /// The character and value length depends on printers model. 
        /// ZM400/600 has 2335 character(NUMERIC encoding) 
        /// Intellitac has 2700 character.
        /// </param>
        /// <returns></returns>
        public static bool DataMatrix(float x, float y, string data)
        {
            // The two 400 fields are fixed literals. Only the position is scaled, and the data is
            // sent as given.
            string commandBuf = string.Format("DMATRIX {0}, {1}, 400, 400, \"{2}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print Data Matrix barcode 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="multiple">multiple of cell width</param>
        /// <param name="data">
        /// Data Matrix value
        /// The character and value length depends on printers model. 
        /// ZM400/600 has 2335 character(NUMERIC encoding) 
        /// Intellitac has 2700 character.
        /// </param>       
        /// <returns></returns>
        public static bool DataMatrix(float x, float y, int multiple, string data)
        {
            // The cell multiple is sent with an x prefix, so 3 becomes "x3".
            string commandBuf = string.Format("DMATRIX {0}, {1}, 400, 400, x{2}, \"{3}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                multiple,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Symbol size characters of data Matrix
        /// </summary>
        private static string[] strSymbolSize = new string[30] 
        { 
                "10",           //10 X 10       1
                "12",           //12 X 12       2
                "14",           //14 X 14       3
                "16",           //16 X 16       4
                "18",           //18 X 18       5
                "20",           //20 X 20       6
                "22",           //22 X 22       7
                "24",           //24 X 24       8
                "26",           //26 X 26       9
                "32",           //32 X 32       10
                "36",           //36 X 36       11
                "40",           //40 X 40       12
                "44",           //44 X 44       13
                "48",           //48 X 48       14
                "52",           //52 X 52       15
                "64",           //64 X 64       16
                "72",           //72 X 72       17
                "80",           //80 X 80       18
                "88",           //88 X 88       19
                "96",           //96 X 96       20
                "104",          //104 X 104     21
                "120",          //120 X 120     22
                "132",          //132 X 132     23
                "144",          //144 X 144     24
                "818",          //8 X 18        25
                "832",          //8 X 32        26
                "1226",         //12 X 26       27
                "1236",         //12 X 36       28
                "1636",         //16 X 36       29
                "1648"          //16 X 48       30
        };

        /// <summary>
        /// Print Data Matrix barcode 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="size">symbol size</param>
        /// <param name="data">
        /// Data Matrix value
        /// The character and value length depends on printers model. 
        /// ZM400/600 has 2335 character(NUMERIC encoding) 
        /// Intellitac has 2700 character.
        /// </param>
        /// <returns></returns>
        public static bool DataMatrix(float x, float y, SymbolSize size, string data)
        {
            // The size table holds one number for square symbols, which is used for both sides.
            // Rectangular symbols are stored as two numbers run together and are split below.
            string printerWidth = "12";
            string printerHeight = "12";
            printerWidth = strSymbolSize[(int)size];
            printerHeight = strSymbolSize[(int)size];

            // Each rectangular entry is matched by its exact string; "1226" becomes a width of 12
            // and a height of 26. Square entries such as "24" are not matched and stay 24 by 24.
            if (printerWidth == "818")
            {
                printerWidth = "8";
                printerHeight = "18";
            }

            if (printerWidth == "832")
            {
                printerWidth = "8";
                printerHeight = "32";
            }

            if (printerWidth == "1226")
            {
                printerWidth = "12";
                printerHeight = "26";
            }

            if (printerWidth == "1236")
            {
                printerWidth = "12";
                printerHeight = "36";
            }

            if (printerWidth == "1636")
            {
                printerWidth = "16";
                printerHeight = "36";
            }

            if (printerWidth == "1648")
            {
                printerWidth = "16";
                printerHeight = "48";
            }

            // The command takes the height before the width.
            string commandBuf = string.Format("DMATRIX {0}, {1}, 400, 400, {2}, {3}, \"{4}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                printerHeight,
                printerWidth,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print Data Matrix barcode 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="multiple">multiple of cell width</param>
        /// <param name="size">symbol size</param>
        /// <param name="data">
        /// Data Matrix value
        /// The character and value length depends on printers model. 
        /// ZM400/600 has 2335 character(NUMERIC encoding) 
        /// Intellitac has 2700 character.
        /// </param>
        /// <returns></returns>
        public static bool DataMatrix(float x, float y, int multiple, SymbolSize size, string data)
        {
            // The size lookup and the split of rectangular sizes match the overload above.
            string printerWidth = "12";
            string printerHeight = "12";
            printerWidth = strSymbolSize[(int)size];
            printerHeight = strSymbolSize[(int)size];

            if (printerWidth == "818")
            {
                printerWidth = "8";
                printerHeight = "18";
            }

            if (printerWidth == "832")
            {
                printerWidth = "8";
                printerHeight = "32";
            }

            if (printerWidth == "1226")
            {
                printerWidth = "12";
                printerHeight = "26";
            }

            if (printerWidth == "1236")
            {
                printerWidth = "12";
                printerHeight = "36";
            }

            if (printerWidth == "1636")
            {
                printerWidth = "16";
                printerHeight = "36";
            }

            if (printerWidth == "1648")
            {
                printerWidth = "16";
                printerHeight = "48";
            }

            // The x-prefixed multiple comes before the height and width.
            string commandBuf = string.Format("DMATRIX {0}, {1}, 400, 400, x{2}, {3}, {4}, \"{5}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                multiple,
                printerHeight,
                printerWidth,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region PDF417
        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>
        /// <param name="data">PDF417 value</param>         
        /// <returns></returns>
        public static bool PDF417(float x, float y, Rotation rotation, string data)
        {
            // Width and height are sent as 0 in the overloads that take no size.
            string commandBuf = string.Format("PDF417 {0}, {1}, 0, 0, {2}, \"{3}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>
        /// <param name="multipleOfCellWidth">Multiple of cell width, Integer value (1-9)</param>
        /// <param name="multipleOfCellHeight">Multiple of cell height, Integer value (1-9)</param>
        /// <param name="data">PDF417 value</param>       
        /// <returns></returns>
        public static bool PDF417(float x, float y, Rotation rotation, int multipleOfCellWidth, int multipleOfCellHeight, string data)
        {
            // The cell multiples are sent as W and H fields; their range is not checked here.
            string commandBuf = string.Format("PDF417 {0}, {1}, 0, 0, {2}, W{3}, H{4}, \"{5}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multipleOfCellWidth,
                multipleOfCellHeight,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>
        /// <param name="truncated">truncated option</param>      
        /// <param name="data">PDF417 value</param>
        /// <returns></returns>
        public static bool PDF417(float x, float y, Rotation rotation, PDF417Truncated truncated, string data)
        {
            // The truncated option is sent as its enum integer after a T prefix.
            string commandBuf = string.Format("PDF417 {0}, {1}, 0, 0, {2}, T{3}, \"{4}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                (int)truncated,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>
        /// <param name="multipleOfCellWidth">Multiple of cell width, Integer value (1-9)</param>
        /// <param name="multipleOfCellHeight">Multiple of cell height, Integer value (1-9)</param>  
        /// <param name="truncated">truncated option</param>    
        /// <param name="data">PDF417 value</param>       
        /// <returns></returns>
        public static bool PDF417(float x, float y, Rotation rotation, int multipleOfCellWidth, int multipleOfCellHeight, PDF417Truncated truncated, string data)
        {
            string commandBuf = string.Format("PDF417 {0}, {1}, 0, 0, {2}, W{3}, H{4}, T{5}, \"{6}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multipleOfCellWidth,
                multipleOfCellHeight,
                (int)truncated,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="width">
        /// <para>Width in column units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum width of the bar code is 32 columns (cells). The minimum width is 3 columns (cells). </para>
        /// <para>For Connexio PCS 74XX/95XX only, min column size is 4</para>
        /// </param>
        /// <param name="height">
        /// <para>Height in row units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum height of the bar code is 90 rows. The minimum height is 3 rows. For Connexio PCS 74XX/95XX only, min row size is 4</para>
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>
        /// <param name="data">PDF417 value</param>        
        /// <returns></returns>
        public static bool PDF417(float x, float y, float width, float height, Rotation rotation, string data)
        {
            // Width and height are scaled by fUnitBase and truncated, just like the positions.
            string commandBuf = string.Format("PDF417 {0}, {1}, {2}, {3}, {4}, \"{5}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                (int)(width * fUnitBase),
                (int)(height * fUnitBase),
                ((int)rotation) * 90,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="width">
        /// <para>Width in column units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum width of the bar code is 32 columns (cells). The minimum width is 3 columns (cells). </para>
        /// <para>For Connexio PCS 74XX/95XX only, min column size is 4</para>
        /// </param>
        /// <param name="height">
        /// <para>Height in row units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum height of the bar code is 90 rows. The minimum height is 3 rows. For Connexio PCS 74XX/95XX only, min row size is 4</para>
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>
        /// <param name="multipleOfCellWidth">Multiple of cell width, Integer value (1-9)</param>
        /// <param name="multipleOfCellHeight">Multiple of cell height, Integer value (1-9)</param> 
        /// <param name="data">PDF417 value</param>      
        /// <returns></returns>
        public static bool PDF417(float x, float y, float width, float height, Rotation rotation, int multipleOfCellWidth, int multipleOfCellHeight, string data)
        {
            string commandBuf = string.Format("PDF417 {0}, {1}, {2}, {3}, {4}, W{5}, H{6}, \"{7}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                (int)(width * fUnitBase),
                (int)(height * fUnitBase),
                ((int)rotation) * 90,
                multipleOfCellWidth,
                multipleOfCellHeight,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="width">
        /// <para>Width in column units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum width of the bar code is 32 columns (cells). The minimum width is 3 columns (cells). </para>
        /// <para>For Connexio PCS 74XX/95XX only, min column size is 4</para>
        /// </param>
        /// <param name="height">
        /// <para>Height in row units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum height of the bar code is 90 rows. The minimum height is 3 rows. For Connexio PCS 74XX/95XX only, min row size is 4</para>
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>       
        /// <param name="truncated">truncated option</param>    
        /// <param name="data">PDF417 value</param>     
        /// <returns></returns>
        public static bool PDF417(float x, float y, float width, float height, Rotation rotation, PDF417Truncated truncated, string data)
        {
            string commandBuf = string.Format("PDF417 {0}, {1}, {2}, {3}, {4}, T{5}, \"{6}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                (int)(width * fUnitBase),
                (int)(height * fUnitBase),
                ((int)rotation) * 90,
                (int)truncated,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="width">
        /// <para>Width in column units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum width of the bar code is 32 columns (cells). The minimum width is 3 columns (cells). </para>
        /// <para>For Connexio PCS 74XX/95XX only, min column size is 4</para>
        /// </param>
        /// <param name="height">
        /// <para>Height in row units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum height of the bar code is 90 rows. The minimum height is 3 rows. For Connexio PCS 74XX/95XX only, min row size is 4</para>
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>
        /// <param name="multipleOfCellWidth">Multiple of cell width, Integer value (1-9)</param>
        /// <param name="multipleOfCellHeight">Multiple of cell height, Integer value (1-9)</param>        
        /// <param name="truncated">truncated option</param> 
        /// <param name="data">PDF417 value</param>   
        /// <returns></returns>
        public static bool PDF417(float x, float y, float width, float height, Rotation rotation, int multipleOfCellWidth, int multipleOfCellHeight, PDF417Truncated truncated, string data)
        {
            string commandBuf = string.Format("PDF417 {0}, {1}, {2}, {3}, {4}, W{5}, H{6}, T{7}, \"{8}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                (int)(width * fUnitBase),
                (int)(height * fUnitBase),
                ((int)rotation) * 90,
                multipleOfCellWidth,
                multipleOfCellHeight,
                (int)truncated,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>       
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>        
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="data">PDF417 value</param>   
        /// <returns></returns>
        public static bool PDF417(float x, float y, Rotation rotation, PDF417EccLevel eccLevel, string data)
        {
            // The error correction level is sent as its enum integer after an E prefix.
            string commandBuf = string.Format("PDF417 {0}, {1}, 0, 0, {2}, E{3}, \"{4}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                (int)eccLevel,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>       
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>        
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="multipleOfCellWidth">Multiple of cell width, Integer value (1-9)</param>
        /// <param name="multipleOfCellHeight">Multiple of cell height, Integer value (1-9)</param> 
        /// <param name="data">PDF417 value</param>        
        /// <returns></returns>
        public static bool PDF417(float x, float y, Rotation rotation, PDF417EccLevel eccLevel, int multipleOfCellWidth, int multipleOfCellHeight, string data)
        {
            string commandBuf = string.Format("PDF417 {0}, {1}, 0, 0, {2}, E{3}, W{4}, H{5}, \"{6}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                (int)eccLevel,
                multipleOfCellWidth,
                multipleOfCellHeight,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>        
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>        
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="truncated">truncated option</param>
        /// <param name="data">PDF417 value</param>       
        /// <returns></returns>
        public static bool PDF417(float x, float y, Rotation rotation, PDF417EccLevel eccLevel, PDF417Truncated truncated, string data)
        {
            string commandBuf = string.Format("PDF417 {0}, {1}, 0, 0, {2}, E{3}, T{4}, \"{5}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                (int)eccLevel,
                (int)truncated,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>        
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>        
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="multipleOfCellWidth">Multiple of cell width, Integer value (1-9)</param>
        /// <param name="multipleOfCellHeight">Multiple of cell height, Integer value (1-9)</param>  
        /// <param name="truncated">truncated option</param> 
        /// <param name="data">PDF417 value</param>        
        /// <returns></returns>
        public static bool PDF417(float x, float y, Rotation rotation, PDF417EccLevel eccLevel, int multipleOfCellWidth, int multipleOfCellHeight, PDF417Truncated truncated, string data)
        {
            // The options are written in the order E, W, H, T, matching the other PDF417
            // overloads.
            string commandBuf = string.Format("PDF417 {0}, {1}, 0, 0, {2}, E{3}, W{4}, H{5},  T{6}, \"{7}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                (int)eccLevel,
                multipleOfCellWidth,
                multipleOfCellHeight,
                (int)truncated,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="width">
        /// <para>Width in column units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum width of the bar code is 32 columns (cells). The minimum width is 3 columns (cells). </para>
        /// <para>For Connexio PCS 74XX/95XX only, min column size is 4</para>
        /// </param>
        /// <param name="height">
        /// <para>Height in row units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum height of the bar code is 90 rows. The minimum height is 3 rows. For Connexio PCS 74XX/95XX only, min row size is 4</para>
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>        
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="data">PDF417 value</param>
        /// <returns></returns>
        public static bool PDF417(float x, float y, float width, float height, Rotation rotation, PDF417EccLevel eccLevel, string data)
        {
            string commandBuf = string.Format("PDF417 {0}, {1}, {2}, {3}, {4}, E{5}, \"{6}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                (int)(width * fUnitBase),
                (int)(height * fUnitBase),
                ((int)rotation) * 90,
                (int)eccLevel,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="width">
        /// <para>Width in column units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum width of the bar code is 32 columns (cells). The minimum width is 3 columns (cells). </para>
        /// <para>For Connexio PCS 74XX/95XX only, min column size is 4</para>
        /// </param>
        /// <param name="height">
        /// <para>Height in row units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum height of the bar code is 90 rows. The minimum height is 3 rows. For Connexio PCS 74XX/95XX only, min row size is 4</para>
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>        
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="multipleOfCellWidth">Multiple of cell width, Integer value (1-9)</param>
        /// <param name="multipleOfCellHeight">Multiple of cell height, Integer value (1-9)</param>
        /// <param name="data">PDF417 value</param>        
        /// <returns></returns>
        public static bool PDF417(float x, float y, float width, float height, Rotation rotation, PDF417EccLevel eccLevel, int multipleOfCellWidth, int multipleOfCellHeight, string data)
        {
            string commandBuf = string.Format("PDF417 {0}, {1}, {2}, {3}, {4}, E{5}, W{6}, H{7}, \"{8}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                (int)(width * fUnitBase),
                (int)(height * fUnitBase),
                ((int)rotation) * 90,
                (int)eccLevel,
                multipleOfCellWidth,
                multipleOfCellHeight,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="width">
        /// <para>Width in column units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum width of the bar code is 32 columns (cells). The minimum width is 3 columns (cells). </para>
        /// <para>For Connexio PCS 74XX/95XX only, min column size is 4</para>
        /// </param>
        /// <param name="height">
        /// <para>Height in row units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum height of the bar code is 90 rows. The minimum height is 3 rows. For Connexio PCS 74XX/95XX only, min row size is 4</para>
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>       
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="truncated">truncated option</param>
        /// <param name="data">PDF417 value</param>  
        /// <returns></returns>
        public static bool PDF417(float x, float y, float width, float height, Rotation rotation, PDF417EccLevel eccLevel, PDF417Truncated truncated, string data)
        {
            string commandBuf = string.Format("PDF417 {0}, {1}, {2}, {3}, {4}, E{5}, T{6}, \"{7}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                (int)(width * fUnitBase),
                (int)(height * fUnitBase),
                ((int)rotation) * 90,
                (int)eccLevel,
                (int)truncated,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a bar code on the label
        /// </summary>
        /// <param name="x">
        /// Start x position in column units for a bar code. (Connexio: x = start x position in inch units) 
        /// </param>
        /// <param name="y">
        /// Start y position in row units for a bar code. (Connexio: y = start x position in inch units) 
        /// </param>
        /// <param name="width">
        /// <para>Width in column units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum width of the bar code is 32 columns (cells). The minimum width is 3 columns (cells). </para>
        /// <para>For Connexio PCS 74XX/95XX only, min column size is 4</para>
        /// </param>
        /// <param name="height">
        /// <para>Height in row units of the bar code (optional). </para>
        /// <para>If specified, a series of PDF417s may be concatenated to produce a larger bar code. </para>
        /// <para>The maximum height of the bar code is 90 rows. The minimum height is 3 rows. For Connexio PCS 74XX/95XX only, min row size is 4</para>
        /// </param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// and Codabar Narrow wide ratio only 2.0:1 provide
        /// </param>        
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="multipleOfCellWidth">Multiple of cell width, Integer value (1-9)</param>
        /// <param name="multipleOfCellHeight">Multiple of cell height, Integer value (1-9)</param>
        /// <param name="truncated">truncated option</param>
        /// <param name="data">PDF417 value</param>      
        /// <returns></returns>
        public static bool PDF417(float x, float y, float width, float height, Rotation rotation, PDF417EccLevel eccLevel, int multipleOfCellWidth, int multipleOfCellHeight, PDF417Truncated truncated, string data)
        {
            // This overload carries every option, in the order E, W, H, T, before the quoted data.
            string commandBuf = string.Format("PDF417 {0}, {1}, {2}, {3}, {4}, E{5}, W{6}, H{7}, T{8}, \"{9}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                (int)(width * fUnitBase),
                (int)(height * fUnitBase),
                ((int)rotation) * 90,
                (int)eccLevel,
                multipleOfCellWidth,
                multipleOfCellHeight,
                (int)truncated,
                data);
            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region QR Code
        /// <summary>
        /// Print with QR Code data 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="multiple">cell width multiple</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="data">
        /// <para>QR Code data, </para>
        /// <para>Input character mode: Auto </para>
        /// <para>Automatic model clearance</para>
        /// <para>Automatic mask selection</para>
        /// </param>
        /// <returns></returns>
        public static bool QRCode(float x, float y, QREccLevel eccLevel, int multiple, Rotation rotation, string data)
        {
            // L is the starting value, so any level other than M, Q or H is sent as L.
            string printerQREccLevel = "L";
            if ((int)eccLevel == 0)
            {
                printerQREccLevel = "L";
            }

            if (eccLevel == QREccLevel.M)
            {
                printerQREccLevel = "M";
            }

            if (eccLevel == QREccLevel.Q)
            {
                printerQREccLevel = "Q";
            }

            if (eccLevel == QREccLevel.H)
            {
                printerQREccLevel = "H";
            }

            // The A field is fixed, and the multiple is passed through unchecked.
            string commandBuf = string.Format("QRCODE {0}, {1}, {2}, {3}, A, {4}, \"{5}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                printerQREccLevel,
                multiple,
                ((int)rotation) * 90,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print with QR Code data 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="multiple">cell width multiple</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="model">QRModel.UseModel1 only for SATO S84-EX printers with firmware method 0.671>. Other printers should use QRModel.UseModel2 or QRModel.AutoSelect</param>
        /// <param name="data">
        /// <para>QR Code data, </para>
        /// <para>Input character mode: Auto </para>
        /// <para>Automatic model clearance</para>
        /// <para>Automatic mask selection</para>
        /// </param>
        /// <returns></returns>
        public static bool QRCode(float x, float y, QREccLevel eccLevel, int multiple, Rotation rotation, QRModel model, string data)
        {
            string printerQREccLevel = "L";
            if ((int)eccLevel == 0)
            {
                printerQREccLevel = "L";
            }

            if (eccLevel == QREccLevel.M)
            {
                printerQREccLevel = "M";
            }

            if (eccLevel == QREccLevel.Q)
            {
                printerQREccLevel = "Q";
            }

            if (eccLevel == QREccLevel.H)
            {
                printerQREccLevel = "H";
            }

            // QRModel is zero-based while the printer field is one-based, so the first model is
            // sent as M1.
            string commandBuf = string.Format("QRCODE {0}, {1}, {2}, {3}, A, {4}, M{5}, \"{6}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                printerQREccLevel,
                multiple,
                ((int)rotation) * 90,
                ((int)model) + 1,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print with QR Code data 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="multiple">cell width multiple</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="mask">Mask value, QRMask.AutoSelect</param>
        /// <param name="data">
        /// <para>QR Code data, </para>
        /// <para>Input character mode: Auto </para>
        /// <para>Automatic model clearance</para>
        /// <para>Automatic mask selection</para>
        /// </param>
        /// <returns></returns>
        public static bool QRCode(float x, float y, QREccLevel eccLevel, int multiple, Rotation rotation, QRMask mask, string data)
        {
            string printerQREccLevel = "L";
            if ((int)eccLevel == 0)
            {
                printerQREccLevel = "L";
            }

            if (eccLevel == QREccLevel.M)
            {
                printerQREccLevel = "M";
            }

            if (eccLevel == QREccLevel.Q)
            {
                printerQREccLevel = "Q";
            }

            if (eccLevel == QREccLevel.H)
            {
                printerQREccLevel = "H";
            }

            // The mask is sent as its raw enum integer after S.
            string commandBuf = string.Format("QRCODE {0}, {1}, {2}, {3}, A, {4}, S{5}, \"{6}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                printerQREccLevel,
                multiple,
                ((int)rotation) * 90,
                ((int)mask),
                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print with QR Code data 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="eccLevel">Error Correction Code Level</param>  
        /// <param name="multiple">cell width multiple</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="model">QRModel.UseModel1 only for SATO S84-EX printers with firmware method 0.671>. Other printers should use QRModel.UseModel2 or QRModel.AutoSelect</param>
        /// <param name="mask">Mask value, QRMask.AutoSelect</param>
        /// <param name="data">
        /// <para>QR Code data, </para>
        /// <para>Input character mode: Auto </para>
        /// <para>Automatic model clearance</para>
        /// <para>Automatic mask selection</para>
        /// </param>
        /// <returns></returns>
        public static bool QRCode(float x, float y, QREccLevel eccLevel, int multiple, Rotation rotation, QRModel model, QRMask mask, string data)
        {
            string printerQREccLevel = "L";
            if ((int)eccLevel == 0)
            {
                printerQREccLevel = "L";
            }

            if (eccLevel == QREccLevel.M)
            {
                printerQREccLevel = "M";
            }

            if (eccLevel == QREccLevel.Q)
            {
                printerQREccLevel = "Q";
            }

            if (eccLevel == QREccLevel.H)
            {
                printerQREccLevel = "H";
            }

            // Model is sent plus one and mask as a raw integer, in the order M then S.
            string commandBuf = string.Format("QRCODE {0}, {1}, {2}, {3}, A, {4}, M{5}, S{6}, \"{7}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                printerQREccLevel,
                multiple,
                ((int)rotation) * 90,
                ((int)model) + 1,
                ((int)mask),
                data);

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region Aztec
        /// <summary>
        /// Print with Aztec barocode data 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="data">Aztec value</param>
        /// <returns></returns>
        public static bool AZTEC(float x, float y, Rotation rotation, string data)
        {
            // Only the position, rotation and data are sent; the other Aztec settings are left to
            // the printer.
            string commandBuf = string.Format("AZTEC {0}, {1}, {2}, \"{3}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print with Aztec barocode data 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="rotation">
        /// Barcode orientation, for Intellitac, 
        /// (0 - Upright, 
        /// 1, Turn clockwise 90°, 
        /// 2,Turn clockwise 180°, 
        /// 3,Turn clockwise 270°)
        /// </param>
        /// <param name="multiple">multiple module width</param>
        /// <param name="data">Aztec value</param>
        /// <returns></returns>
        public static bool AZTEC(float x, float y, Rotation rotation, int multiple, string data)
        {
            string commandBuf = string.Format("AZTEC {0}, {1}, {2}, {3}, \"{4}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multiple,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print with Aztec barocode data 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="multiple">multiple module width</param>
        /// <param name="eccLevel1to300">
        /// <para>Error correction level in percent</para>
        /// <para>Default = 33</para>
        /// </param>
        /// <param name="data">Aztec value</param>
        /// <returns></returns>
        public static bool AZTEC(float x, float y, Rotation rotation, int multiple, int eccLevel1to300, string data)
        {
            // The error correction percentage is passed through without a range check.
            string commandBuf = string.Format("AZTEC {0}, {1}, {2}, {3}, {4}, \"{5}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multiple,
                eccLevel1to300,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print with Aztec barocode data 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="multiple">multiple module width</param>
        /// <param name="eccLevel1to300">
        /// <para>Error correction level in percent</para>
        /// <para>Default = 33</para>
        /// </param>
        /// <param name="reverse">Optional reverse option</param>
        /// <param name="data">Aztec value</param>
        /// <returns></returns>
        public static bool AZTEC(float x, float y, Rotation rotation, int multiple, int eccLevel1to300, Reverse reverse, string data)
        {
            // The three zeros fill the fixed fields between the error correction level and
            // reverse, so that reverse lands in its position.
            string commandBuf = string.Format("AZTEC {0}, {1}, {2}, {3}, {4}, {5}, {6}, {7}, {8}, \"{9}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)rotation) * 90,
                multiple,
                eccLevel1to300,
                0,
                0,
                0,      //Quantity of reader programming Aztec symbols
                (int)reverse,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region Maxi code barcode
        /// <summary>
        /// Print with Maxi Code data 
        /// Note: This command does not function properly with a nine inch wide label.
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="_3DigitClassOfService">Enter 3-digit class of service with leading zeros. ie, 001</param>
        /// <param name="_3DigitCountryCode">Enter 3-digit country code with leading zeros. ie, 001</param>
        /// <param name="_5DigitZipCode">Enter 5-digit zip code with leading zeros. ie, 12345</param>
        /// <param name="_4DigitAddOn">Enter 4-digit zip code add-on with leading zeros. ie, 1234</param>
        /// <param name="data">Maxi Code value, Max length 88</param>
        /// <returns></returns>
        public static bool MaxiCodeUSA(float x, float y, string _3DigitClassOfService, string _3DigitCountryCode, string _5DigitZipCode, string _4DigitAddOn, string data)
        {
            // Mode 2 is fixed here, and the four code fields are written unquoted.
            string commandBuf = string.Format("MAXICODE {0}, {1}, {2}, {3}, {4}, {5}, {6}, \"{7}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                2,
                _3DigitClassOfService,
                _3DigitCountryCode,
                _5DigitZipCode,
                _4DigitAddOn,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print with Maxi Code data 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="_3DigitClassOfService">Enter 3-digit class of service with leading zeros. ie, 001</param>
        /// <param name="_3DigitCountryCode">Enter 3-digit country code with leading zeros. ie, 001</param>
        /// <param name="_6DigitPostCode">Enter 6-digit zip code with leading zeros. ie, A123B3</param>
        /// <param name="data">Maxi Code value, Max length 96</param>
        /// <returns></returns>
        public static bool MaxiCodeCanada(float x, float y, string _3DigitClassOfService, string _3DigitCountryCode, string _6DigitPostCode, string data)
        {
            // Mode 3 is fixed here, and the postal code is quoted because it may contain letters.
            string commandBuf = string.Format("MAXICODE {0}, {1}, {2}, {3}, {4}, \"{5}\", \"{6}\"\r\n",
                            (int)(x * fUnitBase),
                            (int)(y * fUnitBase),
                            3,
                            _3DigitClassOfService,
                            _3DigitCountryCode,
                            _6DigitPostCode,
                            data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print with Maxi Code data 
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="mode">Maxi Code mode</param>
        /// <param name="data">Maxi Code value, Max length 138</param>
        /// <returns></returns>
        public static bool MaxiCodeMode4and5(float x, float y, MaxiCodeMode mode, string data)
        {
            // MaxiCodeMode is zero-based and is offset by 4, so its values become modes 4 and 5.
            string commandBuf = string.Format("MAXICODE {0}, {1}, {2}, \"{3}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                ((int)mode) + 4,
                data);

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region PutBMP
        /// <summary>
        /// Prints a BMP image on the label at print time 
        /// (only for Webliner intelli printers)
        /// </summary>
        /// <param name="x">x position</param>
        /// <param name="y">y position</param>
        /// <param name="downloadedBmpImageFilename">image filename, Max length 245, bmp file uploaded to the printer</param>
        /// <returns></returns>
        public static bool PutBMP(float x, float y, string downloadedBmpImageFilename)
        {
            // The file name is sent quoted; nothing checks its length or whether it exists on the
            // printer.
            string commandBuf = string.Format("PUTBMP {0}, {1}, \"{2}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                downloadedBmpImageFilename);

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region PutPCX
        /// <summary>
        /// Prints an uploaded pcx image on the label (over an area of the label) 
        /// at print time according to printer language command.
        /// (only for Webliner intelli printers)
        /// </summary>
        /// <param name="x">x position</param>        
        /// <param name="y">y position</param>
        /// <param name="downloadedPcxImageFilename">image filename, Max length 245, pcx file uploaded to the printer</param>
        /// <returns></returns>
        public static bool PutPCX(float x, float y, string downloadedPcxImageFilename)
        {
            //image filename, Max length 245, pcx file uploaded to the printer
            string commandBuf = string.Format("PUTPCX {0}, {1}, \"{2}\"\r\n",
                (int)(x * fUnitBase),
                (int)(y * fUnitBase),
                downloadedPcxImageFilename);

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region Text
        /// <summary>
        /// Printer fonts
        /// </summary>
        private static string[] strPrinterFontType = new string[] 
        {                       
            #region EPL PRINTER FONTS
            "0",                //The original 8-bit ASCII EPL printer font. Fixed-width character size: 10 x 16                                 
            "1",
            "2",                //OCR-B, Optical Character Recognition(OCR) bit-mapped EPL printer font.
            "3",
            "4",
            "5",
            "6",                //The largest EPL bitmapped font supports ASCII characters between 32 and 126 decimal (SP thru ~)
            "7",                //Font 7 is a 16-segment font print only numeric characters on the label.
            "8",                //Large fonts. This EPL two-dimensional scalable font got 8 character sets.
            #endregion

            #region ZEBRA ZPL PRINTER FONTS
            "ROMAN.TTF"         //Refer this EPL manual Chapter 16. The listed two TrueType fonts listing are much more readily available on the Zebra MZ Series mobile printers TTF font loading options: ROMAN.TTF, SWISS721.TTF, and ROBOTO_BOLD.TTF, which are loaded and saved as ttf_r00004.FNT which is around 10k in size.
            #endregion
        };

        /// <summary>
        /// Printing a text string on the label
        /// </summary>
        /// <param name="x">Start x position in column units for a print font. (Connexio: x = start x position in inch units)</param>
        /// <param name="y">Start y position in row units for a print font. (Connexio: y = start y position in inch units)</param>       
        /// <param name="fontType">
        /// Font Selection(printer font, not support the text for Europe)
        /// </param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="xMultiple">
        /// Columns (width) is blank. 
        /// If font = Font 7, it applies to the target value after [= value] or, If font = Font 1, 
        /// 2, 3, 4, 5, 6, or 8, it applies to the source value between double quotation marks.
        /// </param>
        /// <param name="yMultiple">
        /// Columns (height) is blank.
        /// If font = Font 7, it applies to the target value after [= value] or, If font = Font 1, 2, 
        /// 3, 4, 5, 6, or 8, it applies to the source value between double quotation marks.
        /// </param>
        /// <param name="data">Printing a text string on the label</param>
        /// <returns></returns>
        public static bool Text(float x, float y, PrinterFontType fontType, Rotation rotation, int xMultiple, int yMultiple, string data)
        {
            // The font comes from strPrinterFontType by enum position, so PrinterFontType must
            // match that array's order; the last entry is the TrueType name.
            string commandBuf = string.Format("TEXT {0}, {1}, \"{2}\", {3}, {4}, {5}, \"{6}\"\r\n",
                                                    (int)(x * fUnitBase),
                                                    (int)(y * fUnitBase),
                                                    strPrinterFontType[(int)fontType],   //To Intellital default: "0"
                                                    ((int)rotation) * 90,               //To Intellital default: 0                                 
                                                    xMultiple,                          //To Intellital default: 1
                                                    yMultiple,                          //To Intellital default: 1
                                                    data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a text string on the label
        /// </summary>
        /// <param name="x">Start x position in column units for a print font. (Connexio: x = start x position in inch units)</param>
        /// <param name="y">Start y position in row units for a print font. (Connexio: y = start y position in inch units)</param>       
        /// <param name="fontType">
        /// Font Selection(printer font, not support the text for Europe)
        /// </param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="xMultiple">
        /// Columns (width) is blank. 
        /// If font = Font 7, it applies to the target value after [= value] or, If font = Font 1, 
        /// 2, 3, 4, 5, 6, or 8, it applies to the source value between double quotation marks.
        /// </param>
        /// <param name="yMultiple">
        /// Columns (height) is blank.
        /// If font = Font 7, it applies to the target value after [= value] or, If font = Font 1, 2, 
        /// 3, 4, 5, 6, or 8, it applies to the source value between double quotation marks.
        /// </param>
        /// <param name="alignment">By specifying the number of characters per line that the barcode will be printed.</param>
        /// <param name="data">Printing a text string on the label</param>
        /// <returns></returns>
        public static bool Text(float x, float y, PrinterFontType fontType, Rotation rotation, int xMultiple, int yMultiple, Alignment alignment, string data)
        {
            // The alignment enum integer goes between the y multiple and the data.
            string commandBuf = string.Format("TEXT {0}, {1}, \"{2}\", {3}, {4}, {5}, {6}, \"{7}\"\r\n",
                                                    (int)(x * fUnitBase),
                                                    (int)(y * fUnitBase),
                                                    strPrinterFontType[(int)fontType],   //To Intellital default: "0"
                                                    ((int)rotation) * 90,               //To Intellital default: 0                                 
                                                    xMultiple,                          //To Intellital default: 1
                                                    yMultiple,                          //To Intellital default: 1
                                                    ((int)alignment),                   //To Intellital default: 0
                                                    data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a text string on the label
        /// </summary>
        /// <param name="x">Start x position in column units for a print font. (Connexio: x = start x position in inch units)</param>
        /// <param name="y">Start y position in row units for a print font. (Connexio: y = start x position in inch units)</param>
        /// <param name="fontName">True Type printer font, when your’s printer language is ZPL (Only for MZ series, KR403 series, etc)</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="xMultiple">
        /// Columns (width) is blank. 
        /// If font = Font 7, it applies to the target value after [= value] or, If font = Font 1, 
        /// 2, 3, 4, 5, 6, or 8, it applies to the source value between double quotation marks.
        /// </param>
        /// <param name="yMultiple">
        /// Columns (height) is blank.
        /// If font = Font 7, it applies to the target value after [= value] or, If font = Font 1, 2, 
        /// 3, 4, 5, 6, or 8, it applies to the source value between double quotation marks.
        /// </param>
        /// <param name="data">Printing a text string on the label</param>
        /// <returns></returns>
        public static bool Text(float x, float y, string fontName, Rotation rotation, int xMultiple, int yMultiple, string data)
        {
            // The font name is inserted as given, between quotes, with no lookup.
            string commandBuf = string.Format("TEXT {0}, {1}, \"{2}\", {3}, {4}, {5}, \"{6}\"\r\n",
                                                    (int)(x * fUnitBase),
                                                    (int)(y * fUnitBase),
                                                    fontName,                           //To Intellital default: "0"
                                                    ((int)rotation) * 90,               //To Intellital default: 0                                 
                                                    xMultiple,                          //To Intellital default: 1
                                                    yMultiple,                          //To Intellital default: 1
                                                    data);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Printing a text string on the label
        /// </summary>
        /// <param name="x">Start x position in column units for a print font. (Connexio: x = start x position in inch units)</param>
        /// <param name="y">Start y position in row units for a print font. (Connexio: y = start x position in inch units)</param>
        /// <param name="fontName">True Type printer font, when your’s printer language is ZPL (Only for MZ series, KR403 series, etc)</param>
        /// <param name="rotation">
        /// <para>Barcode orientation, for Intellitac, </para>
        /// <para>(0 - Upright, </para>
        /// <para>1, Turn clockwise 90°, </para>
        /// <para>2,Turn clockwise 180°,</para>
        /// <para>3,Turn clockwise 270°)</para>
        /// </param>
        /// <param name="xMultiple">
        /// Columns (width) is blank. 
        /// If font = Font 7, it applies to the target value after [= value] or, If font = Font 1, 
        /// 2, 3, 4, 5, 6, or 8, it applies to the source value between double quotation marks.
        /// </param>
        /// <param name="yMultiple">
        /// Columns (height) is blank.
        /// If font = Font 7, it applies to the target value after [= value] or, If font = Font 1, 2, 
        /// 3, 4, 5, 6, or 8, it applies to the source value between double quotation marks.
        /// </param>
        /// <param name="alignment">By specifying the number of characters per line that the barcode will be printed.</param>
        /// <param name="data">Printing a text string on the label</param>
        /// <returns></returns>
        public static bool Text(float x, float y, string fontName, Rotation rotation, int xMultiple, int yMultiple, Alignment alignment, string data)
        {
            string commandBuf = string.Format("TEXT {0}, {1}, \"{2}\", {3}, {4}, {5}, {6}, \"{7}\"\r\n",
                                                    (int)(x * fUnitBase),
                                                    (int)(y * fUnitBase),
                                                    fontName,                           //To Intellital default: "0"
                                                    ((int)rotation) * 90,               //To Intellital default: 0                                 
                                                    xMultiple,                          //To Intellital default: 1
                                                    yMultiple,                          //To Intellital default: 1
                                                    ((int)alignment),                   //To Intellital default: 0
                                                    data);

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region Printing box
        /// <summary>
        /// Print a Box
        /// </summary>
        /// <param name="x">start x position in inch units</param>
        /// <param name="y">start y position in inch units</param>
        /// <param name="width">width in inch units</param>
        /// <param name="height">height in inch units</param>
        /// <param name="thickness">thickness in inch units</param>
        /// <returns></returns>
        public static bool Box(float x, float y, float width, float height, float thickness)
        {
            // The third and fourth fields are end coordinates, not sizes. With an fUnitBase of
            // 100, x 1, y 0.5, width 2 and height 1 send 100, 50, 300 and 150.
            int _x = (int)(x * fUnitBase);
            int _y = (int)(y * fUnitBase);
            // Each end coordinate adds the scaled size to the already truncated start.
            int _width = (int)(_x + width * fUnitBase);
            int _height = (int)(_y + height * fUnitBase);
            // The thickness is scaled the same way as the positions.
            int _thickness = (int)(thickness * fUnitBase);

            string commandBuf = string.Format("BOX {0}, {1}, {2}, {3}, {4}\r\n",
                                                    _x,
                                                    _y,
                                                    _width,
                                                    _height,
                                                    _thickness);

            return WritePrinterCommandBuf(commandBuf);
        }

        /// <summary>
        /// Print a Box Round Corner
        /// </summary>
        /// <param name="x">start x position in inch units</param>
        /// <param name="y">start y position in inch units</param>
        /// <param name="width">width in inch units</param>
        /// <param name="height">height in inch units</param>
        /// <param name="thickness">thickness in inch units</param>
        /// <param name="radiusOfRoundCorner">radius of round corner in inch units, value ranges 1 - 50</param>
        /// <returns></returns>
        public static bool Box(float x, float y, float width, float height, float thickness, float radiusOfRoundCorner)
        {
            int _x = (int)(x * fUnitBase);
            int _y = (int)(y * fUnitBase);
            int _width = (int)(_x + width * fUnitBase);
            int _height = (int)(_y + height * fUnitBase);
            int _thickness = (int)(thickness * fUnitBase);
            // The corner radius is scaled by fUnitBase, the same as every other length here.
            int _radiusOfRoundCorner = (int)(radiusOfRoundCorner * fUnitBase);


            string commandBuf = string.Format("BOX {0}, {1}, {2}, {3}, {4}, {5}\r\n",
                                                    _x,
                                                    _y,
                                                    _width,
                                                    _height,
                                                    _thickness,
                                                    _radiusOfRoundCorner);

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region Printing diagonal line
        /// <summary>
        /// Print a Diagonal line inside the Box
        /// </summary>
        /// <param name="x">start x position in inch units</param>
        /// <param name="y">start y position in inch units</param>
        /// <param name="width">width in inch units</param>
        /// <param name="height">height in inch units</param>
        /// <param name="thickness">thickness in inch units</param>
        /// <returns></returns>
        public static bool Diagonal(float x, float y, float width, float height, float thickness)
        {
            // The end point is (x + width, y + height) scaled once, so it runs corner to corner
            // across the same area a Box would cover.
            float endX = (int)((x + width) * fUnitBase);
            float endY = (int)((y + height) * fUnitBase);

            string commandBuf = string.Format("DIAGONAL {0}, {1}, {2}, {3}, {4}\r\n",
                                                        (int)(x * fUnitBase),
                                                        (int)(y * fUnitBase),
                                                        endX,
                                                        endY,
                                                        (int)(thickness * fUnitBase));

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region Printing lines
        /// <summary>
        /// Printing a line
        /// </summary>
        /// <param name="x">
        /// start x position in column units. (Connexio: x = start x position(left-top corner of a line) in inch units) 
        /// </param>
        /// <param name="y">
        /// start y position in row units. (Connexio: y = start y position(left-top corner of a line) in inch units)
        /// </param>
        /// <param name="width">Bar width in inch units</param>
        /// <param name="height">Bar height in inch units</param>
        /// <param name="type">Line type</param>
        /// <returns></returns>
        public static bool Line(float x, float y, float width, float height, LineType type)
        {
            //{ LINE = Black, ERASE = White, REVERSE = Reverse }
            string printerLineType = "BAR";

            // BAR is the starting value, so any type other than White or Reverse draws a black
            // bar.
            if ((int)type == 0)
            {
                printerLineType = "BAR";
            }

            if (type == LineType.White)
            {
                printerLineType = "ERASE";
            }

            if (type == LineType.Reverse)
            {
                printerLineType = "REVERSE";
            }

            // The command keyword is the chosen line type. Unlike Box, the last two fields are the
            // width and height themselves, not end coordinates.
            string commandBuf = string.Format("{0} {1}, {2}, {3}, {4}\r\n",
                                    printerLineType,
                                    (int)(x * fUnitBase),
                                    (int)(y * fUnitBase),
                                    (int)(width * fUnitBase),
                                    (int)(height * fUnitBase));

            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion

        #region Printing circle
        /// <summary>
        /// Print a circle
        /// </summary>
        /// <param name="xUpperLeftCorner">x position, x position of tan rectangle( upper left corner) which embrace circle</param>
        /// <param name="yUpperLeftCorner">y position, x position of tan rectangle( upper left corner) which embrace circle</param>
        /// <param name="diameter">diameter, diameter of tan rectangle</param>
        /// <param name="thickness">thickness</param>
        /// <returns></returns>
        public static bool Circle(float xUpperLeftCorner, float yUpperLeftCorner, float diameter, float thickness)
        {
            // The position is the upper-left corner of the square around the circle, and the
            // diameter is scaled by fUnitBase like the position.
            string commandBuf = string.Format("CIRCLE {0}, {1}, {2}, {3}\r\n",
                                                        (int)(xUpperLeftCorner * fUnitBase),
                                                        (int)(yUpperLeftCorner * fUnitBase),
                                                        (int)(diameter * fUnitBase),
                                                        (int)(thickness * fUnitBase));
            return WritePrinterCommandBuf(commandBuf);
        }
        #endregion
    }
}
