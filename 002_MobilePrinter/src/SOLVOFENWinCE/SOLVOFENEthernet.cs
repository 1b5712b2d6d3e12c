/*
 * Drives a networked label printer over a single TCP connection. Each method builds
 * newline-terminated text commands from its arguments, encodes them with Encoding.Default and
 * writes them with one Send call on the shared socket. openport must run first, because it creates
 * the socket every other method uses, and closeport ends it. downloadfile differs from the rest:
 * it prepends a DOWNLOAD header to a local file's raw bytes and sends both as one buffer.
 */
using System;
using System.Text;
using System.Net;
using System.Net.Sockets;
using System.IO;

namespace MobilePrinter.SOLVOFENWinCE
{
    public class SOLVOFENEthernet
    {
        /// <summary>
        /// Null until openport runs, so calling any other method first throws a
        /// NullReferenceException; after closeport the same object refers to a closed socket.
        /// </summary>
        Socket client;

        #region Method
        /// <summary>
        /// Opens an IPv4 stream socket and connects synchronously; IPAddress.Parse needs a literal
        /// address, not a host name.
        /// </summary>
        public void openport(string ipaddress, int portnumber )
        {
            client = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);

            IPEndPoint serverIPE = new IPEndPoint(IPAddress.Parse(ipaddress), portnumber);
            try
            {
                client.Connect(serverIPE);   
            }
            catch (Exception ex)
            {
                // Closing before the exception is passed on releases the socket of a failed
                // connect, leaving client set to a closed socket.
                client.Close();
                throw ex;
            }
        }
        public void closeport()
        {
            client.Close();
        }
        public void clearbuffer()
        {
            string command = "CLS" + "\n";
            byte[] message = Encoding.Default.GetBytes(command);
            int bytesSend = message.Length;
            try
            {
                client.Send(message, 0, bytesSend, SocketFlags.None);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// For example, width 50, height 30, speed 4, density 8, sensor 0, distance 2 and offset 0
        /// send "SIZE 50 mm, 30 mm", "SPEED 4", "DENSITY 8" and "GAP 2 mm, 0 mm", each ending in a
        /// newline. Sizes are always given in mm.
        /// </summary>
        public void setup(int width, int height, int speed, int density, int sensor, int sensor_distance, int sensor_offset)
        {
            string commands = "";

            string size_command = "SIZE " + width + " mm, " + height + " mm";
            string speed_command = "SPEED " + speed;
            string density_command = "DENSITY " + density;

            string media_command = "";
            // Only 0 (GAP) and 1 (BLINE) produce a media command; any other sensor value leaves it
            // empty, so an empty line is sent in its place.
            if (sensor == 0)
            {
                media_command = "GAP " + sensor_distance + " mm, " + sensor_offset + " mm";
            }
            else if (sensor == 1)
            {
                media_command = "BLINE " + sensor_distance + " mm, " + sensor_offset + " mm";
            }

            commands = size_command + "\n" + speed_command + "\n" + density_command + "\n" + media_command + "\n";

            byte[] message = Encoding.Default.GetBytes(commands);
            int bytesSend = message.Length;
            try
            {
                client.Send(message, 0, bytesSend, SocketFlags.None);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        public void printlabel(int quantity, int copy)
        {
            // For example, quantity 3 and copy 1 produce "PRINT 3, 1".
            string commands = "PRINT " + quantity + ", " + copy + "\n";
            byte[] message = Encoding.Default.GetBytes(commands);
            int bytesSend = message.Length;

            try
            {
                client.Send(message, 0, bytesSend, SocketFlags.None);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// The fields are joined in argument order after the coordinates. For example, (10, 20,
        /// "128", 50, 1, 0, 2, 2, "ABC") gives BARCODE 10,20 ,"128" ,50 ,1 ,0 ,2 ,2 ,"ABC". Type
        /// and content are put between double quotes exactly as given.
        /// </summary>
        public void barcode(int x, int y, string type, int height, int human_readable, int rotation, int narrow, int wide,
            string stringinput)
        {
            string commands = "";
            string xycommand = "BARCODE " + x + "," + y;
            string typecommand = "\"" + type + "\"";
            string heightcommand = "" + height;
            string human_readablecommand = "" + human_readable;
            string rotationcommand = "" + rotation;
            string narrowcommand = "" + narrow;
            string widecommand = "" + wide;
            string contentcommand = "\"" + stringinput + "\"";

            commands = xycommand + " ," + typecommand + " ," + heightcommand + " ," + human_readablecommand + " ,"
                + rotationcommand + " ," + narrowcommand + " ," + widecommand + " ," + contentcommand + "\n";

            byte[] message = Encoding.Default.GetBytes(commands);
            int bytesSend = message.Length;

            try
            {
                client.Send(message, 0, bytesSend, SocketFlags.None);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// For example, (100, 50, "3", 0, 1, 1, "Hi") gives TEXT 100,50 ,"3" ,0 ,1 ,1 ,"Hi"
        /// followed by a newline.
        /// </summary>
        public void printerfont(int x, int y, string size, int rotation, int x_multiplication, int y_multiplication, string stringinput)
        {
            string commands = "";

            string xycommand = "TEXT "+x+","+y;
            string sizecommand = "\"" + size + "\"";
            string rotationcommand = "" + rotation;
            string font_multiplication_xcommand = "" + x_multiplication;
            string font_multiplication_ycommand = "" + y_multiplication;
            string contentcommand = "\"" + stringinput + "\"";
            
            commands = xycommand + " ,"+sizecommand+" ,"+rotationcommand+" ,"+font_multiplication_xcommand+" ,"+
                    font_multiplication_ycommand+" ,"+contentcommand + "\n";

            byte[] message = Encoding.Default.GetBytes(commands);
            int bytesSend = message.Length;

            try
            {
                client.Send(message, 0, bytesSend, SocketFlags.None);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// Sends the bytes unchanged; no newline is added, so the caller must end the command
        /// itself.
        /// </summary>
        public void sendcommand(byte[] message)
        {
            try
            {
                client.Send(message, 0, message.Length, SocketFlags.None);
            }
            catch (Exception ex)
            {
                throw ex;
            } 
        }
        /// <summary>
        /// Encodes the text with Encoding.Default and sends it without adding a terminator.
        /// </summary>
        public void sendcommand(string message)
        {
            byte[] messageBytes = Encoding.Default.GetBytes(message);
            int bytesSend = messageBytes.Length;

            try
            {
                client.Send(messageBytes, 0, bytesSend, SocketFlags.None);
            }
            catch (Exception ex)
            {
                throw ex;
            } 
        }
        public void formfeed()
        {
            string commands = "FORMFEED\n";
            byte[] message = Encoding.Default.GetBytes(commands);
            int bytesSend = message.Length;

            try
            {
                client.Send(message, 0, bytesSend, SocketFlags.None);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// Sends the SET TEAR OFF command.
        /// </summary>
        public void nobackfeed()
        {
            string commands = "SET TEAR OFF\n";
            byte[] message = Encoding.Default.GetBytes(commands);
            int bytesSend = message.Length;

            try
            {
                client.Send(message, 0, bytesSend, SocketFlags.None);
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

        public void downloadfile(string sourceFullFilePathWithFileName, string destinationFileNameInPrinter)
        {
            // Puts the downloaded file in the printer memory selected by the F prefix.
            string memoryPrefix = "F,";
            byte[] fileByteArray = null;
            int fileSize = 0;
            string downloadCommand = "";
            byte[] finalMessage = null;

            FileStream file = File.OpenRead(sourceFullFilePathWithFileName);
            file.Seek(0, SeekOrigin.Begin);
            fileByteArray = new byte[file.Length];
            // fileSize is the byte count Read returned, and that count is what the header
            // announces to the printer.
            fileSize = file.Read(fileByteArray, 0, fileByteArray.Length);
            file.Close();

            // For example, a 1000-byte file named A.PCX gives the 24-character header DOWNLOAD
            // F,"A.PCX",1000, with the raw file bytes following directly after the last comma.
            downloadCommand = string.Format("DOWNLOAD {0}\"{1}\",{2},", memoryPrefix, destinationFileNameInPrinter, fileSize.ToString());
           
            
            byte[] commandBytes = Encoding.Default.GetBytes(downloadCommand);

            // fileSize now holds the total length of header plus data, 1024 in the example, and
            // that length sizes and bounds the send buffer.
            fileSize += commandBytes.Length;
            finalMessage = new byte[fileSize];

            Array.Copy(commandBytes, 0, finalMessage, 0, commandBytes.Length);
            Array.Copy(fileByteArray, 0, finalMessage, commandBytes.Length, fileByteArray.Length);
            if (fileSize > 0)
            {
                // Unlike the other methods, there is no try block here, so socket and file errors
                // reach the caller directly.
                client.Send(finalMessage, 0, fileSize, SocketFlags.None);
            }
        }
        #endregion
    }
}
