/*
 * Writes printer command text to a serial port opened by openport and reads the printer's status
 * reply from it. Most methods format a single newline-terminated command line, encode it and write
 * it to StreamOut, while sendcommand passes caller text or bytes through unchanged. downloadfile
 * prefixes a file's bytes with a header naming the destination and its length. GetStatus sends a
 * fixed byte query and turns up to the first four reply bytes into an int. openport has to run
 * before any other method, because the fields start as unopened SerialPort objects.
 */
using System;
using System.Text;
using MobilePrinter.Connectivity;

using System.IO;
using System.IO.Ports;

namespace MobilePrinter
{
    namespace SOLVOFENWinCE
    {
        /// <summary>
        /// Writes printer command text to StreamOut and reads replies from StreamIn; both are
        /// the same port, opened once. Commands are encoded with the system default code page,
        /// and write errors reach the caller. Some methods store the command length in the public
        /// bufferlength field, while others use a local variable.
        /// </summary>
        public class SOLVOFENBluetooth
        {        
            /// <summary>
            /// Both fields are replaced by openport and then refer to one SerialPort object.
            /// </summary>
            public SerialPort StreamIn = new SerialPort();
            public SerialPort StreamOut = new SerialPort();
            /// <summary>
            /// Holds the byte length of the last command written by clearbuffer, setup, printlabel
            /// or barcode.
            /// </summary>
            public Int32 bufferlength = 0;

            /// <summary>
            /// The second argument is the baud rate; the frame is 8 data bits, no parity and one
            /// stop bit.
            /// </summary>
            public void openport(String comport, int portnumber)
            {
                StreamIn = new SerialPort(comport, portnumber, Parity.None, 8, StopBits.One);
                StreamOut = StreamIn;

                try
                {   //The device manager will make sure the device is ready.
                    //Please make sure device manager in the wince is active.
                    //Otherwise,it will get the exception.
                    StreamIn.Open();
                    // The 10 s read and 20 s write timeouts are set only after Open succeeds; if
                    // Open throws, the exception is rethrown and the port stays closed.
                    StreamIn.ReadTimeout = 10000;
                    StreamOut.WriteTimeout = 20000;
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }

            }

            /// <summary>
            /// Same as the other overload, but with a fixed 9600 baud.
            /// </summary>
            public void openport(String comport)
            {
                StreamIn = new SerialPort(comport, 9600, Parity.None, 8, StopBits.One);
                StreamOut = StreamIn;

                try
                {   //The device manager will make sure the device is ready.
                    //Please make sure device manager in the wince is active.
                    //Otherwise,it will get the exception.
                    StreamIn.Open();
                    StreamIn.ReadTimeout = 10000;
                    StreamOut.WriteTimeout = 20000;
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }

            }

            /// <summary>
            /// Both fields refer to the same port after openport, so the second Close acts on the
            /// same object.
            /// </summary>
            public void closeport()
            {
                StreamIn.Close();
                StreamOut.Close();
            }

            /**********************************************************/
            /****************Print control Command*********************/
            /**********************************************************/

            public void clearbuffer()
            {
                // Fixed command text; its encoded length is also kept in bufferlength.
                string strcommand = "CLS\n";
                byte[] getcommand = Encoding.Default.GetBytes(strcommand);
                bufferlength = getcommand.Length;

                try
                {
                    StreamOut.Write(getcommand, 0, bufferlength);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }


            }

