namespace MobilePrinter.BarcodePrinter
{
	/// <summary>
	/// Each method appends its SET lines to the shared buffer and always returns true.
	/// </summary>
	public abstract class PostPrintAction : SystemSetup
	{
		/// <summary> 
		/// Do not use tear, peel or cut function.
		/// </summary>
		public static bool None()
		{
			// Tear, peel and both cutters are turned off, whichever was chosen before.
			string commandString = "SET TEAR OFF\r\nSET PEEL OFF\r\nSET CUTTER OFF\r\nSET PARTIAL_CUTTER OFF\r\n";

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set tear-off after printing.
		/// </summary>
		public static bool Tear()
		{
			string commandString = "SET TEAR ON\r\n";

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set peel-off mode after printing.
		/// If a sensor detects the presence of backing paper, the printer pauses, start manual peeling off now.
		/// </summary>
		public static bool Peel()
		{
			string commandString = "SET PEEL ON\r\n";

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set cut on one label interval.
		/// </summary>
		public static bool Cutter(int interval)
		{
			// interval is written unchanged; each method here sends its own SET keyword, so
			// choosing a new action does not turn off the others.
			string commandString = string.Format("SET CUTTER {0}\r\n", interval);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set cut on batch mode.
		/// </summary>
		public static bool Cutter()
		{
			// BATCH replaces the numeric interval, so the cut follows the whole print job.
			string commandString = "SET CUTTER BATCH\r\n";

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set the printer does partial cut after printing.
		/// </summary>
		public static bool PartialCutter(int interval)
		{
			// Same argument format as Cutter, but it sends the PARTIAL_CUTTER keyword.
			string commandString = string.Format("SET PARTIAL_CUTTER {0}\r\n", interval);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set the printer does partial cut after printing in batch mode.
		/// </summary>
		public static bool PartialCutter()
		{
			string commandString = "SET PARTIAL_CUTTER BATCH\r\n";

			return WritePrinterCommandBuf(commandString);
		}
	}
}
