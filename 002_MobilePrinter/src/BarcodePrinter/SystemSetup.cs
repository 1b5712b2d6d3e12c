namespace MobilePrinter.BarcodePrinter
{
	using System;
	using System.IO;
	using System.Windows.Forms;
	using System.Drawing.Printing;
	using MobilePrinter.Connectivity;
	/// <summary> 
	/// SystemSetup is an aggregation of three printer commands including SETUP command, PRINTER command and FORMAT command. 
	/// </summary>
	public abstract class SystemSetup 
	{
		/// <summary> 
		/// Set the printing resolution to be 203DPI(dots per inch), 300DPI or 600DPI.
		/// resolutionType can be one of the following: PrinterResolution.dpi203, PrinterResolution.dpi300 or PrinterResolution.dpi600. 
		/// </summary>
		/// <returns> void </returns>
		public static void Unit(MeasurementUnitSystem unit, PrinterResolution resolution)
		{
			// fUnitBase is how many dots one caller unit covers; every size, gap and offset below
			// is multiplied by it, so Unit must be called before those methods or their values are
			// read as dots.
			switch( unit )
			{
				// An unknown unit leaves fUnitBase at its previous value, which starts at 1.
				case MeasurementUnitSystem.dot:
					fUnitBase = 1;
					break;
				case MeasurementUnitSystem.mm:
					// Dots per millimetre at the chosen resolution: 203 DPI gives 8, so a 50 mm
					// label becomes 400 dots.
					switch( resolution)
					{
						case PrinterResolution.dpi203: 
							fUnitBase = 8;
							break;
						case PrinterResolution.dpi300: 
							fUnitBase = 11.8f;
							break;
						case PrinterResolution.dpi600: 
							fUnitBase = 23.6f;
							break;
						default:
							fUnitBase = 8;
							break;
					}	
					break;
				case MeasurementUnitSystem.inch:
					// Dots per inch equal the DPI itself: a 2 inch label at 300 DPI becomes 600
					// dots.
					switch( resolution)
					{
						case PrinterResolution.dpi203: 
							fUnitBase = 203;
							break;
						case PrinterResolution.dpi300: 
							fUnitBase = 300;
							break;
						case PrinterResolution.dpi600: 
							fUnitBase = 600;
							break;
						default:
							fUnitBase = 203;
							break;
					}	
					break;
			}	
		}
		/// <summary> 
		/// Restore printer's factory default. 
		/// All printer's settings, including those in the memory, flash and serial number, will be wiped out.
		/// If you wanna restore settings, such as COMM setting, printer will use the factory defaults.
		/// </summary>

		/// <example>
		/// The following example shows how to reset the printer to the factory defaults.
		/// <code>
		/// SystemSetup.RestorePrinterToFactoryDefault(); 
		/// </code>
		/// </example>

		/// <returns>return true if the command was successfully sent; otherwise false </returns>
		public static bool RestorePrinterToFactoryDefault()
		{
			string commandString = "INITIALPRINTER\r\n";

			return WritePrinterCommandBuf(commandString);
		}
	
		/// <summary> 
		/// Setup label dimension, sensor, print speed, and print density (darkness).
		/// Labelwidth: label width in dot
		/// labelHeight: label height in dot
		/// sensortype: Gap paper, black mark, or continuous paper
		/// gap: gap or black mark height in unit of dot
		/// gapOffset: label gap or black mark offset
		/// speed: printer moving speed in unit of IPS
		/// density: Print density (darkness)
		/// </summary>
		/// <returns>return true if the command was successfully sent; otherwise false </returns>
		public static bool LabelSetup(float labelWidth, float labelHeight, SensorType sensorType, float gap, float gapOffset, float speed, float density)
		{ 
			// The cast to int truncates toward zero: 25.5 mm at 300 DPI is 300.9 dots and is sent
			// as 300.
			string commandString = string.Format("SIZE {0} dot, {1} dot\r\n", (int)(labelWidth*fUnitBase), (int)(labelHeight*fUnitBase));
		   
			switch( sensorType )
			{
				// Gap and black-mark use the same height and offset, converted the same way; only
				// the keyword changes.
				case SensorType.Gap:
					commandString += string.Format("GAP {0} dot, {1} dot\r\n", (int)(gap*fUnitBase), (int)(gapOffset*fUnitBase));
					break;
				case SensorType.BlackMark:
					commandString += string.Format("BLINE {0} dot, {1} dot\r\n", (int)(gap*fUnitBase), (int)(gapOffset*fUnitBase));
					break;

				// Continuous paper is sent as a zero gap, so the gap and gapOffset arguments are
				// ignored here.
				case SensorType.Continuous:
					commandString += string.Format("GAP 0, 0\r\n");
					break;
				// Any other sensor value falls back to gap sensing.
				default:
					commandString += string.Format("GAP {0} dot, {1} dot\r\n", (int)(gap*fUnitBase), (int)(gapOffset*fUnitBase));
					break;
			}

			// Speed and density are written without unit conversion, always with a decimal point.
			commandString += string.Format(System.Globalization.CultureInfo.InvariantCulture, "SPEED {0}\r\n", speed);
			commandString += string.Format(System.Globalization.CultureInfo.InvariantCulture, "DENSITY {0}\r\n", density);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Setup label dimension, sensor, print speed, print density (darkness), and print direction by feeding direction or print head position.
		/// Labelwidth: label width in dot
		/// labelHeight: label height in dot
		/// sensortype: Gap paper, black mark, or continuous paper
		/// gap: gap or black mark height in unit of dot
		/// gapOffset: label gap or black mark offset
		/// speed: printer moving speed in unit of IPS
		/// density: Print density (darkness)
		/// direction: print direction by feeding direction or print head position.
		/// </summary>
		/// <returns>return true if the command was successfully sent; otherwise false </returns>
		public static bool LabelSetup(float labelWidth, float labelHeight, SensorType sensorType, float gap, float gapOffset, float speed, float density, Direction direction)
		{ 
			// Same output as the overload without direction, plus a trailing DIRECTION line with
			// the enum's numeric value.
			string commandString = string.Format("SIZE {0} dot, {1} dot\r\n", (int)(labelWidth*fUnitBase), (int)(labelHeight*fUnitBase));
		   
			switch( sensorType )
			{
				case SensorType.Gap:
					commandString += string.Format("GAP {0} dot, {1} dot\r\n", (int)(gap*fUnitBase), (int)(gapOffset*fUnitBase));
					break;

				case SensorType.BlackMark:
					commandString += string.Format("BLINE {0} dot, {1} dot\r\n", (int)(gap*fUnitBase), (int)(gapOffset*fUnitBase));
					break;

				case SensorType.Continuous:
					commandString += string.Format("GAP 0, 0\r\n");
					break;

				default:
					commandString += string.Format("GAP {0} dot, {1} dot\r\n", (int)(gap*fUnitBase), (int)(gapOffset*fUnitBase));
					break;
			}

			commandString += string.Format(System.Globalization.CultureInfo.InvariantCulture, "SPEED {0}\r\n", speed);
			commandString += string.Format(System.Globalization.CultureInfo.InvariantCulture, "DENSITY {0}\r\n", density);
			commandString += string.Format("DIRECTION {0}\r\n", (int)direction ); 

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Setup label width and height.
		/// width: label width in dot
		/// height: label height in dor
		/// </summary>
		/// <returns>return true if the command was successfully sent; otherwise false </returns>
		public static bool LabelSize(float width, float height)
		{ 
			string commandString = string.Format("SIZE {0} dot, {1} dot\r\n", (int)(width*fUnitBase), (int)(height*fUnitBase));

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Setup label gap height.
		/// height: gap height in dot
		/// </summary>
		public static bool GapSize(float height)
		{ 
			// Height is converted to dots; the offset is always sent as a bare 0.
			string commandString = string.Format("GAP {0} dot, 0\r\n", (int)(height*fUnitBase));

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Setup label gap height and offset.
		/// height: gap height in dot
		/// offset: label gap offset in dot
		/// </summary>
		public static bool GapSize(float height, float offset)
		{ 
			string commandString = string.Format("GAP {0} dot, {1} dot\r\n", (int)(height*fUnitBase), (int)(offset*fUnitBase));
		   
			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Setup black mark height.
		/// height: black mark height in dot
		/// </summary>
		public static bool BlackMarkSize(float height)
		{ 
			// Same as GapSize, but the printer is told to sense black marks instead of gaps.
			string commandString = string.Format("BLINE {0} dot, 0\r\n", (int)(height*fUnitBase));

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Setup black mark height and offset.
		/// height: black mark height in dor
		/// offset: BlackMark offset in dot
		/// </summary>
		public static bool BlackMarkSize(float height, float offset)
		{ 
			string commandString = string.Format("BLINE {0} dot, {1} dot\r\n", (int)(height*fUnitBase), (int)(offset*fUnitBase));

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Adjust printing position the given offset.
		/// offset: offset value in dot
		/// </summary>
		public static bool StopPositionAdjustment(float offset)
		{
			// Converted with fUnitBase like the sizes, so the offset is in the current unit.
			string commandString = string.Format("OFFSET {0} dot\r\n", (int)(offset*fUnitBase));

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set printer moving speed.
		/// </summary>
		public static bool Speed(int ips)
		{
			string commandString = string.Format("SPEED {0}\r\n", ips);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set printer moving speed.
		/// </summary>
		public static bool Speed(float ips)
		{
			string commandString = string.Format(System.Globalization.CultureInfo.InvariantCulture, "SPEED {0}\r\n", ips);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set print density range from 0 to 8.
		/// </summary>
		public static bool Darkness(float density)
		{
			string commandString = string.Format(System.Globalization.CultureInfo.InvariantCulture, "DENSITY {0}\r\n", density);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set print density range from 0 to 8.
		/// </summary>
		public static bool Darkness(int density)
		{
			string commandString = string.Format("DENSITY {0}\r\n", density);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set print direction and mirror effect.
		/// </summary>
		public static bool Direction(Direction direction, Mirror mirror)
		{
			// Both enums are sent as their numeric values, separated by a comma.
			string commandString = string.Format("DIRECTION {0}, {1}\r\n", (int)direction, (int)mirror);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Set print direction.
		/// </summary>
		public static bool Direction(Direction direction)
		{
			string commandString = string.Format("DIRECTION {0}\r\n", (int)direction);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Clear image buffer.
		/// </summary>
		public static bool ClearImageBuffer()
		{
			// This only adds a command to the local buffer; the local buffer itself is cleared by
			// ClearCommandBuffer.
			string commandString = "CLS\r\n";

			return WritePrinterCommandBuf(commandString);
		}


		/// <summary> 
		/// Send print command to printer.
		/// Parameters piece: print N labels; 
		/// </summary>
		public static bool PrintLabels(int piece, int copies)
		{
			// No space after the comma; piece is the number of label sets and copies the number of
			// copies of each.
			string commandString = string.Format("PRINT {0},{1}\r\n", piece, copies);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Send print command to printer.
		/// Parameters piece: print N labels; 
		/// </summary>
		public static bool PrintLabels(int piece)
		{
			string commandString = string.Format("PRINT {0}\r\n", piece);

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Print out printer configure labels.
		/// </summary>
		public static bool PrintConfigureLabel()
		{
			string commandString = "SELFTEST\r\n";

			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Write user command to printer buffer.
		/// </summary>
		public static bool SendCommand(String commandString)
		{
			// The text is added as given, so the caller supplies any CRLF ending the printer
			// needs.
			return WritePrinterCommandBuf(commandString);
		}

		/// <summary> 
		/// Write user commands to printer buffer
		/// </summary>
		public static bool SendCommand(byte[] command, int count)
		{
			return WritePrinterCommandBuf(command, count);
		}

		/// <summary> 
		/// Send data created by W API to a data file.
		/// </summary>
		public static bool DumpDataToFile()
		{
			string FilePathname;

			// Returns false when the dialog is cancelled; nothing is written then.
			SaveFileDialog savefiledlg = new SaveFileDialog();
			if(savefiledlg.ShowDialog() == DialogResult.OK)
			{
				FilePathname = savefiledlg.FileName;
				BinaryWriter bw; 
				
				// Both branches behave the same: FileMode.Create truncates an existing file or
				// creates a new one.
				if( File.Exists(FilePathname) ) 
				{ 
					bw = (new BinaryWriter(File.Open(FilePathname, FileMode.Create)));
					// Only the filled part of the buffer is written, not its full capacity.
					bw.Write(PrinterCommandBuf, 0, CountOfPrinterCommandBuf);
					bw.Flush(); 
					bw.Close();
					return true;
				} 
				else 
				{ 
					bw = (new BinaryWriter(File.Open(FilePathname, FileMode.Create)));
					bw.Write(PrinterCommandBuf, 0, CountOfPrinterCommandBuf);
					bw.Flush(); 
					bw.Close();
					return true;
				}			
			} 
			return false;
		}

		/// <summary>
		/// Appends raw bytes at the current end and advances the count; there is no bounds check,
		/// so Array.Copy throws if count passes the end of either array.
		/// </summary>
		public static bool WritePrinterCommandBuf(byte[] command, int count)
		{
			Array.Copy(command, 0, PrinterCommandBuf, CountOfPrinterCommandBuf, count);
			CountOfPrinterCommandBuf+= count;

			return true;
		}

		public static bool WritePrinterCommandBuf(string commandString)
		{
			// The system default ANSI code page is used, so characters outside it become
			// substitutes and the byte length may differ from the string length.
			byte[] strCommand = System.Text.Encoding.Default.GetBytes(commandString);
			int len = strCommand.Length;

			// Commands accumulate in call order, which is the order the printer receives them.
			Array.Copy(strCommand, 0, PrinterCommandBuf, CountOfPrinterCommandBuf, len);	
			CountOfPrinterCommandBuf+= len;
			return true;
		}

		private bool SendData( object portName  )
		{
			// The type is chosen by comparing the ToString text, so this only matches when that
			// text equals one of these two names.
			if( "Connectivity.Bluetooth" == portName.ToString() )
			{
				Bluetooth BT = (Bluetooth)portName;
				return BT.SendData(PrinterCommandBuf, 0, CountOfPrinterCommandBuf);
			}
			else if( "Connectivity.Ethernet" == portName.ToString() )
			{
				Ethernet Ether = (Ethernet)portName;
				return Ether.SendData(PrinterCommandBuf, 0, CountOfPrinterCommandBuf);
			}

			// Any other object sends nothing and returns false.
			return false;
		}
		/// <summary> 
		/// Clear command buffer.
		/// </summary>
		public static void ClearCommandBuffer()
		{
			// Resetting the count alone would be enough to discard the commands; a fresh array is
			// also allocated, at 1,024,000 bytes rather than the initial 1,048,576.
			CountOfPrinterCommandBuf = 0;
			PrinterCommandBuf = new byte[1024*1000];
		}

		// fUnitBase prepresents how many dots in one measurement unit.
		public static float fUnitBase = 1;  

		public static bool IsPrintable = true;
		public static bool boolDumpToFile = false;  
		/// <summary>
		/// Shared static state: every caller in the process appends to this one buffer.
		/// </summary>
		public static byte[] PrinterCommandBuf = new byte [1024*1024*1];    
		public static int CountOfPrinterCommandBuf = 0;
	}
}
