// Prints one label over Ethernet: Example.exe <printer address> <port>
using System;
using MobilePrinter;
using MobilePrinter.BarcodePrinter;
using MobilePrinter.Connectivity;

/// <summary>
/// Prints one label over Ethernet. The printer address is args[0] and the port is args[1]. If the
/// connection fails, the program exits with code 1 and sends nothing. With
/// ShowConnectedPrinterName.NO, no printer-name message box is shown.
/// </summary>
static class Program
{
    static int Main(string[] args)
    {
        var printer = new Ethernet();
        if (!printer.Connect(args[0], int.Parse(args[1]), ShowConnectedPrinterName.NO))
            return 1;

        // The Drawing and SystemSetup calls below only append to a shared command buffer, so it is
        // emptied first. Print then sends it. In millimetres at 203 dpi, the 50 × 30 label becomes
        // "SIZE 400 dot, 240 dot".
        SystemSetup.ClearCommandBuffer();
        SystemSetup.Unit(MeasurementUnitSystem.mm, PrinterResolution.dpi203);
        SystemSetup.LabelSetup(50, 30, SensorType.Gap, 2, 0, 4, 8);
        SystemSetup.ClearImageBuffer();
        Drawing.Text(2, 2, PrinterFontType.Font3, Rotation.Rotation0, 1, 1, "MobilePrinter");
        Drawing.Barcode(2, 8, BarcodeType.Code128, 10, HumanReadable.Left, Rotation.Rotation0, NarrorwWideRatio.OneToOne, 2, "12345678");
        Drawing.QRCode(36, 8, QREccLevel.M, 4, Rotation.Rotation0, "https://127.0.0.1/");
        SystemSetup.PrintLabels(1, 1);
        printer.Print();

        Console.WriteLine("Status: " + StatusPolling.GetStatus(printer));
        printer.Close();
        return 0;
    }
}