            /// <summary>
            /// Example: setup(50, 30, 4, 8, 0, 2, 0) writes "SIZE 50 mm, 30 mm", "SPEED 4",
            /// "DENSITY 8" and "GAP 2 mm, 0 mm", each followed by a newline. A sensor of 1 uses
            /// BLINE instead of GAP.
            /// </summary>
            public void setup(int width, int height, int speed, int density, int sensor, int sensor_distance, int sensor_offset)
            {

                string strcommand = "";
                string sizecommand = ("SIZE " + width + " mm, " + height + " mm");
                string speedcommand = ("SPEED " + speed);
                string densitycommand = ("DENSITY " + density);

                string sensorcommand = "";
                // A sensor value other than 0 or 1 leaves sensorcommand empty, so the fourth line
                // is only a newline.
                switch (sensor)
                {
                    case 0:
                        sensorcommand = "GAP " + sensor_distance + " mm, " + sensor_offset + " mm";
                        break;
                    case 1:
                        sensorcommand = "BLINE " + sensor_distance + " mm, " + sensor_offset + " mm";
                        break;
                }

                strcommand = sizecommand + "\n" + speedcommand + "\n" + densitycommand + "\n" + sensorcommand + "\n";
                byte[] getcommand = Encoding.Default.GetBytes(strcommand);
                bufferlength = getcommand.Length;

                try
                {
                    StreamOut.Write(getcommand, 0, bufferlength);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }



            }

            /**********************************************************/
            /**************Barcode and Text Command********************/
            /**********************************************************/

            public void printlabel(int quantity, int copy)
            {
                string strcommand = "";
                strcommand = "PRINT " + quantity + ", " + copy + "\n";
                byte[] getcommand = Encoding.Default.GetBytes(strcommand);
                bufferlength = getcommand.Length;

                try
                {
                    // Writes through BaseStream, unlike the other command methods, which call
                    // SerialPort.Write.
                    StreamOut.BaseStream.Write(getcommand, 0, bufferlength);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }
            }


            /// <summary>
            /// Type and data are wrapped in double quotes, the numbers are written in decimal, and
            /// the fields are joined by " ,". Example: barcode(100, 50, "128", 80, 1, 0, 2, 2,
            /// "ABC") writes BARCODE 100,50 ,"128" ,80 ,1 ,0 ,2 ,2 ,"ABC" plus a newline.
            /// </summary>
            public void barcode(int x, int y, string type, int height, int human_readable, int rotation, int narrow, int wide, string stringinput)
            {
                string strcommand = "";

                string stringcommand = "BARCODE ";
                string stringparameter = x + "," + y;
                string stringtype = "\"" + type + "\"";
                string stringheight = "" + height;
                string stringhumanreadable = "" + human_readable;
                string stringrotation = "" + rotation;
                string stringnarrow = "" + narrow;
                string stringwide = "" + wide;
                string stringinputin = "\"" + stringinput + "\"";

                strcommand = stringcommand + stringparameter + " ," +
                            stringtype + " ," + stringheight + " ," + stringhumanreadable
                            + " ," + stringrotation + " ," + stringnarrow + " ," + stringwide + " ," + stringinputin + "\n";

                byte[] getcommand = Encoding.Default.GetBytes(strcommand);
                bufferlength = getcommand.Length;

                try
                {
                    StreamOut.Write(getcommand, 0, bufferlength);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }
            }

            /// <summary>
            /// Example: printerfont(10, 20, "3", 0, 1, 1, "Hi") writes TEXT 10,20 ,"3" ,0 ,1 ,1
            /// ,"Hi" plus a newline; size and text are quoted as given.
            /// </summary>
            public void printerfont(int x, int y, string size, int rotation, int x_multiplication, int y_multiplication, string stringinput)
            {
                string strcommand = "";

                string stringcommand = "TEXT ";
                string stringparameters = x + "," + y;
                string stringsize = "\"" + size + "\"";
                string stringrotation = "" + rotation;
                string stringmultiplicationx = "" + x_multiplication;
                string stringmultiplicationy = "" + y_multiplication;
                string stringinputin = "\"" + stringinput + "\"";

                strcommand = stringcommand + stringparameters + " ,"
                                + stringsize + " ," + stringrotation + " ," +
                                stringmultiplicationx + " ," + stringmultiplicationy + " ," + stringinputin + "\n";
                byte[] getcommand = Encoding.Default.GetBytes(strcommand);
                int bufferlength = getcommand.Length;

                try
                {
                    StreamOut.Write(getcommand, 0, bufferlength);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }

            }


            /// <summary>
            /// Writes the bytes unchanged with no terminator added; a null array throws, and the
            /// exception reaches the caller.
            /// </summary>
            public void sendcommand(byte[] message)
            {
                try
                {
                    StreamOut.Write(message, 0, message.Length);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }


            }

