/*
 * Declares the shared option enums and small result structs for the printer library. Most enums
 * rely on their declaration order for their integer values, so inserting, removing or reordering
 * members changes the numbers behind every later member. The structs each pair a result with a
 * successful flag.
 */
namespace MobilePrinter
{
    /// <summary>
    /// Implicit values run dot = 0, mm = 1, inch = 2.
    /// </summary>
    public enum MeasurementUnitSystem
    {
        dot,mm,inch
    }

    public enum HumanReadable
    {
        /// <summary>
        /// None is pinned to 0, so a default HumanReadable value means no human-readable text.
        /// </summary>
        None=0,Left,Center,Right
    }

    /// <summary>
    /// Values follow declaration order, from OneToOne = 0 up to ThreeToSeven = 4.
    /// </summary>
    public enum NarrorwWideRatio
    {
        OneToOne,OneToTwo,OneToThree,TwoToFive,ThreeToSeven
    }

    public enum Direction
    {
        TopToBottom,BottomToTop
    }

    public enum Mirror
    {
        No, Yes
    }

    public enum Alignment
    {
        Default=0,Left, Center, Right
    }

    public enum MaxiCodeMode
    {
        Mode4,Mode5
    }

    public enum LineType
    {
        Black=0,White,Reverse
    }

    /// <summary>
    /// The 31 members take consecutive values from Code128 = 0, so EAN128 is 9, UPCA is 20 and
    /// Code11 is 30; a member inserted in the middle renumbers everything after it.
    /// </summary>
    public enum BarcodeType
    { 
        Code128=0,
        Code128A,
        Code128B,
        Code128C,
        Interleaved2of5,
        Interleaved2of5withCheckDigit,
        Code39,
        Code39withCheckDigit,
        Code93,
        EAN128,
        EAN14,
        EAN13,
        EAN13Plus2,
        EAN13Plus5,
        EAN8,
        EAN8Plus2,
        EAN8Plus5,
        CODABAR,
        POSTNET,
        CHINAPOST,
        UPCA,
        UPCAPlus2,
        UPCAPlus5,
        UPCE,
        UPCEPlus2,
        UPCEPlus5,
        MSI,
        MSIwithCheckDigit,
        PLESSY,
        ITF14,
        Code11
    }

    /// <summary>
    /// Sent as (int)rotation * 90 degrees.
    /// </summary>
    public enum Rotation
    {
        /// <summary>
        /// Rotation270 has value 3, so it is sent as 3 * 90 = 270.
        /// </summary>
        Rotation0=0,Rotation90,Rotation180,Rotation270
    }

    /// <summary>
    /// Indexes strRSSBarcodeType in Drawing.
    /// </summary>
    public enum RSSBarcodeType
    {
        /// <summary>
        /// RSS14 through RSSLIM occupy 0 to 4, and the UPC and EAN members follow at 5 to 8.
        /// </summary>
        RSS14=0,RSS14T,RSS14S,RSS14SO,RSSLIM,UPCA,UPCE,EAN13,EAN8
    }

    public enum SensorType
    {
        Gap,BlackMark,Continuous
    }

    public enum PrinterMemoryID
    {
        DRAM,FLASH,CARD
    }

    public enum ShowConnectedPrinterName
    {
        YES,NO
    }

    public enum InputDataType
    {
        STRING_PRESENTATION=0,NUMBER_ONLY
    }

    /// <summary>
    /// Indexes strSymbolSize in Drawing.
    /// </summary>
    public enum SymbolSize
    {
        /// <summary>
        /// The 24 square sizes take values 0 to 23 (Size144x144 is 23), and the six rectangular
        /// sizes follow at 24 to 29, from Size8x18 to Size16x48.
        /// </summary>
        Size10x10=0,Size12x12,Size14x14,Size16x16,Size18x18,Size20x20,Size22x22,Size24x24,Size26x26,
        Size32x32,Size36x36,Size40x40,Size44x44,Size48x48,Size52x52,Size64x64,Size72x72,Size80x80,
        Size88x88,Size96x96,Size104x104,Size120x120,Size132x132,Size144x144,
        Size8x18,Size8x32,Size12x26,Size12x36,Size16x36,Size16x48
    }

    public enum PDF417Truncated
    {
        No=0,Yes
    }

    public enum PDF417EccLevel
    {
        Level0=0,Level1,Level2,Level3,Level4,Level5,Level6,Level7,Level8
    }

    public enum QREccLevel
    {
        L=0,M,Q,H
    }

    /// <summary>
    /// Sent as (int)model + 1.
    /// </summary>
    public enum QRModel
    {
        /// <summary>
        /// AutoSelect has value 2, so it is sent as 3, while UseModel1 is sent as 1.
        /// </summary>
        UseModel1=0,UseModel2,AutoSelect
    }

    /// <summary>
    /// Sent as (int)mask; 8 lets the printer choose.
    /// </summary>
    public enum QRMask
    {
        /// <summary>
        /// AutoSelect is the ninth member, which gives it the implicit value 8.
        /// </summary>
        Mask0=0,Mask1,Mask2,Mask3,Mask4,Mask5,Mask6,Mask7,AutoSelect
    }

    public enum Reverse
    {
        No=0,Yes
    }

    /// <summary>
    /// Indexes strPrinterFontType in Drawing.
    /// </summary>
    public enum PrinterFontType
    {
        /// <summary>
        /// RomanTTF follows the nine numbered fonts, so its value is 9.
        /// </summary>
        Font0=0,Font1,Font2,Font3,Font4,Font5,Font6,Font7,Font8,RomanTTF
    }

    /// <summary>
    /// Being a struct, a default instance has a null buf, a count of 0 and successful set to false.
    /// </summary>
    public struct StructReceiveData
    {
        public byte[] buf;
        public int count;
        public bool successful;
    }

    public struct StructOfFileList
    {
        public string[] items;
        public int count;
        public bool successful;
    }

    /// <summary>
    /// dataType is a plain int, not an InputDataType.
    /// </summary>
    public struct StructOfInputInfoOfKP200
    {
        public string promptString;
        public string inputString;
        public int dataType;
        public bool successful;
    }
}

namespace MobilePrinter.BarcodePrinter
{
    /// <summary>
    /// Declared here so that it wins over System.Drawing.Printing.PrinterResolution in SystemSetup.
    /// </summary>
    public enum PrinterResolution
    {
        /// <summary>
        /// Implicit values run dpi203 = 0, dpi300 = 1, dpi600 = 2.
        /// </summary>
        dpi203,dpi300,dpi600
    }
}
