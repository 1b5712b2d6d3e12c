namespace MobilePrinter
{
    public enum MeasurementUnitSystem
    {
        dot,mm,inch
    }

    /// <summary>
    /// Left, Center and Right take the values 1, 2 and 3.
    /// </summary>
    public enum HumanReadable
    {
        None=0,Left,Center,Right
    }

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
    /// Code128 is 0 and each following member is one higher. Adding members anywhere but the end
    /// shifts the integer values of all later ones.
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
}
