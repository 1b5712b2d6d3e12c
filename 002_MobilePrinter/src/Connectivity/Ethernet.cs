/*
 * Manages one TCP connection to a printer and exchanges raw bytes with it. Connect opens the
 * socket, then confirms the device by asking for its printer name through SendData and
 * ReceiveData; an empty answer closes the socket and reports failure. The public IsConnected field
 * is the state that this class and StatusPolling check. Connect sets it and Close clears it.
 * ReceiveData blocks the calling thread while it waits for a reply, and errors are reported
 * through message boxes.
 */
using System;
using System.Windows.Forms;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using MobilePrinter.BarcodePrinter;
namespace MobilePrinter.Connectivity {
    public class Ethernet {
        /// <summary>
        /// One ReceiveData call returns at most 10240 bytes.
        /// </summary>
        protected const int bufSize = 1024 * 10;
        /// <summary>
        /// Replaced on each Connect and null before the first one, so SendData and Print need a
        /// prior Connect.
        /// </summary>
        Socket newclient;
        /// <summary>
        /// Public and writable; Connect sets it true only after the printer answers the name query.
        /// </summary>
        public bool IsConnected;

        #region Instance AddMethod
        public Ethernet(){

        }

        ~Ethernet(){

        }
        #endregion Instance AddMethod
        
        #region Write member methods here.

        /// <summary>
        /// 连接到本地打印机.
        /// </summary>
        /// <param name="ipAddress">IP address.</param>
        /// <param name="port">port.</param>
        /// <param name="showConnectedPrinterName">是否显示打印机的名称.</param>
        /// <returns></returns>
        public bool Connect(string ipAddress, int port, ShowConnectedPrinterName showConnectedPrinterName) {
            // Any open connection is closed before a new socket is made.
            if(IsConnected) Close();
            string tempStr      = "";
            IsConnected         = false;
            newclient           = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);

            ipAddress           = ipAddress.Trim();
            // IPAddress.Parse throws FormatException for text that is not an address, and this
            // happens before the try, so it reaches the caller.
            System.Net.IPEndPoint ipep = new System.Net.IPEndPoint(System.Net.IPAddress.Parse(ipAddress), port);

            try {
                newclient.Connect(ipep);
                IsConnected = true;
                if(IsConnected) {
                    // The connection counts only if the printer answers the name query; the socket
                    // connecting is not enough.
                    tempStr       = GetPrinterName();
                    // The name is shown only when the caller passes YES; it is queried in both
                    // cases.
                    if(tempStr != "" && showConnectedPrinterName == ShowConnectedPrinterName.YES){
                        MessageBox.Show(tempStr + " is connected.", "Ethernet Message",MessageBoxButtons.OK, MessageBoxIcon.Information);
                        IsConnected = true;
                    }
                    // An empty name marks the connection as failed even though the socket connect
                    // succeeded, and the socket is closed.
                    if( tempStr == "") {
                        MessageBox.Show("Printer can't be connected.", "Ethernet Error #0001",MessageBoxButtons.OK, MessageBoxIcon.Information);
                        newclient.Close();
                        IsConnected = false;
                    }
                }                               
            }
            catch (SocketException e) {
                // The full exception text is shown, and the socket is closed so the next Connect
                // starts fresh.
                MessageBox.Show(e.ToString(), "Ethernet Error #0002",MessageBoxButtons.OK, MessageBoxIcon.Information);
                newclient.Close();
                IsConnected = false;
            }

            return IsConnected;
        }

        /// <summary>
        /// 自动连接到默认为9600的打印机.
        /// </summary>
        /// <param name="ipAddress">IP address.</param>
        /// <param name="showConnectedPrinterName">是否显示打印机的名称.</param>
        /// <returns></returns>
        public bool Connect(string ipAddress, ShowConnectedPrinterName showConnectedPrinterName) {
            if(IsConnected) {
                Close();
            }

            IsConnected          = false;
            newclient            = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            ipAddress            = ipAddress.Trim();
            
            string tempStr;
            // Same steps as the other overload, with the port fixed at 9600.
            System.Net.IPEndPoint ipep = new System.Net.IPEndPoint(System.Net.IPAddress.Parse(ipAddress), 9600);

            try {
                newclient.Connect(ipep);
                IsConnected      = true;
                if(IsConnected){
                    tempStr      = GetPrinterName();
                    if(tempStr != "" && showConnectedPrinterName == ShowConnectedPrinterName.YES){
                        MessageBox.Show(tempStr + " is connected.", "Ethernet Message",MessageBoxButtons.OK, MessageBoxIcon.Information);
                        IsConnected = true;
                    }
                    if( tempStr =="") {
                        MessageBox.Show("Printer can't be connected.", "Ethernet Error #0003",MessageBoxButtons.OK, MessageBoxIcon.Information);
                        newclient.Close();
                        IsConnected = false;
                    }
                }                  
            }
            catch (SocketException e) {
                MessageBox.Show(e.ToString(), "Ethernet Error #0004",MessageBoxButtons.OK, MessageBoxIcon.Information);
                newclient.Close();
                IsConnected = false;
            }
    
            return IsConnected;
        }

