/*
 * Queries a printer over a Bluetooth or Ethernet link and turns its replies into a name, a file or
 * form list, a prompt and input pair, or a status text. Each public method receives the link as an
 * object and picks a path by comparing its ToString() with the full type name of Bluetooth or
 * Ethernet; any other object gets the empty default result. Most methods send a three-byte query,
 * check that the link is connected, sleep so the printer can answer, read once, and hand the bytes
 * to a private parser. GetFileList and GetFormList send the same query and share two static flags
 * that tell ProcessFormList how to filter, so overlapping calls would mix their results. Failures
 * are shown in message boxes instead of being thrown.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.Threading;

using MobilePrinter.Connectivity; 

namespace MobilePrinter.BarcodePrinter {
    public abstract class StatusPolling {
        private const string const_Str_Prompt_Start        = "~#_Prompt_Start";
        private const string const_Str_Prompt_End          = "~&_Prompt_End";
        private const string const_Str_Prompt_Number_Only  = "Input_Number_Only";

        /// <summary>
        /// Shared state between the listing calls and ProcessFormList; only one of these should be
        /// true while a reply is parsed.
        /// </summary>
        private static bool boolGetFormList      = false;
        private static bool boolGetFileList      = false;

        /// <summary>
        /// Splits a list reply into lines at CR or LF. The static flags pick the filter: a file
        /// list keeps every non-empty line, while a form list keeps only non-empty lines
        /// containing ".BAS".
        /// </summary>
        private static StructOfFileList ProcessFormList(byte[] data, int count){
            StructOfFileList structFileList             = new StructOfFileList();
            structFileList.count                        = 0;
            structFileList.items                        = null;
            structFileList.successful                   = false;

            int i       = 0;
            string str  = "";

            // Fixed at 256 slots, and items always receives the whole array with unused slots left
            // null, so consumers must read only the first count entries.
            string[] FileNames = new string[256];
            for(int j = 0; j < count; j++){
                // A NUL byte is skipped by moving to the following byte, which is then handled in
                // this same pass.
                if(data[j] == (byte)0x00){
                    j++;
                }
                // 0x1A bytes are dropped without ending the current line.
                if(data[j] == (byte)0x1A)
                    continue;

                // Every other byte is added as one character decoded with Encoding.Default. CR or
                // LF ends a line, so a CR LF pair yields an empty line that is not stored. Text
                // after the last CR or LF is never stored. Example: "A.BAS\r\nB.DAT\r\n" gives two
                // items for a file list, but only "A.BAS" for a form list.
                if(data[j] != (byte)0x0D && data[j] != (byte)0x0A){
                    str += Encoding.Default.GetString(data, j, 1);
                }
                else {
                    if(StatusPolling.boolGetFileList && str != "")
                    {
                        FileNames[i] = str;
                        i++;
                    }
                    // Contains is case-sensitive, so a name such as "a.bas" is not kept in a form
                    // list.
                    if(StatusPolling.boolGetFormList && str != "" && str.Contains(".BAS"))
                    {
                        FileNames[i] = str;
                        i++;
                    }
                    
                    str = "";
                }
            }
            structFileList.items    = FileNames;
            // items is non-null at this point, so the result is marked successful even with zero
            // entries, which is also what happens when neither flag is set.
            if(structFileList.items != null){
                structFileList.count      = i;
                structFileList.successful = true;
            }
            // Both flags are cleared after every parse; each listing call clears the other's flag
            // and sets its own before the reply is parsed.
            StatusPolling.boolGetFileList = false;
            StatusPolling.boolGetFormList = false;

            return structFileList;
        }

        /// <summary>
        /// Returns the raw reply as text, or "" when the link is not connected, nothing is
        /// received, or the object is neither link type.
        /// </summary>
        public static string GetPrinterName(object portName){
            string str                          = "";
            byte[] data                         = new byte[]{0x7E, 0x21, 0x54};

            StructReceiveData receiveData       = new StructReceiveData();
            receiveData.successful              = false;
            receiveData.count                   = 0;
            receiveData.buf                     = null;

            // Ethernet does not override ToString, so its instances report this full type name;
            // the Bluetooth branch relies on the same kind of match.
            if(portName.ToString() == "MobilePrinter.Connectivity.Bluetooth"){
                Bluetooth bluetooth  = (Bluetooth)portName;
            
                if(bluetooth.SendData(data, 0, 3)){
                    if(!bluetooth.IsConnected){
                        MessageBox.Show("Bluetooth is not connected.", "Error Message  #0057",MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return str ;
                    }
                    // Bluetooth data is read only if bytes are already waiting after this pause,
                    // whereas Ethernet.ReceiveData does its own further waiting.
                    Thread.Sleep(500);
                    if(bluetooth.DataIn.BytesToRead > 0){
                        receiveData     = bluetooth.ReceiveData();
                    }
                    if(receiveData.successful){
                        str = Encoding.Default.GetString(receiveData.buf, 0, receiveData.count);
                    }
                }
            }
            if(portName.ToString() == "MobilePrinter.Connectivity.Ethernet"){
                Ethernet ethernet  = (Ethernet)portName;
                if(ethernet.SendData(data, 0, 3)){
                    if(!ethernet.IsConnected){
                        MessageBox.Show("Ethernet is not connected.", "Error Message  #0058",MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return str;
                    }
                    Thread.Sleep(500);
                    receiveData = ethernet.ReceiveData();
                    if(receiveData.successful){
                        str = Encoding.Default.GetString(receiveData.buf, 0, receiveData.count);
                    }
                }
            }

            return str;
        }

        public static StructOfFileList GetFileList(object portName){
            byte[] data                         = new byte[] {0x7E, 0x21, 0x46};
            StructReceiveData receiveData       = new StructReceiveData();
            StructOfFileList    structFileList  = new StructOfFileList();

            receiveData.successful              = false;
            receiveData.count                   = 0;
            receiveData.buf                     = null;

            structFileList.count                = 0;
            structFileList.items                = null;
            structFileList.successful           = false;
            // The file flag is set before sending, so the parse keeps every non-empty line.
            boolGetFormList = false;
            boolGetFileList = true;
            if(portName.ToString() == "MobilePrinter.Connectivity.Bluetooth"){
                Bluetooth bluetooth  = (Bluetooth)portName;
                if(bluetooth.SendData(data, 0, 3)){
                    if(!bluetooth.IsConnected){
                        MessageBox.Show("Bluetooth is not connected.", "Error Message  #0059",MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return structFileList;
                    }
                    // Bluetooth is given 1500 ms and checked once; a reply still arriving after
                    // that is not read by this call.
                    Thread.Sleep(1500);
                    if(bluetooth.DataIn.BytesToRead != 0){
                        receiveData         = bluetooth.ReceiveData();
                        structFileList      = ProcessFormList(receiveData.buf, receiveData.count);
                    } 
                }
            }
            if(portName.ToString() == "MobilePrinter.Connectivity.Ethernet"){
                Ethernet ethernet  = (Ethernet)portName;
                if(ethernet.SendData(data, 0, 3)){
                    if(!ethernet.IsConnected){
                        MessageBox.Show("Ethernet is not connected.", "Error Message  #0060",MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return structFileList;
                    }
                    // Shorter pause here because Ethernet.ReceiveData itself waits up to about 151
                    // s for data.
                    Thread.Sleep(500);
                    receiveData = ethernet.ReceiveData();
                    if(receiveData.successful){
                        structFileList   = ProcessFormList(receiveData.buf, receiveData.count);
                    }
                }
            }
      
            return structFileList;    
        }
   
        /// <summary>
        /// Sends the same query bytes as GetFileList; only the flag settings make ProcessFormList
        /// keep just the ".BAS" lines.
        /// </summary>
        public static StructOfFileList GetFormList(object portName){
            byte[] data                         = new byte[] {0x7E, 0x21, 0x46};
            StructReceiveData receiveData       = new StructReceiveData();
            StructOfFileList    structFileList  = new StructOfFileList();

            receiveData.successful              = false;
            receiveData.count                   = 0;
            receiveData.buf                     = null;

            structFileList.count      = 0;
            structFileList.items      = null;
            structFileList.successful = false;
            boolGetFileList = false;

            if(portName.ToString() == "MobilePrinter.Connectivity.Bluetooth"){
                Bluetooth bluetooth  = (Bluetooth)portName;
                if(bluetooth.SendData(data, 0, 3)){
                    if(!bluetooth.IsConnected){
                        MessageBox.Show("Bluetooth is not connected.", "Error Message #0061",MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return structFileList;
                    }
                    // The form flag is set only after the connection check passes, so the early
                    // return leaves both flags false.
                    boolGetFormList = true;
                    Thread.Sleep(1500);
                    if(bluetooth.DataIn.BytesToRead != 0){
                        receiveData         = bluetooth.ReceiveData();
                        structFileList      = ProcessFormList(receiveData.buf, receiveData.count);
                    } 
                }
            }

            if(portName.ToString() == "MobilePrinter.Connectivity.Ethernet"){
                Ethernet ethernet  = (Ethernet)portName;
                if(ethernet.SendData(data, 0, 3)){
                    if(!ethernet.IsConnected){
                        MessageBox.Show("Ethernet is not connected.", "Error Message #0062",MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return structFileList;
                    }
                    boolGetFormList = true;
                    Thread.Sleep(500);
                    receiveData = ethernet.ReceiveData();
                    if(receiveData.successful){
                        structFileList   = ProcessFormList(receiveData.buf, receiveData.count);
                    }
                }
            }
            
            return structFileList;    
        }

        /// <summary>
        /// Sends nothing; it only reads data the printer has already pushed. The Bluetooth path
        /// returns the default result when no bytes are waiting, while the Ethernet path blocks in
        /// ReceiveData until data arrives or its wait ends.
        /// </summary>
        public static StructOfInputInfoOfKP200 GetPromptData(object portName) {
            StructReceiveData receiveData                = new StructReceiveData();
            receiveData.buf                              = null;
            receiveData.count                            = 0;
            receiveData.successful                       = false;

            StructOfInputInfoOfKP200 structInputInfo     = new StructOfInputInfoOfKP200();
            structInputInfo.dataType                     = (int)InputDataType.STRING_PRESENTATION;
            structInputInfo.inputString                  = "";
            structInputInfo.promptString                 = "";
            structInputInfo.successful                   = false;

            if(portName.ToString() == "MobilePrinter.Connectivity.Bluetooth"){
                Bluetooth bluetooth  = (Bluetooth)portName;
                if(!bluetooth.IsConnected){
                    MessageBox.Show("Bluetooth is not connected.", "Error Message #0063",MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return structInputInfo;
                }
                if(bluetooth.DataIn.BytesToRead != 0){
                    receiveData = bluetooth.ReceiveData();
                    structInputInfo = ProcessPromptData(receiveData.buf, receiveData.count);
                }
            }
            if(portName.ToString() == "MobilePrinter.Connectivity.Ethernet"){
                Ethernet ethernet  = (Ethernet)portName;
                if(!ethernet.IsConnected){
                    MessageBox.Show("Ethernet is not connected.", "Error Message #0064",MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return structInputInfo;
                }
                Thread.Sleep(500);
                receiveData         = ethernet.ReceiveData();
                if(receiveData.successful){
                    structInputInfo = ProcessPromptData(receiveData.buf, receiveData.count);
                }
            } 

            return structInputInfo;
        }

        /// <summary>
        /// Expects an optional "~#", the prompt text, "~&amp;", an optional byte 1 for number-only
        /// input, then the input text ending in CR LF. Example: "~#Qty~&amp;", byte 1, "5\r\n"
        /// gives prompt "Qty", input "5", NUMBER_ONLY and successful true.
        /// </summary>
        private static StructOfInputInfoOfKP200 ProcessPromptData(byte[] data, int count) {
            StructOfInputInfoOfKP200 structInputInfo = new StructOfInputInfoOfKP200();
            structInputInfo.dataType     = (int)InputDataType.STRING_PRESENTATION;
            structInputInfo.inputString  = "";
            structInputInfo.promptString = "";
            structInputInfo.successful   = false;

            int i = 0;
            bool boolPromptEnd         = false;
            string[] str               = new string[5];
            string str1                = "";

            // Without the start marker, scanning begins at byte 0 and everything before "~&"
            // becomes the prompt.
            if(data[0] == '~' && data[1] == '#'){
                i                      = 2;
                str[0]                 = const_Str_Prompt_Start;
                str1                   = "";
            }
            for(int j = i; j < count; j++){
                if(data[j] == 0x00){
                    j++;
                }
                // The prompt is saved and j skips both marker bytes, so the byte after the marker
                // is examined in this same pass.
                if(data[j] == '~' && data[j + 1] == '&'){
                    str[1]                 = str1;
                    structInputInfo.promptString = str1;
                    
                    str[2]                 = const_Str_Prompt_End;
                    boolPromptEnd          = true;
                    str1                   = "";
                    j                      = j + 2;
                }
                if(boolPromptEnd){
                    // Only a byte of value 1 directly after the end marker switches the type to
                    // NUMBER_ONLY; any other byte starts the input text.
                    if(data[j] == (byte)1){
                        str[3]                    = const_Str_Prompt_Number_Only;
                        structInputInfo.dataType  = (int)InputDataType.NUMBER_ONLY;
                        str1                      = "";
                        j++;
                    }
                    // successful is set only here, so a reply without CR LF after the marker
                    // returns false even if the prompt was filled.
                    if(data[j] == 0x0D && data[j + 1] == 0x0A){
                        str[4]                  = str1;
                        structInputInfo.inputString = str1;

                        str1                    = "";// 清除字符。完成本次收发过程。
                        structInputInfo.successful    = true;
                    }
                }
                // Each byte reached at the end of the pass is appended, so the text built after
                // the marker becomes the input.
                str1             += Encoding.Default.GetString(data, j, 1);// 逐个字符提取
            }
            return structInputInfo;
        }

        /// <summary>
        /// Returns string.Empty when the link is not connected and "No Status." when the query was
        /// sent but nothing was read. Unlike GetPrinterName, the connection is checked here before
        /// sending.
        /// </summary>
        public static string GetStatus(object portName){
            string strStatus                    = "No Status."; 
            StructReceiveData receiveData       = new StructReceiveData();
            byte[] data                         = new byte[]{0x1B, 0x21, 0x3f};
            
            receiveData.buf              = null;
            receiveData.count            = 0;
            receiveData.successful       = false;
            
            if(portName.ToString() == "MobilePrinter.Connectivity.Bluetooth"){
                Bluetooth bluetooth  = (Bluetooth)portName;
                if(!bluetooth.IsConnected){
                    MessageBox.Show("Bluetooth is not connected.", "Error Message #0065",MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return string.Empty;
                }
                if(bluetooth.SendData(data, 0, 3)){
                    Thread.Sleep(500);
                    if(bluetooth.DataIn.BytesToRead != 0){
                        receiveData         = bluetooth.ReceiveData();
                        // Only the first byte of the reply is decoded.
                        strStatus           = ProcessStatus(receiveData.buf[0], 1);
                    } 
                }
            }
            if(portName.ToString() == "MobilePrinter.Connectivity.Ethernet"){
                Ethernet ethernet  = (Ethernet)portName;
                if(!ethernet.IsConnected){
                    MessageBox.Show("Ethernet is not connected.", "Error Message #0066",MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return string.Empty;
                }
                if(ethernet.SendData(data, 0, 3)){
                    Thread.Sleep(500);
                    receiveData = ethernet.ReceiveData();
                    if(receiveData.successful){
                        strStatus    = ProcessStatus(receiveData.buf[0], 1);
                    }
                }
            }

            return strStatus;
        }

        /// <summary>
        /// Matches whole byte values only, and some values name combined conditions, for example
        /// 0x09 gives "Head Open &amp; Out of Ribbon". Any value not listed, such as 0x06 or 0x11,
        /// gives "Not Ready".
        /// </summary>
        private static string ProcessStatus(byte status, int count){
            string str = "";
            switch(status){
                case 0x00:  str = "Ready";
                            break;
                case 0x01:  str = "Head Open";
                            break;
                case 0x02:  str = "Paper Jam";
                            break;
                case 0x03:  str = "Head Open & Paper Jam";
                            break;
                
                case 0x04:  str = "Out of Paper";
                            break;
                case 0x05:  str = "Head Open & Out of Paper";
                            break;
                case 0x08:  str = "Out of Ribbon";
                            break;
                case 0x09:  str = "Head Open & Out of Ribbon";
                            break;
                
                case 0x0A:  str = "Out of Ribbon & Paper Jam";
                            break;
                case 0x0B:  str = "Head Open & Out of Ribbon & Paper Jam";
                            break;
                case 0x0C:  str = "Out of Ribbon & Out of Label";
                            break;
                case 0x0D:  str = "Head Open & Out of Ribbon & Out of Label";
                            break;
                
                case 0x10:  str = "Pause";
                            break;
                case 0x20:  str = "Printing";
                            break;
                case 0x80:  str = "Other Error";
                            break;
                default:   str = "Not Ready";
                            break;
            }
            return str;
        }

        /// <summary>
        /// Touches no link; it writes the three-byte command through WritePrinterCommandBuf and
        /// returns that call's result, so nothing is sent from here.
        /// </summary>
        public static bool RestartPrinter(){
            byte[] data             = new byte[]{0x1B, 0x21, 0x52};
            return  SystemSetup.WritePrinterCommandBuf(data, data.Length);            
        }         
    }
}
