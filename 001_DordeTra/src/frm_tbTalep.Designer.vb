<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_tbTalep
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents colSTOKKODU As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colMALINCINSI As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colRENK As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colBARCODE As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.dg = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.colSTOKKODU = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colMALINCINSI = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colRENK = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colMIKTAR = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colFIYAT1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colFIYAT2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colFIYAT3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colETIKET = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colACIKLAMA = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colDEPO = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colsFiyatTipi = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colBARCODE = New System.Windows.Forms.DataGridTextBoxColumn
        Me.lbl_info = New System.Windows.Forms.Label
        Me.txt_sAra = New System.Windows.Forms.TextBox
        Me.sec_sKod = New System.Windows.Forms.ComboBox
        Me.btn_degistir = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbl_Saat = New System.Windows.Forms.Label
        Me.sec_sIslem = New System.Windows.Forms.ComboBox
        Me.sec_bBirlestir = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.txt_dteFisTarihi = New System.Windows.Forms.DateTimePicker
        Me.txt_lFisNo = New SayiKutusu
        Me.txt_sNot = New System.Windows.Forms.TextBox
        Me.txt_sNot1 = New System.Windows.Forms.TextBox
        Me.txt_sNot2 = New System.Windows.Forms.TextBox
        Me.txt_sNot3 = New System.Windows.Forms.TextBox
        Me.txt_sNot4 = New System.Windows.Forms.TextBox
        Me.txt_sNot5 = New System.Windows.Forms.TextBox
        Me.sec_sDepo = New System.Windows.Forms.ComboBox
        Me.sec_sTDepo = New System.Windows.Forms.ComboBox
        Me.txt_dteTarih1 = New System.Windows.Forms.DateTimePicker
        Me.sec_sKagit = New System.Windows.Forms.ComboBox
        Me.sec_sComPort = New System.Windows.Forms.ComboBox
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.ınputPanel1 = New Resco.Controls.KeyboardPro.KeyboardPro
        '
        'dg: its columns stand in the order that satir_degistir numbers them. The table style,
        'not the grid, is read-only: Mono's read-only DataGrid takes no rows into an empty table.
        '
        Me.dg.Location = New System.Drawing.Point(0, 0)
        Me.dg.Size = New System.Drawing.Size(232, 150)
        Me.DataGridTableStyle1.ReadOnly = True
        Me.dg.TableStyles.Add(Me.DataGridTableStyle1)
        Me.DataGridTableStyle1.MappingName = "Table1"
        Me.colSTOKKODU.MappingName = "STOKKODU"
        Me.colSTOKKODU.HeaderText = "Kodu"
        Me.colSTOKKODU.Width = 60
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colSTOKKODU)
        Me.colMALINCINSI.MappingName = "MALINCINSI"
        Me.colMALINCINSI.HeaderText = "Adı"
        Me.colMALINCINSI.Width = 100
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colMALINCINSI)
        Me.colRENK.MappingName = "RENK"
        Me.colRENK.HeaderText = "Birim"
        Me.colRENK.Width = 40
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colRENK)
        Me.colMIKTAR.MappingName = "MIKTAR"
        Me.colMIKTAR.HeaderText = "Miktar"
        Me.colMIKTAR.Width = 45
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colMIKTAR)
        Me.colFIYAT1.MappingName = "FIYAT1"
        Me.colFIYAT1.HeaderText = "Fiyat1"
        Me.colFIYAT1.Width = 50
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colFIYAT1)
        Me.colFIYAT2.MappingName = "FIYAT2"
        Me.colFIYAT2.HeaderText = "Fiyat2"
        Me.colFIYAT2.Width = 50
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colFIYAT2)
        Me.colFIYAT3.MappingName = "FIYAT3"
        Me.colFIYAT3.HeaderText = "Fiyat3"
        Me.colFIYAT3.Width = 50
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colFIYAT3)
        Me.colETIKET.MappingName = "ETIKET"
        Me.colETIKET.HeaderText = "Etiket"
        Me.colETIKET.Width = 35
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colETIKET)
        Me.colACIKLAMA.MappingName = "ACIKLAMA"
        Me.colACIKLAMA.HeaderText = "Not"
        Me.colACIKLAMA.Width = 80
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colACIKLAMA)
        Me.colDEPO.MappingName = "DEPO"
        Me.colDEPO.HeaderText = "Depo"
        Me.colDEPO.Width = 40
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colDEPO)
        Me.colsFiyatTipi.MappingName = "sFiyatTipi"
        Me.colsFiyatTipi.HeaderText = "FiyatTipi"
        Me.colsFiyatTipi.Width = 35
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colsFiyatTipi)
        Me.colBARCODE.MappingName = "BARCODE"
        Me.colBARCODE.HeaderText = "Barkod"
        Me.colBARCODE.Width = 90
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colBARCODE)
        Me.TabPage1.Controls.Add(Me.dg)
        Me.lbl_info.Location = New System.Drawing.Point(0, 156)
        Me.lbl_info.Size = New System.Drawing.Size(60, 20)
        Me.lbl_info.Text = "Ekle"
        Me.TabPage1.Controls.Add(Me.lbl_info)
        Me.txt_sAra.Location = New System.Drawing.Point(60, 152)
        Me.txt_sAra.Size = New System.Drawing.Size(130, 20)
        Me.TabPage1.Controls.Add(Me.txt_sAra)
        Me.sec_sKod.Location = New System.Drawing.Point(60, 152)
        Me.sec_sKod.Size = New System.Drawing.Size(130, 20)
        Me.sec_sKod.Visible = False
        Me.TabPage1.Controls.Add(Me.sec_sKod)
        Me.btn_degistir.Location = New System.Drawing.Point(192, 152)
        Me.btn_degistir.Size = New System.Drawing.Size(40, 22)
        Me.btn_degistir.Text = "Değiş"
        Me.btn_degistir.Enabled = False
        Me.TabPage1.Controls.Add(Me.btn_degistir)
        Me.sec_sIslem.Location = New System.Drawing.Point(0, 178)
        Me.sec_sIslem.Size = New System.Drawing.Size(100, 20)
        Me.sec_sIslem.Items.AddRange(New Object() {"Bekliyor...", "Sayım..."})
        Me.TabPage1.Controls.Add(Me.sec_sIslem)
        Me.sec_bBirlestir.Location = New System.Drawing.Point(104, 178)
        Me.sec_bBirlestir.Size = New System.Drawing.Size(80, 20)
        Me.sec_bBirlestir.Text = "Birleştir"
        Me.TabPage1.Controls.Add(Me.sec_bBirlestir)
        Me.Button1.Location = New System.Drawing.Point(186, 178)
        Me.Button1.Size = New System.Drawing.Size(46, 22)
        Me.Button1.Text = "Klavye"
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.Label1.Location = New System.Drawing.Point(0, 202)
        Me.Label1.Size = New System.Drawing.Size(160, 18)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.lbl_Saat.Location = New System.Drawing.Point(162, 202)
        Me.lbl_Saat.Size = New System.Drawing.Size(70, 18)
        Me.TabPage1.Controls.Add(Me.lbl_Saat)
        Me.Label2.Location = New System.Drawing.Point(0, 222)
        Me.Label2.Size = New System.Drawing.Size(232, 18)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.txt_dteFisTarihi.Location = New System.Drawing.Point(4, 4)
        Me.txt_dteFisTarihi.Size = New System.Drawing.Size(110, 20)
        Me.txt_dteFisTarihi.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.TabPage2.Controls.Add(Me.txt_dteFisTarihi)
        Me.txt_lFisNo.Location = New System.Drawing.Point(118, 4)
        Me.txt_lFisNo.Size = New System.Drawing.Size(110, 20)
        Me.txt_lFisNo.Maximum = New Decimal(999999)
        Me.TabPage2.Controls.Add(Me.txt_lFisNo)
        Me.txt_sNot.Location = New System.Drawing.Point(4, 28)
        Me.txt_sNot.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot)
        Me.txt_sNot1.Location = New System.Drawing.Point(4, 52)
        Me.txt_sNot1.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot1)
        Me.txt_sNot2.Location = New System.Drawing.Point(4, 76)
        Me.txt_sNot2.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot2)
        Me.txt_sNot3.Location = New System.Drawing.Point(4, 100)
        Me.txt_sNot3.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot3)
        Me.txt_sNot4.Location = New System.Drawing.Point(4, 124)
        Me.txt_sNot4.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot4)
        Me.txt_sNot5.Location = New System.Drawing.Point(4, 148)
        Me.txt_sNot5.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot5)
        Me.sec_sDepo.Location = New System.Drawing.Point(4, 172)
        Me.sec_sDepo.Size = New System.Drawing.Size(110, 20)
        Me.sec_sDepo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabPage2.Controls.Add(Me.sec_sDepo)
        Me.sec_sTDepo.Location = New System.Drawing.Point(118, 172)
        Me.sec_sTDepo.Size = New System.Drawing.Size(110, 20)
        Me.sec_sTDepo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabPage2.Controls.Add(Me.sec_sTDepo)
        Me.txt_dteTarih1.Location = New System.Drawing.Point(4, 196)
        Me.txt_dteTarih1.Size = New System.Drawing.Size(110, 20)
        Me.txt_dteTarih1.Visible = False
        Me.TabPage2.Controls.Add(Me.txt_dteTarih1)
        Me.sec_sKagit.Location = New System.Drawing.Point(4, 4)
        Me.sec_sKagit.Size = New System.Drawing.Size(110, 20)
        Me.sec_sKagit.Items.AddRange(New Object() {"A4", "A5"})
        Me.sec_sKagit.SelectedIndex = 0
        Me.TabPage3.Controls.Add(Me.sec_sKagit)
        Me.sec_sComPort.Location = New System.Drawing.Point(118, 4)
        Me.sec_sComPort.Size = New System.Drawing.Size(110, 20)
        Me.sec_sComPort.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8", "COM9"})
        Me.TabPage3.Controls.Add(Me.sec_sComPort)
        Me.Button11.Location = New System.Drawing.Point(4, 28)
        Me.Button11.Size = New System.Drawing.Size(110, 22)
        Me.Button11.Text = "Etiket"
        Me.TabPage3.Controls.Add(Me.Button11)
        Me.Button12.Location = New System.Drawing.Point(118, 28)
        Me.Button12.Size = New System.Drawing.Size(110, 22)
        Me.Button12.Text = "Etiket (TM)"
        Me.TabPage3.Controls.Add(Me.Button12)
        Me.Button14.Location = New System.Drawing.Point(4, 54)
        Me.Button14.Size = New System.Drawing.Size(110, 22)
        Me.Button14.Text = "Fiş 1"
        Me.TabPage3.Controls.Add(Me.Button14)
        Me.Button16.Location = New System.Drawing.Point(118, 54)
        Me.Button16.Size = New System.Drawing.Size(110, 22)
        Me.Button16.Text = "Fiş 2"
        Me.TabPage3.Controls.Add(Me.Button16)
        Me.ınputPanel1.Location = New System.Drawing.Point(0, 244)
        Me.ınputPanel1.Size = New System.Drawing.Size(240, 50)
        Me.ınputPanel1.Visible = False
        Me.Controls.Add(Me.ınputPanel1)
        Me.TabPage1.Text = "Etiket"
        Me.TabControl1.TabPages.Add(Me.TabPage1)
        Me.TabPage2.Text = "Başlık"
        Me.TabControl1.TabPages.Add(Me.TabPage2)
        Me.TabPage3.Text = "Yazdır"
        Me.TabControl1.TabPages.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "frm_tbTalep"
        Me.Text = "Etiket Talebi"
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
        '
        'The handlers in the code files; a header field saves the header when it is left.
        '
        AddHandler Me.Load, AddressOf frm_tbTalep_Load
        AddHandler Me.dg.CurrentCellChanged, AddressOf dg_CurrentCellChanged
        AddHandler Me.txt_sAra.KeyDown, AddressOf txt_sAra_KeyDown
        AddHandler Me.btn_degistir.Click, AddressOf btn_degistir_Click
        AddHandler Me.Button1.Click, AddressOf Button1_Click
        AddHandler Me.Button11.Click, AddressOf Button11_Click
        AddHandler Me.Button12.Click, AddressOf Button12_Click_1
        AddHandler Me.Button14.Click, AddressOf Button14_Click
        AddHandler Me.Button16.Click, AddressOf Button16_Click
        For Each alan As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.txt_dteFisTarihi, Me.txt_lFisNo, Me.txt_sNot, Me.txt_sNot1, Me.txt_sNot2, Me.txt_sNot3, Me.txt_sNot4, Me.txt_sNot5, Me.sec_sDepo, Me.sec_sTDepo, Me.sec_sIslem}
            AddHandler alan.Validating, AddressOf baslik_alani_Validating
        Next
    End Sub

End Class
