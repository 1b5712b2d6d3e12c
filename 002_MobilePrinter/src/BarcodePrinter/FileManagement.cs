/*
 * Builds a printer DOWNLOAD command that stores a local file in the printer's DRAM, flash or card
 * memory, and passes the result to SystemSetup.WritePrinterCommandBuf. Both overloads follow the
 * same steps. They pick a memory prefix and read the whole file into memory. Then they write an
 * ASCII header that names the file and gives its byte count, and append the raw file bytes right
 * after it. One overload asks the user for the file through a dialog and keeps that file's name,
 * while the other takes a source path and a separate name to use inside the printer.
 */
using System;
using System.Text;
using System.IO;
using System.Windows.Forms;


namespace MobilePrinter.BarcodePrinter {
    /// <summary>
    /// Declared abstract and holds only static methods, so callers use it through the type name.
    /// </summary>
    public abstract class FileManagement {
       
        #region DownloadFileToPrinter
        /// <summary>
        /// Returns true only when the user picked a file and WritePrinterCommandBuf reported
        /// success; cancelling the dialog returns false and nothing is written.
        /// </summary>
        public static bool DownloadFileToPrinter(PrinterMemoryID memoryID){
            string tempStr                     = "";
            bool boolSuccessful                = false;
            FileInfo fileInfo                  = null;
            byte[] fileData                    = null;
            int dataCnt                        = 0;
            byte[] tempData                    = null;
            byte[] tempData1                   = null;
            
            // The prefix goes right after "DOWNLOAD ": FLASH gives "F,", CARD gives "E,", and DRAM
            // or any other value gives no memory field at all.
            switch(memoryID) {
                case PrinterMemoryID.DRAM:    
                        tempStr                 = "";
                        break;
                case PrinterMemoryID.FLASH:   
                        tempStr                 = "F,";
                        break;
                case PrinterMemoryID.CARD:
                        tempStr                 = "E,";
                        break;
                default:           
                        tempStr                 = "";
                        break;
            }

            OpenFileDialog dlg                  = new OpenFileDialog();
            if(dlg.ShowDialog() == DialogResult.OK) {
                fileInfo                        = new FileInfo(dlg.FileName);

                // The whole file is read with one Read call into a buffer sized to the stream
                // length, and the count that call returns is the size written into the header.
                FileStream fileStream           = File.OpenRead(dlg.FileName);
                fileStream.Seek(0, SeekOrigin.Begin);                                                       //(2)指针的偏移量(3)值从 offset 参数以及 origin 参数中获取
                fileData                        = new byte[fileStream.Length];
                dataCnt                         = fileStream.Read(fileData, 0, fileData.Length);            //把fileStream流中的数据从0开始到fileData.lenght个放到fileData中
                fileStream.Close();

                // Example: FLASH and a 100-byte file LOGO.PCX give DOWNLOAD F,"LOGO.PCX",100,
                // which is 26 bytes, so the total sent is 126.
                tempStr                         = string.Format("DOWNLOAD {0}\"{1}\",{2},",tempStr, fileInfo.Name, dataCnt.ToString());
                tempData                        = Encoding.Default.GetBytes(tempStr);
                // From here on dataCnt is the length of header plus file, not the file size alone.
                dataCnt                        += tempData.Length;
                tempData1                       = new byte[dataCnt];
                Array.Copy(tempData, 0, tempData1, 0, tempData.Length);
                // The file bytes follow the header's trailing comma directly, with nothing
                // appended after them.
                Array.Copy(fileData, 0, tempData1, tempData.Length, fileData.Length);
                boolSuccessful                  = true;
            } 
            // The dialog is disposed whether or not a file was chosen.
            dlg.Dispose();

            if(boolSuccessful && dataCnt > 0) {
                boolSuccessful = SystemSetup.WritePrinterCommandBuf(tempData1, dataCnt);
            }
            
            return boolSuccessful;
        }
        
        /// <summary>
        /// 上传文件到打印机
        /// </summary>
        /// <param name="memoryID"></param>
        /// <returns></returns>
        public static int DownloadFileToPrinter(PrinterMemoryID memoryID, string sourceFullFilePathWithFileName,string destinationFileNameInPrinter){//判断条码机内部或外部记忆体
            string tempStr                     = "";
            byte[] fileData                    = null;
            int dataCnt                        = 0;
            byte[] tempData                    = null;
            byte[] tempData1                   = null;
            
            switch(memoryID) {
                case PrinterMemoryID.DRAM:
                        tempStr                 = "";
                        break;
                case PrinterMemoryID.FLASH:
                        tempStr                 = "F,";
                        break;
                case PrinterMemoryID.CARD:
                        tempStr                 = "E,";
                        break;
                default:           
                        tempStr                 = "";
                        break;
            }
            
            FileInfo fileInfo                   = new FileInfo(sourceFullFilePathWithFileName);
            FileStream fileStream               = File.OpenRead(sourceFullFilePathWithFileName);
            fileStream.Seek(0, SeekOrigin.Begin);                                                      
            fileData                            = new byte[fileStream.Length];
            dataCnt                             = fileStream.Read(fileData, 0, fileData.Length);            //把fileStream流中的数据从0开始到fileData.lenght个放到fileData中
            fileStream.Close();
            
            // The header carries the destination name, so the printer stores the data under that
            // name whatever the source file is called.
            tempStr                             = string.Format("DOWNLOAD {0}\"{1}\",{2},",tempStr, destinationFileNameInPrinter, dataCnt.ToString());
            tempData                            = Encoding.Default.GetBytes(tempStr);
            dataCnt                            += tempData.Length;
            tempData1                           = new byte[dataCnt];
            Array.Copy(tempData, 0, tempData1, 0, tempData.Length);
            Array.Copy(fileData, 0, tempData1, tempData.Length, fileData.Length);
            
            // The result of WritePrinterCommandBuf is discarded in this overload.
            if(dataCnt > 0) {
                SystemSetup.WritePrinterCommandBuf(tempData1, dataCnt);
            }
            
            return dataCnt;
        }
        #endregion DownloadFileToPrinter
    }
}