        /// <summary>
        /// 获取本地打印机的名称.
        /// </summary>
        /// <returns></returns>
        private string GetPrinterName() {
            string str                             = "";
            byte[] data                            = new byte[] {0x7E, 0x21, 0x54};
            StructReceiveData receiveData          = new StructReceiveData();
            // Called from Connect after IsConnected has been set to true, so the check below
            // passes during connection. The reply is awaited both here and inside ReceiveData.
            if(SendData(data, 0, 3)) {
                if(!IsConnected) {
                    MessageBox.Show("Ethernet is not connected.", "Ethernet Error #0005",MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return str;
                }
                Thread.Sleep(500);
                receiveData             = ReceiveData();
                if(receiveData.successful) {
                    str = Encoding.Default.GetString(receiveData.buf, 0, receiveData.count);
                }
            }
            return str;
        }

        /// <summary>
        /// 关闭打印机连接.
        /// </summary>
        /// <returns></returns>
        public bool Close() {
            // Closes the socket only when IsConnected is true, and always returns true, so callers
            // cannot tell whether a socket was open.
            if(IsConnected) {
                newclient.Close();
                IsConnected         = false;
            }

            return true;
        }

        /// <summary>
        /// 发送指定字节数的数据.
        /// </summary>
        /// <param name="data">数据.</param>
        /// <param name="offset">偏移量.</param>
        /// <param name="count">字节数.</param>
        /// <returns></returns>
        public bool SendData(byte[] data, int offset, int count) {
            // No IsConnected check, and the result is always true. Failures surface as exceptions
            // from Socket.Send, for example ObjectDisposedException after Close.
            newclient.Send(data, offset, count, SocketFlags.None);
            return true;
        }

        /// <summary>
        /// 发送字符串数据.
        /// </summary>
        /// <param name="data"></param>
        /// <returns></returns>
        public bool SendData(string data) {
            // Unlike the byte overload, this one checks IsConnected first. It encodes the text
            // with Encoding.Default.
            if(!IsConnected) {
                MessageBox.Show("Ethernet is not open.", "Etherent Error #0005",MessageBoxButtons.OK, MessageBoxIcon.Information);
                return false;
            }
            byte[] buf = Encoding.Default.GetBytes(data);
            newclient.Send(buf, 0, buf.Length, SocketFlags.None);
            return true;
        }

        /// <summary>
        /// 发送打印指令.
        /// </summary>
        /// <returns></returns>
        public bool Print() {
            // Sends the first CountOfPrinterCommandBuf bytes of SystemSetup.PrinterCommandBuf
            // without checking IsConnected.
            newclient.Send(SystemSetup.PrinterCommandBuf, 0, SystemSetup.CountOfPrinterCommandBuf, SocketFlags.None);
            return true;
        }

        /// <summary>
        /// 接收打印机返回的数据.
        /// </summary>
        /// <returns></returns>
        public StructReceiveData ReceiveData() {
            StructReceiveData receiveData        = new StructReceiveData();
            receiveData.buf                      = null;
            receiveData.count                    = 0;
            receiveData.successful               = false;

            if(!IsConnected) {
                MessageBox.Show("Ethernet is not connected.", "Ethernet Error #0006",MessageBoxButtons.OK, MessageBoxIcon.Information);
                return receiveData;
            }

            int count       = 0;
            int intWaitCnt  = 0;
            byte[] buf      = new byte[bufSize];

            try {
                // Waits 1 s, then polls up to 300 times at 500 ms, so a silent printer blocks the
                // caller for about 151 s before the error box.
                Thread.Sleep(1000);//等待接收数据。
                while(intWaitCnt < 300 && newclient.Available == 0) {//等待数据写入inbuffer
                    intWaitCnt++;
                    Thread.Sleep(500);
                }

                if(intWaitCnt == 300 && newclient.Available == 0) {
                    MessageBox.Show("Data received error.","Ethernet Error #0006");
                    return receiveData;
                }
                
                // A single Receive takes whatever is available, up to 10240 bytes. buf keeps its
                // full length, so callers must use count.
                count = newclient.Receive(buf);
                // Zero bytes from Receive means the remote side closed the connection, and the
                // result stays unsuccessful.
                if(count == 0) {
                    return receiveData;
                }
                receiveData.buf         = buf;
                receiveData.count       = count;
                receiveData.successful  = true;
              
                return receiveData;
            }
            catch(TimeoutException ex) {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex) {
                MessageBox.Show(ex.Message);
            }

            return receiveData;
        }  
        #endregion Write member methods here
    }
}
