/*
 * Manages a serial link to a printer over one or two serial ports, and offers a full-screen dialog
 * for choosing the ports by hand. The parameterless-port Connect reads up to two port names from
 * the Bluetooth serial ports registry key and tries them in both orders. The port-name overload
 * opens DataIn and DataOut and checks the link by asking the printer for its name through SendData
 * and ReceiveData. The static inPort, outPort and OpenPortManually keep the last ports, so
 * Reconnect can reopen them or rescan the registry. Close and ReceiveData share boolBtClosing and
 * boolBtListening so that DataIn is not closed while a read is running.
 */
using System;
using System.Text;
using System.IO;
using System.IO.Ports;

using Microsoft.Win32;
using System.Windows.Forms;

using System.Drawing;
using System.Threading;

using MobilePrinter.BarcodePrinter;

namespace MobilePrinter
{
    namespace Connectivity
    {
        public class Bluetooth
        {
            const string strVersion = "V1.00";
            const string strDate = "2013/03/27";

            /// <summary>
            /// Size of the read buffer that ReceiveData allocates on each call; if more bytes than
            /// this are waiting, they are discarded rather than read.
            /// </summary>
            const int intBufferSize = 10240;

            /// <summary>
            /// Set by both Connect overloads, Close and Reconnect; SendData and ReceiveData refuse
            /// to work while it is false.
            /// </summary>
            public bool IsConnected = false;
            /// <summary>
            /// True while ReceiveData is inside its read; Close spins on it before closing DataIn.
            /// </summary>
            private bool boolBtListening = false;
            /// <summary>
            /// True only while Close is waiting to close DataIn; ReceiveData returns an empty
            /// result at once when it sees it.
            /// </summary>
            private bool boolBtClosing = false;

            /// <summary>
            /// When boolGetFormList or boolGetFileList is true, ReceiveData keeps reading until the
            /// last byte received is 0x1A instead of using its default framing.
            /// </summary>
            protected bool boolGetFormList = false;
            protected bool boolGetPrinterStatus = false;
            protected bool boolGetFileList = false;

            protected const int bufSize = intBufferSize;

            private static byte[] byteReceivedBytes = new byte[intBufferSize];

            // The maximum size of inbound message = 10k char.
            private MemoryStream memStream = new MemoryStream(intBufferSize);
            /// <summary>
            /// Chooses Reconnect's path: true means reopen the stored inPort/outPort directly,
            /// false means rescan the registry. It is set by a connect that shows the printer name,
            /// or by a valid dialog choice.
            /// </summary>
            private static bool OpenPortManually = false;            
            private bool IsPortSelected = false;

            /// <summary>
            /// Both are replaced on every Connect(in, out); when the two names match they refer to
            /// the same SerialPort object.
            /// </summary>
            public SerialPort DataIn = new SerialPort();
            public SerialPort DataOut = new SerialPort();

            /// <summary>
            /// Create the form for selecting port number
            /// </summary>
            private static Form frmPortSetting = new Form();
            /// <summary>
            /// Dialog controls are static, so every instance shares one dialog;
            /// CreateFormPortSetting lays them out again each time it runs.
            /// </summary>
            private static Label lblDataIn = new Label();
            private static Label lblDataOut = new Label();
            private static ComboBox cmbDataInPortList = new ComboBox();
            private static ComboBox cmbDataOutPortList = new ComboBox();
            private static Panel panel1 = new Panel();
            private static Button btnOK = new Button();
            private static Button btnCancel = new Button();

            public string strInPort = "";
            public string strOutPort = "";

            /// <summary>
            /// Last port names used, shared by all instances; filled from the registry, swapped
            /// when the reverse order connected, or taken from the dialog.
            /// </summary>
            private static string inPort = "";
            private static string outPort = "";

            public Bluetooth()
            { }

            ~Bluetooth()
            { }

            private string[] GetPortNames()
            {
                string[] ports = SerialPort.GetPortNames();
                return ports;
            }

