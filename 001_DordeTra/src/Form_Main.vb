''' <summary>
''' The program's main window and its start. Its MsgWindow hands the printer's messages to
''' OnPrinterMessage, and the last one stays shown in lbl_yazici. An order opens for the chosen
''' customer, order type (1 sales, 2 purchase), date and number; a label request or a count slip
''' opens new.
''' </summary>
Public Class Form_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbl_yazici As System.Windows.Forms.Label
    Friend WithEvents sec_nFirmaID As System.Windows.Forms.ComboBox
    Friend WithEvents sec_nSiparisTipi As System.Windows.Forms.ComboBox
    Friend WithEvents txt_dteSiparisTarihi As System.Windows.Forms.DateTimePicker
    Friend WithEvents txt_lSiparisNo As System.Windows.Forms.NumericUpDown
    Friend WithEvents btn_Siparis As System.Windows.Forms.Button
    Friend WithEvents btn_Talep As System.Windows.Forms.Button
    Friend WithEvents btn_Sayim As System.Windows.Forms.Button
    Friend msgWindow As M3PosPrinterDemoNet.MsgWindow

    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New Form_Main)
    End Sub

    Public Sub New()
        Me.lbl_yazici = New System.Windows.Forms.Label
        Me.sec_nFirmaID = New System.Windows.Forms.ComboBox
        Me.sec_nSiparisTipi = New System.Windows.Forms.ComboBox
        Me.txt_dteSiparisTarihi = New System.Windows.Forms.DateTimePicker
        ' The order number box is the SayiKutusu subclass, kept in a NumericUpDown field, so its
        ' Value follows the user's every edit.
        Me.txt_lSiparisNo = New SayiKutusu
        Me.btn_Siparis = New System.Windows.Forms.Button
        Me.btn_Talep = New System.Windows.Forms.Button
        Me.btn_Sayim = New System.Windows.Forms.Button
        Me.lbl_yazici.Location = New System.Drawing.Point(4, 4)
        Me.lbl_yazici.Size = New System.Drawing.Size(232, 20)
        Me.lbl_yazici.Text = "Yazıcı mesajı yok"
        Me.sec_nFirmaID.Location = New System.Drawing.Point(4, 28)
        Me.sec_nFirmaID.Size = New System.Drawing.Size(232, 20)
        Me.sec_nFirmaID.DropDownStyle = ComboBoxStyle.DropDownList
        Me.sec_nSiparisTipi.Location = New System.Drawing.Point(4, 52)
        Me.sec_nSiparisTipi.Size = New System.Drawing.Size(40, 20)
        Me.sec_nSiparisTipi.DropDownStyle = ComboBoxStyle.DropDownList
        Me.sec_nSiparisTipi.Items.AddRange(New Object() {"1", "2"})
        Me.sec_nSiparisTipi.SelectedIndex = 0
        Me.txt_dteSiparisTarihi.Location = New System.Drawing.Point(48, 52)
        Me.txt_dteSiparisTarihi.Size = New System.Drawing.Size(110, 20)
        Me.txt_dteSiparisTarihi.Format = DateTimePickerFormat.Short
        Me.txt_lSiparisNo.Location = New System.Drawing.Point(162, 52)
        Me.txt_lSiparisNo.Size = New System.Drawing.Size(74, 20)
        Me.txt_lSiparisNo.Maximum = New Decimal(999999)
        Me.btn_Siparis.Location = New System.Drawing.Point(4, 76)
        Me.btn_Siparis.Size = New System.Drawing.Size(232, 24)
        Me.btn_Siparis.Text = "Sipariş"
        Me.btn_Talep.Location = New System.Drawing.Point(4, 104)
        Me.btn_Talep.Size = New System.Drawing.Size(114, 24)
        Me.btn_Talep.Text = "Etiket Talebi"
        Me.btn_Sayim.Location = New System.Drawing.Point(122, 104)
        Me.btn_Sayim.Size = New System.Drawing.Size(114, 24)
        Me.btn_Sayim.Text = "Sayım"
        Me.Controls.AddRange(New Control() {Me.lbl_yazici, Me.sec_nFirmaID, Me.sec_nSiparisTipi, Me.txt_dteSiparisTarihi, Me.txt_lSiparisNo, Me.btn_Siparis, Me.btn_Talep, Me.btn_Sayim})
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Text = "DordeTra"
        ' The message window is made last, once lbl_yazici exists for OnPrinterMessage to write
        ' into. OnClosed disposes it.
        Me.msgWindow = New M3PosPrinterDemoNet.MsgWindow(Me)
    End Sub

    Public Sub OnPrinterMessage(ByVal WParam As IntPtr, ByVal LParam As IntPtr)
        ' Both message words are shown as integers: 5 and 0 give "Yazıcı mesajı: 5 / 0". A
        ' pointer-sized value beyond Int32 makes ToInt32 throw.
        lbl_yazici.Text = "Yazıcı mesajı: " & WParam.ToInt32 & " / " & LParam.ToInt32
    End Sub

    ''' <summary>
    ''' The customers of the local database, and a new order number.
    ''' </summary>
    Private Sub Form_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' sorgu fills the rows into a table named Table1, ordered by name. With no customers,
        ' SelectedValue stays Nothing.
        sec_nFirmaID.DataSource = KeyCode.sorgu("SELECT nFirmaID, sAciklama FROM tbFirma ORDER BY sAciklama").Tables(0)
        sec_nFirmaID.ValueMember = "nFirmaID"
        sec_nFirmaID.DisplayMember = "sAciklama"
        ' This order form is never shown, so its Load code doesn't run. It is only asked for the
        ' next number and then disposed by Using.
        Using frm As New frm_tbSiparis
            txt_lSiparisNo.Value = frm.sorgu_lSiparisNo()
        End Using
    End Sub

    Private Sub btn_Siparis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Siparis.Click
        ' Each click opens another order form that doesn't block this one, so several can be open
        ' at once. The fields below must be set before Show, because the form's load code reads
        ' them.
        Dim frm As New frm_tbSiparis
        frm.sConnection = My.Settings.sConnection
        frm.nFirmaID = sec_nFirmaID.SelectedValue
        frm.nSiparisTipi = sec_nSiparisTipi.Text
        ' .Date drops the time of day, so the order date is midnight of the chosen day.
        frm.dteSiparisTarihi = txt_dteSiparisTarihi.Value.Date
        frm.lSiparisNo = txt_lSiparisNo.Value
        ' The receiver, the user and the seller all come from the one user setting. The order
        ' form's load replaces the two names with those saved on the order's lines, if it has any.
        frm.sSiparisiAlan = My.Settings.sKullanici
        frm.sSiparisiVeren = sec_nFirmaID.Text
        frm.sDepo = My.Settings.sDepo
        frm.sKullanici = My.Settings.sKullanici
        frm.sSaticiRumuzu = My.Settings.sKullanici
        frm.sFiyat1 = My.Settings.sFiyat1
        frm.sFiyat2 = My.Settings.sFiyat2
        frm.sFiyat3 = My.Settings.sFiyat3
        frm.sFiyatA = My.Settings.sFiyatA
        frm.Show()
    End Sub

    ''' <summary>
    ''' A new label request slip, or a new count slip (type 0) with the stock on hand.
    ''' </summary>
    Private Sub btn_Talep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Talep.Click, btn_Sayim.Click
        ' One handler serves both buttons, and sender alone decides the slip kind. Each click
        ' opens a new slip form without blocking this one.
        Dim frm As New frm_tbTalep
        frm.sConnection = My.Settings.sConnection
        frm.sKullanici = My.Settings.sKullanici
        frm.sFiyat1 = My.Settings.sFiyat1
        frm.sFiyat2 = My.Settings.sFiyat2
        frm.sFiyat3 = My.Settings.sFiyat3
        frm.sFiyatA = My.Settings.sFiyatA
        frm.sFiyatM = My.Settings.sFiyatM
        If sender Is btn_Sayim Then
            frm.sIslem = "Sayım..."
            ' A count slip has type "0" and a label request type "1". sIslem is only the status
            ' text the slip starts with.
            frm.sFisTipi = "0"
        Else
            frm.sIslem = "Bekliyor..."
            frm.sFisTipi = "1"
        End If
        frm.Show()
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        ' The message window is disposed before the base close runs, so it is gone by the time
        ' Closed handlers run.
        msgWindow.Dispose()
        MyBase.OnClosed(e)
    End Sub
End Class