            /// <summary>
            /// Encodes the text with the default code page and adds no newline, so the caller
            /// supplies any terminator.
            /// </summary>
            public void sendcommand(String message)
            {
                byte[] getcommand = Encoding.Default.GetBytes(message);
                int bufferlength = getcommand.Length;

                try
                {
                    StreamOut.Write(getcommand, 0, bufferlength);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }
            }

            public void formfeed()
            {
                // Fixed command text, written unchanged except for encoding.
                string strcommand = "FORMFEED\n";
                byte[] getcommand = Encoding.Default.GetBytes(strcommand);
                int bufferlength = getcommand.Length;

                try
                {
                    StreamOut.Write(getcommand, 0, bufferlength);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }
            }

            public void nobackfeed()
            {
                // Fixed command text "SET TEAR OFF" with a newline.
                string strcommand = "SET TEAR OFF\n";
                byte[] getcommand = Encoding.Default.GetBytes(strcommand);
                int bufferlength = getcommand.Length;

                try
                {
                    StreamOut.Write(getcommand, 0, bufferlength);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }
            }

            /// <summary>
            /// Reads the whole file into memory and sends header and data in one write. Example: a
            /// 1000-byte file named "LOGO.BMP" gets the 27-byte header DOWNLOAD F,"LOGO.BMP",1000,
            /// so 1027 bytes are written.
            /// </summary>
            public void downloadfile(string sourceFullFilePathWithFileName, string destinationFileNameInPrinter)
            {
                String memoryPrefix = "F,"; //for down load files
                Byte[] printbuffer = null;
                int intLength = 0;
                string HeaderString = "";
                byte[] lByte = null;

                FileStream fs1 = File.OpenRead(sourceFullFilePathWithFileName);
                fs1.Seek(0, SeekOrigin.Begin);
                printbuffer = new byte[fs1.Length];
                // A single Read fills the buffer, and the header uses the count it returns.
                intLength = fs1.Read(printbuffer, 0, printbuffer.Length);
                fs1.Close();


                HeaderString = string.Format("DOWNLOAD {0}\"{1}\",{2},", memoryPrefix, destinationFileNameInPrinter, intLength);

                //Create the header with the buffer.
                byte[] HeaderStringByte = Encoding.Default.GetBytes(HeaderString);
                // From here on intLength is the total size of header plus file data.
                intLength = intLength + HeaderStringByte.Length;

                lByte = new byte[intLength];

                Array.Copy(HeaderStringByte, 0, lByte, 0, HeaderStringByte.Length);
                Array.Copy(printbuffer, 0, lByte, HeaderStringByte.Length, printbuffer.Length);
                printbuffer = lByte;

                // The header alone makes intLength positive, so the write also runs for an empty
                // file.
                if (intLength > 0)
                    StreamOut.Write(printbuffer, 0, intLength);
            }

            /*********************Check printer status ******************/
            public int GetStatus()
            {
                //Get printer status
                byte[] get_status = new byte[] { 0x1B, 0x21, 0x3F };
                // Sends a fixed three-byte query, then waits 500 ms. It reads whatever is
                // waiting, once. A write error reaches the caller.
                byte[] get_answer = new byte[1024];

                // bytelength later receives the number of reply bytes waiting after the delay.
                int bufferlength = get_status.Length, bytelength = 0;

                try
                {
                    StreamOut.Write(get_status, 0, bufferlength);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }


                System.Threading.Thread.Sleep(500);

                bytelength = StreamIn.BytesToRead;

                while (bytelength > 0)
                {
                    for (int j = 0; j < bytelength; j++)
                    {
                        StreamIn.Read(get_answer, 0, bytelength);
                        break;
                    }

                    break;
                }

                // Reads the first four bytes of get_answer, which start zeroed; on a little-endian
                // device a one-byte reply 0x20 gives 32, and no reply gives 0.
                int status = BitConverter.ToInt32(get_answer, 0);
                return status;
            }
        }

    }
}