            /// <summary>
            /// Any open link is closed first. If the registry key under HKLM is absent, the user
            /// picks ports in a dialog instead. Otherwise the "Port" value of each device subkey
            /// becomes a candidate, and the two candidates are tried as in/out and then out/in.
            /// </summary>
            public bool Connect(ShowConnectedPrinterName showConnectedPrinterName)
            {
                if (IsConnected)
                    Close();

                string[] aryComPort = new string[2];
                string path = @"Software\Microsoft\Bluetooth\Serial\Ports\";
                RegistryKey myRegkey = Registry.LocalMachine;
                RegistryKey subkey = myRegkey.OpenSubKey(path);

                // Without the key, the result is whatever IsConnected the dialog's own Connect
                // call left behind.
                if (subkey == null)
                {
                    MessageBox.Show("Bluetooth is not found.\r\nPlease choose the proper port number.", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    SelectSerialPort(showConnectedPrinterName);
                    return IsConnected;
                }

                string[] names = subkey.GetSubKeyNames();
                int count = 0;

                foreach (string s in names)
                {
                    // Only the first two device subkeys are read; any further ones are ignored.
                    if (count >= aryComPort.Length)
                        break;

                    // The same variable now opens each device's own subkey under the base path.
                    subkey = myRegkey.OpenSubKey(path + s + @"\");
                    if (subkey != null)
                    {
                        aryComPort[count] = (string)subkey.GetValue("Port");
                        // Trim('\0') strips NUL characters from both ends of the stored port
                        // string.
                        aryComPort[count] = aryComPort[count].Trim('\0');
                    }
                    // The count advances even when the subkey could not be opened, so that slot
                    // can stay null.
                    count++;
                }


                // Any exception from the attempts below is swallowed; the method then returns
                // IsConnected as it was last set.
                try
                {
                    // With a single device the same name fills both slots, and Connect(in, out)
                    // then opens it as one shared port.
                    if (count < 2)
                        aryComPort[1] = aryComPort[0];

                    inPort = aryComPort[0];
                    outPort = aryComPort[1];

                    // Example: candidates COM6 and COM7 are first opened as DataIn=COM6,
                    // DataOut=COM7. If no printer name comes back, they are retried as
                    // DataIn=COM7, DataOut=COM6.
                    IsConnected = Connect(inPort, outPort, showConnectedPrinterName);
                    if (IsConnected == false)
                    {
                        IsConnected = Connect(outPort, inPort, showConnectedPrinterName);
                        // Reconnect then reopens the ports in the roles that answered.
                        if (IsConnected)
                        {
                            inPort = aryComPort[1];
                            outPort = aryComPort[0];
                        }
                    }
                }
                catch (System.Exception)
                {
                }

                return IsConnected;
            }

            /// <summary>
            /// Opens both ports and confirms the link by asking for the printer name. An empty
            /// reply counts as a failure: the ports are closed and false is returned. Errors while
            /// opening close DataIn and leave IsConnected false.
            /// </summary>
            public bool Connect(string serialPortIn, string serialPortOut, ShowConnectedPrinterName showConnectedPrinterName)
            {
                // The old ports are released before new SerialPort objects replace DataIn and
                // DataOut.
                if (IsConnected)
                    Close();

                String strValue = "";
                try
                {
                    // The ports are built with the SerialPort default settings apart from the
                    // name.
                    DataIn = new SerialPort(serialPortIn);
                    // One port name for both directions is opened once, as a single port.
                    DataOut = serialPortOut == serialPortIn ? DataIn : new SerialPort(serialPortOut);

                    try
                    {
                        if (!DataIn.IsOpen)
                            DataIn.Open();

                        if (!DataOut.IsOpen)
                            DataOut.Open();

                        // Both directions must be open; if DataOut failed, the catch closes
                        // DataIn.
                        IsConnected = DataIn.IsOpen && DataOut.IsOpen;
                    }
                    catch (System.Exception)
                    {
                        // On an open error only DataIn is closed, and IsConnected keeps its
                        // earlier value, which is false after the Close above.
                        DataIn.Close();
                    }


                    if (IsConnected)
                    {
                        // IsConnected must already be true here, because GetPrinterName goes
                        // through SendData and ReceiveData, which check it.
                        strValue = GetPrinterName();

                        // With ShowConnectedPrinterName.NO a successful probe keeps the link open
                        // but leaves OpenPortManually unchanged.
                        if (strValue != "" && showConnectedPrinterName == ShowConnectedPrinterName.YES)
                        {
                            MessageBox.Show(strValue + " is connected.", "Bluetooth Message", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            IsConnected = true;
                            OpenPortManually = IsConnected;
                        }

                        if (strValue == "")
                        {
                            MessageBox.Show("Bluetooth can't be Connect.", "Bluetooth Error #0001", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            IsConnected = false;
                        }

                        // A failed probe releases the ports so they are not left held.
                        if (!IsConnected)
                            Close();
                    }
                }
                catch (System.Exception) { }

                return IsConnected;
            }


            /// <summary>
            /// Sends a fixed three-byte query, waits 500 ms and reads once if anything has arrived.
            /// The reply is decoded with the system default code page. The result is empty when the
            /// send fails, nothing has arrived yet, or the read fails.
            /// </summary>
            private string GetPrinterName()
            {
                string strValue = "";

                StructReceiveData strucData = new StructReceiveData();
                byte[] byteFirebirdCommand = new byte[] { 0x7E, 0x21, 0x54 };

                if (SendData(byteFirebirdCommand, 0, byteFirebirdCommand.Length) == true)
                {
                    if (!IsConnected)
                    {
                        MessageBox.Show("Bluetooth is not Connected.", "Bluetooth Error #0002", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return strValue;
                    }

                    // BytesToRead is checked only once after this delay, so a reply arriving later
                    // counts as no name.
                    Thread.Sleep(500);

                    if (DataIn.BytesToRead > 0)
                        strucData = ReceiveData();
                    if (strucData.successful == true)
                        strValue = System.Text.Encoding.Default.GetString(strucData.buf, 0, strucData.count);
                }
                return strValue;
            }

            /// <summary>
            /// Repeats Close every 500 ms until it reports a port closed, then reopens. Stored
            /// ports are used if they were chosen or confirmed, otherwise the full registry scan in
            /// Connect runs again.
            /// </summary>
            public bool Reconnect(ShowConnectedPrinterName showConnectedPrinterName)
            {
                do
                {
                    System.Threading.Thread.Sleep(500);
                    // Close returns true once either port is closed, so IsConnected becomes false
                    // and the loop ends.
                    IsConnected = !Close();
                } while (IsConnected == true);

                if (!IsConnected)
                    if (OpenPortManually)
                        IsConnected = Connect(inPort, outPort, showConnectedPrinterName);
                    else
                        IsConnected = Connect(showConnectedPrinterName);
                return IsConnected;
            }

            /// <summary>
            /// DataOut closes first; before DataIn closes, boolBtClosing blocks new reads and any
            /// read in progress is waited out. The return is true when at least one port is closed,
            /// and IsConnected is set true only if both are still open.
            /// </summary>
            public bool Close()
            {
                //wait flag to be reset on the event thread
                if (DataOut.IsOpen)
                    DataOut.Close();

                if (DataIn.IsOpen)
                {
                    boolBtClosing = true;

                    // Application.DoEvents keeps window messages flowing while waiting for
                    // ReceiveData's finally block to clear boolBtListening.
                    while (boolBtListening)
                        Application.DoEvents();

                    DataIn.Close();
                    boolBtClosing = false;
                }

                // The message appears whenever either port is closed, which includes a call when
                // nothing was open.
                if (!DataIn.IsOpen || !DataOut.IsOpen)
                    MessageBox.Show("Bluetooth is close.", "Bluetooth Message", MessageBoxButtons.OK, MessageBoxIcon.Information);

                IsConnected = DataIn.IsOpen && DataOut.IsOpen;
                return !DataIn.IsOpen || !DataOut.IsOpen;
            }

            /// <summary>
            /// Shows the version and date constants in a message box.
            /// </summary>
            public void About()
            {
                MessageBox.Show("Version: " + strVersion + "\r\n" + "Dare: " + strDate, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }

            /// <summary>
            /// Writes raw bytes to DataOut's base stream with a 2000 ms write timeout. Any
            /// exception turns into a false return instead of propagating, and an unconnected link
            /// returns false after a message.
            /// </summary>
            public bool SendData(byte[] data, int offset, int count)
            {
                bool result = false;

                if (!IsConnected)
                {
                    MessageBox.Show("Bluetooth is not Connected.", "Bluetooth Error #0003", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return result;
                }

                DataOut.WriteTimeout = 2000;
                try
                {
                    DataOut.BaseStream.Write(data, offset, count);
                    result = true;
                }
                catch (Exception) { result = false; }
                return result;
            }

            /// <summary>
            /// WriteLine appends the port's NewLine string. Unlike the byte overload, write
            /// exceptions reach the caller here.
            /// </summary>
            public bool SendData(string data)
            {
                if (!IsConnected)
                {
                    MessageBox.Show("Bluetooth is not open.", "Bluetooth Error #0003", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return false;
                }

                DataOut.WriteLine(data);
                return true;
            }

            /// <summary>
            /// Sends the shared command buffer prepared in SystemSetup; the SendData result is not
            /// checked, so this returns true in every case.
            /// </summary>
            public bool Print()
            {
                SendData(SystemSetup.PrinterCommandBuf, 0, SystemSetup.CountOfPrinterCommandBuf);
                return true;
            }

            /// <summary>
            /// Returns a fresh 10240-byte buffer with count giving its valid bytes. successful is
            /// false when the link is down, Close is pending, nothing was read, or the read threw.
            /// </summary>
            public StructReceiveData ReceiveData()
            {
                StructReceiveData structReceiveData = new StructReceiveData();

                structReceiveData.buf = null;
                structReceiveData.count = 0;
                structReceiveData.successful = false;

                if (!IsConnected)
                {
                    MessageBox.Show("Bluetooth is not Connected.", "Bluetooth Error #0004", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return structReceiveData;
                }

                if (boolBtClosing)
                    return structReceiveData;

                Int32 intNewLocation = 0, intPtr = 0;
                byte[] byteReadBuffer = new byte[intBufferSize];

                try
                {
                    // Set before touching DataIn so that a concurrent Close waits for this read to
                    // finish.
                    boolBtListening = true;
                    
                    // A snapshot of the bytes already waiting decides which read path is taken.
                    intNewLocation = DataIn.BytesToRead;

                    if (intNewLocation > 0)
                    {
                        // More waiting bytes than the buffer can hold are dropped; intPtr stays 0,
                        // so the result is unsuccessful.
                        if (intNewLocation > intBufferSize)
                        {
                            DataIn.DiscardInBuffer();
                        }
                        else if ((boolGetFormList == true) || (boolGetFileList == true))
                        {
                            // Each Read appends at intPtr and blocks according to the port's
                            // ReadTimeout; a timeout ends in the TimeoutException handler.
                            do
                            {
                                intPtr += DataIn.Read(byteReadBuffer, intPtr, intBufferSize - intPtr);
                            }
                            while (byteReadBuffer[intPtr - 1] != 0x1A);
                        }
                        else
                        {
                            // Reads exactly the waiting bytes. If the reply starts with 0x7E but
                            // its last byte is not 0x0A, it is incomplete, and reading continues
                            // until a 0x0A ends it. Example: 5 bytes starting 0x7E and ending 0x41
                            // means the next bytes land from index 5 on.
                            intPtr += DataIn.Read(byteReadBuffer, 0, intNewLocation);

                            if (byteReadBuffer[0] == 0x7E && byteReadBuffer[intPtr - 1] != 0x0A)
                            {
                                do
                                {
                                    // Read waits for the next piece instead of spinning.
                                    intPtr += DataIn.Read(byteReadBuffer, intPtr, intBufferSize - intPtr);

                                } while (byteReadBuffer[intPtr - 1] != 0x0A);
                            }
                        }
                    }
                    // No bytes were waiting, so the empty, unsuccessful result is returned.
                    if (intPtr == 0)
                        return structReceiveData;

                    structReceiveData.buf = byteReadBuffer;
                    structReceiveData.count = intPtr;
                    structReceiveData.successful = true;

                    return structReceiveData;
                }
                catch (TimeoutException ex)
                {
                    // Timeouts and other read errors only show a message; the unsuccessful result
                    // is returned afterwards.
                    MessageBox.Show(ex.Message);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }

                finally
                {
                    // Runs on every exit, including the early returns inside try, so Close never
                    // waits forever on a finished read.
                    boolBtListening = false;
                }

                return structReceiveData;
            }

            #region Port Setting
            /// <summary>
            /// Clears OpenPortManually, then shows the dialog preloaded with the stored ports. Only
            /// OK with a real port in both lists stores the choice and connects. It returns true
            /// when both stored names are non-empty, even if the dialog was cancelled or connecting
            /// failed.
            /// </summary>
            private bool SelectSerialPort(ShowConnectedPrinterName showConnectedPrinterName)
            {
                OpenPortManually = false;

                CreateFormPortSetting(inPort, outPort);

                if (frmPortSetting.ShowDialog() == DialogResult.OK)
                {
                    // Index 0 is the "NO SELECTED" placeholder and -1 means no selection, so both
                    // must be above 0.
                    if (cmbDataInPortList.SelectedIndex <= 0 || cmbDataOutPortList.SelectedIndex <= 0)
                    {
                        MessageBox.Show("The ports were not set properly.", "Bluetooth Error #0005", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        inPort = GetInboundPort();
                        outPort = GetOutboundPort();

                        OpenPortManually = true;
                    }
                }

                // The Connect result is not returned from here; callers read IsConnected instead.
                if (OpenPortManually)
                    Connect(inPort, outPort, showConnectedPrinterName);

                if (inPort != "" && outPort != "")
                    IsPortSelected = true;

                return IsPortSelected;
            }

            /// <summary>
            /// Keeps OK disabled while either list still shows the placeholder at index 0.
            /// </summary>
            private static void cmbDataInPortList_SelectedIndexChanged(System.Object sender, System.EventArgs e)
            {
                btnOK.Enabled = true;
                if ((cmbDataInPortList.SelectedIndex == 0) || (cmbDataOutPortList.SelectedIndex == 0))
                    btnOK.Enabled = false;
            }

            private static void cmbDataOutPortList_SelectedIndexChanged(System.Object sender, System.EventArgs e)
            {
                btnOK.Enabled = true;
                if ((cmbDataInPortList.SelectedIndex == 0) || (cmbDataOutPortList.SelectedIndex == 0))
                    btnOK.Enabled = false;
            }

            /// <summary>
            /// The list items are port name strings, so the cast holds for any selection other than
            /// none.
            /// </summary>
            private static string GetInboundPort()
            {
                return (string)cmbDataInPortList.SelectedItem;
            }

            private static string GetOutboundPort()
            {
                return (string)cmbDataOutPortList.SelectedItem;
            }
            #endregion

            /// <summary>
            /// Sizes the dialog to the primary screen's working area and derives control size and
            /// font from a tenth of the usable width. Both lists are filled with the placeholder
            /// plus SerialPort.GetPortNames, and the stored inPort/outPort are preselected.
            /// </summary>
            private void CreateFormPortSetting(string dataInPort, string dataOutPort)
            {
                Graphics g = frmPortSetting.CreateGraphics();
                int leftX = 3, topY = 4, margin = 3;
                int controlWidth, controlHeight;

                Rectangle CurrentScreenResolution = Screen.PrimaryScreen.WorkingArea;
                frmPortSetting.Size = new Size(CurrentScreenResolution.Width, CurrentScreenResolution.Height);                
                frmPortSetting.Location = new Point(0, 0);                
                frmPortSetting.Text = "Select Port number"; 

                // Ten columns with nine gaps; e.g. width 240 gives (240 - 6 - 27) / 10 = 20 px by
                // integer division, and controls are square.
                controlWidth = ((frmPortSetting.Size.Width - (2 * leftX) - (9 * margin)) / 10);
                controlHeight = controlWidth;
                
                // Converts pixels to points and scales by 0.75; e.g. 20 px at 96 dpi gives 1440 /
                // 96 = 15, and 15 * 0.75 = 11.25 pt.
                float font = (float)((controlWidth * 72 / g.DpiX) * 0.75);
                // The Graphics object is needed only to read DpiX, so it is disposed straight
                // away.
                g.Dispose();

                leftX = 3; topY = 4;
                
                //Set the width of the panel, try to fit the screen                
                panel1.Width = frmPortSetting.Size.Width - (2 * topY);
                // Holds two rows plus gaps; with 20 px controls and a 3 px margin, (20 + 3) * 2 +
                // 3 = 49 px.
                panel1.Height = (controlHeight + margin) * 2 + margin;
                panel1.Location = new Point(leftX, topY + controlHeight);

                //Set lblDataIn
                lblDataIn.Font = new Font(lblDataIn.Font.Name, font, lblDataIn.Font.Style);
                lblDataIn.Height = controlHeight;
                // Labels take about a third of the dialog width, and the lists beside them about
                // half.
                lblDataIn.Width = (frmPortSetting.Size.Width - margin) / 3 - margin;
                lblDataIn.Location = new Point(leftX + margin, topY + margin);
                lblDataIn.Text = "Data In:";
                lblDataIn.TextAlign = ContentAlignment.MiddleLeft;

                //Set lblDataOut
                lblDataOut.Font = new Font(lblDataOut.Font.Name, font, lblDataOut.Font.Style);
                lblDataOut.Height = controlHeight;
                lblDataOut.Width = (frmPortSetting.Size.Width - margin) / 3 - margin;
                lblDataOut.Location = new Point(leftX, lblDataIn.Height + margin);
                lblDataOut.Text = "Data Out:";
                lblDataOut.TextAlign = ContentAlignment.MiddleLeft;

                //Set cmbDataInPortList
                cmbDataInPortList.Font = new Font(cmbDataInPortList.Font.Name, font, cmbDataInPortList.Font.Style);
                cmbDataInPortList.Height = controlHeight;
                cmbDataInPortList.Width = (frmPortSetting.Size.Width - margin) / 2 - margin;
                cmbDataInPortList.Location = new Point(leftX + lblDataIn.Width + margin * 3, margin);
                cmbDataInPortList.SelectedIndexChanged += new EventHandler(cmbDataInPortList_SelectedIndexChanged);

                //Set cmbDataOutPortList
                cmbDataOutPortList.Font = new Font(cmbDataOutPortList.Font.Name, font, cmbDataOutPortList.Font.Style);
                cmbDataOutPortList.Height = controlHeight;
                cmbDataOutPortList.Width = (frmPortSetting.Size.Width - margin) / 2 - margin;
                cmbDataOutPortList.Location = new Point(leftX + lblDataOut.Width + margin * 3, cmbDataInPortList.Height + margin);

                cmbDataOutPortList.SelectedIndexChanged += new EventHandler(cmbDataOutPortList_SelectedIndexChanged);

                //Set btnOK
                btnOK.Font = new Font(btnOK.Font.Name, font, btnOK.Font.Style);
                btnOK.Width = (frmPortSetting.Size.Width - margin) / 4;
                btnOK.Height = controlHeight;
                // OK starts a quarter of the way across, one control height below the panel;
                // Cancel sits to its right at the same height.
                btnOK.Location = new Point(((frmPortSetting.Size.Width / 4) - (margin)), (panel1.Location.Y + panel1.Height + (controlHeight)));

                btnOK.Text = "OK";
                btnOK.DialogResult = DialogResult.OK;
                btnOK.Enabled = false;

                //Set btnCancel
                btnCancel.Font = new Font(btnOK.Font.Name, font, btnOK.Font.Style);
                btnCancel.Width = btnOK.Width;
                btnCancel.Height = controlHeight;
                btnCancel.Location = new Point(btnOK.Location.X + btnOK.Width + (2 * margin), btnOK.Location.Y);
                btnCancel.Text = "Cancel";                
                btnCancel.DialogResult = DialogResult.Cancel;

                panel1.Controls.Add(cmbDataInPortList);
                panel1.Controls.Add(lblDataIn);
                panel1.Controls.Add(lblDataOut);
                panel1.Controls.Add(cmbDataOutPortList);

                frmPortSetting.Controls.Add(panel1);
                frmPortSetting.Controls.Add(btnOK);
                frmPortSetting.Controls.Add(btnCancel);

                // Fill the combox
                string[] strPortNames = GetPortNames();

                // Cleared and refilled so the lists show the ports present now; index 0 is always
                // the placeholder that the OK checks rely on.
                cmbDataInPortList.Items.Clear();
                cmbDataInPortList.Items.Add("NO SELECTED");
                for (int i = 0; i < strPortNames.Length; i++)
                {
                    cmbDataInPortList.Items.Add(strPortNames[i]);
                }

                cmbDataOutPortList.Items.Clear();
                cmbDataOutPortList.Items.Add("NO SELECTED");
                for (int i = 0; i < strPortNames.Length; i++)
                {
                    cmbDataOutPortList.Items.Add(strPortNames[i]);
                }

                // An empty stored name selects the placeholder; otherwise the stored name is put
                // into the list's text.
                if (inPort == "")
                    cmbDataInPortList.SelectedIndex = 0;
                else
                    cmbDataInPortList.Text = inPort;

                if (outPort == "")
                    cmbDataOutPortList.SelectedIndex = 0;
                else
                    cmbDataOutPortList.Text = outPort;

                // OK starts enabled only when neither list shows the placeholder text.
                if (cmbDataInPortList.Text != "NO SELECTED" && cmbDataOutPortList.Text != "NO SELECTED")
                    btnOK.Enabled = true;
            }
        }

    }
}
