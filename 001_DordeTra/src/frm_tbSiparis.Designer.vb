<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_tbSiparis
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
    Friend WithEvents colsKodu As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colsAciklama As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents btn_Vazgec As System.Windows.Forms.Button
    Friend WithEvents lbl_input As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.dg = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.colsKodu = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colsAciklama = New System.Windows.Forms.DataGridTextBoxColumn
        Me.collMiktari = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colsBirimCinsi = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colsFiyatTipi = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colnKdvOrani = New System.Windows.Forms.DataGridTextBoxColumn
        Me.collFiyati = New System.Windows.Forms.DataGridTextBoxColumn
        Me.collIskontosuzTutari = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colISK1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colISK2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colISK3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colISK4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.collIskontoTutari = New System.Windows.Forms.DataGridTextBoxColumn
        Me.collTutari = New System.Windows.Forms.DataGridTextBoxColumn
        Me.coldteTeslimTarihi = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colsDovizCinsi = New System.Windows.Forms.DataGridTextBoxColumn
        Me.collDovizFiyati = New System.Windows.Forms.DataGridTextBoxColumn
        Me.collDovizKuru = New System.Windows.Forms.DataGridTextBoxColumn
        Me.lbl_info = New System.Windows.Forms.Label
        Me.txt_sAra = New System.Windows.Forms.TextBox
        Me.sec_sKod = New System.Windows.Forms.ComboBox
        Me.txt_dteTarih1 = New System.Windows.Forms.DateTimePicker
        Me.btn_degistir = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.lbl_Yekun = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_dteFisTarihi = New System.Windows.Forms.DateTimePicker
        Me.txt_lFisNo = New SayiKutusu
        Me.txt_sSiparisiAlan = New System.Windows.Forms.TextBox
        Me.txt_sSiparisiVeren = New System.Windows.Forms.TextBox
        Me.txt_sNot1 = New System.Windows.Forms.TextBox
        Me.txt_sNot2 = New System.Windows.Forms.TextBox
        Me.txt_sNot3 = New System.Windows.Forms.TextBox
        Me.txt_sNot4 = New System.Windows.Forms.TextBox
        Me.txt_sNot5 = New System.Windows.Forms.TextBox
        Me.Button9 = New System.Windows.Forms.Button
        Me.lbl_input = New System.Windows.Forms.Label
        Me.txt_lToplamMiktar = New System.Windows.Forms.TextBox
        Me.txt_lMalBedeli = New System.Windows.Forms.TextBox
        Me.txt_nSatirIskontoYuzdesi = New System.Windows.Forms.TextBox
        Me.txt_lSatirIskontosu = New System.Windows.Forms.TextBox
        Me.txt_nDipIskontoYuzdesi = New System.Windows.Forms.TextBox
        Me.txt_lDipIskontoTutari = New System.Windows.Forms.TextBox
        Me.txt_nEkMaliyetYuzdesi = New System.Windows.Forms.TextBox
        Me.txt_lEkMaliyetTutari = New System.Windows.Forms.TextBox
        Me.txt_lKdvTutari = New System.Windows.Forms.TextBox
        Me.txt_lYekun = New System.Windows.Forms.TextBox
        Me.l_sKodu = New System.Windows.Forms.TextBox
        Me.l_Miktar = New System.Windows.Forms.TextBox
        Me.l_Birim = New System.Windows.Forms.ComboBox
        Me.l_BirimMiktar = New System.Windows.Forms.TextBox
        Me.l_Fiyat = New System.Windows.Forms.TextBox
        Me.l_Tutar = New System.Windows.Forms.TextBox
        Me.l_Isk1 = New System.Windows.Forms.TextBox
        Me.l_Isk2 = New System.Windows.Forms.TextBox
        Me.l_Isk3 = New System.Windows.Forms.TextBox
        Me.l_Isk4 = New System.Windows.Forms.TextBox
        Me.l_Isk5 = New System.Windows.Forms.TextBox
        Me.l_Isk_Net = New System.Windows.Forms.TextBox
        Me.l_KdvOrani = New System.Windows.Forms.TextBox
        Me.l_NetFiyat = New System.Windows.Forms.TextBox
        Me.l_NetTutar = New System.Windows.Forms.TextBox
        Me.btn_Kaydet = New System.Windows.Forms.Button
        Me.btn_Vazgec = New System.Windows.Forms.Button
        Me.ınputPanel1 = New Resco.Controls.KeyboardPro.KeyboardPro
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        '
        'dg: its columns stand in the order that the column numbers in the code follow.
        '
        Me.dg.Location = New System.Drawing.Point(0, 0)
        Me.dg.Size = New System.Drawing.Size(232, 150)
        Me.DataGridTableStyle1.ReadOnly = True
        Me.dg.TableStyles.Add(Me.DataGridTableStyle1)
        Me.DataGridTableStyle1.MappingName = "Table1"
        Me.colsKodu.MappingName = "sKodu"
        Me.colsKodu.HeaderText = "Kodu"
        Me.colsKodu.Width = 60
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colsKodu)
        Me.colsAciklama.MappingName = "sAciklama"
        Me.colsAciklama.HeaderText = "Adı"
        Me.colsAciklama.Width = 100
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colsAciklama)
        Me.collMiktari.MappingName = "lMiktar"
        Me.collMiktari.HeaderText = "Miktar"
        Me.collMiktari.Width = 45
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.collMiktari)
        Me.colsBirimCinsi.MappingName = "sBirimCinsi"
        Me.colsBirimCinsi.HeaderText = "Birim"
        Me.colsBirimCinsi.Width = 40
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colsBirimCinsi)
        Me.colsFiyatTipi.MappingName = "sFiyatTipi"
        Me.colsFiyatTipi.HeaderText = "F.Tipi"
        Me.colsFiyatTipi.Width = 35
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colsFiyatTipi)
        Me.colnKdvOrani.MappingName = "nKdvOrani"
        Me.colnKdvOrani.HeaderText = "Kdv"
        Me.colnKdvOrani.Width = 30
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colnKdvOrani)
        Me.collFiyati.MappingName = "lFiyat"
        Me.collFiyati.HeaderText = "Fiyat"
        Me.collFiyati.Width = 55
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.collFiyati)
        Me.collIskontosuzTutari.MappingName = "lBrutTutar"
        Me.collIskontosuzTutari.HeaderText = "Tutar"
        Me.collIskontosuzTutari.Width = 60
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.collIskontosuzTutari)
        Me.colISK1.MappingName = "ISK1"
        Me.colISK1.HeaderText = "Isk1"
        Me.colISK1.Width = 35
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colISK1)
        Me.colISK2.MappingName = "ISK2"
        Me.colISK2.HeaderText = "Isk2"
        Me.colISK2.Width = 35
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colISK2)
        Me.colISK3.MappingName = "ISK3"
        Me.colISK3.HeaderText = "Isk3"
        Me.colISK3.Width = 35
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colISK3)
        Me.colISK4.MappingName = "ISK4"
        Me.colISK4.HeaderText = "Isk4"
        Me.colISK4.Width = 35
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colISK4)
        Me.collIskontoTutari.MappingName = "lIskontoTutari"
        Me.collIskontoTutari.HeaderText = "Iskonto"
        Me.collIskontoTutari.Width = 55
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.collIskontoTutari)
        Me.collTutari.MappingName = "lTutari"
        Me.collTutari.HeaderText = "Net"
        Me.collTutari.Width = 60
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.collTutari)
        Me.coldteTeslimTarihi.MappingName = "dteTeslimTarihi"
        Me.coldteTeslimTarihi.HeaderText = "Teslimat"
        Me.coldteTeslimTarihi.Width = 70
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.coldteTeslimTarihi)
        Me.colsDovizCinsi.MappingName = "sDovizCinsi"
        Me.colsDovizCinsi.HeaderText = "P.Birimi"
        Me.colsDovizCinsi.Width = 40
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.colsDovizCinsi)
        Me.collDovizFiyati.MappingName = "lDovizFiyati"
        Me.collDovizFiyati.HeaderText = "D.Fiyati"
        Me.collDovizFiyati.Width = 55
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.collDovizFiyati)
        Me.collDovizKuru.MappingName = "lDovizKuru"
        Me.collDovizKuru.HeaderText = "Kur"
        Me.collDovizKuru.Width = 45
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.collDovizKuru)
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
        Me.TabPage1.Controls.Add(Me.sec_sKod)
        Me.sec_sKod.Visible = False
        Me.txt_dteTarih1.Location = New System.Drawing.Point(60, 176)
        Me.txt_dteTarih1.Size = New System.Drawing.Size(130, 20)
        Me.TabPage1.Controls.Add(Me.txt_dteTarih1)
        Me.txt_dteTarih1.Visible = False
        Me.btn_degistir.Location = New System.Drawing.Point(192, 152)
        Me.btn_degistir.Size = New System.Drawing.Size(40, 22)
        Me.btn_degistir.Text = "Değiş"
        Me.TabPage1.Controls.Add(Me.btn_degistir)
        Me.Button1.Location = New System.Drawing.Point(0, 200)
        Me.Button1.Size = New System.Drawing.Size(44, 22)
        Me.Button1.Text = "Fiyat"
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.Button5.Location = New System.Drawing.Point(46, 200)
        Me.Button5.Size = New System.Drawing.Size(44, 22)
        Me.Button5.Text = "Stok"
        Me.TabPage1.Controls.Add(Me.Button5)
        Me.Button6.Location = New System.Drawing.Point(92, 200)
        Me.Button6.Size = New System.Drawing.Size(44, 22)
        Me.Button6.Text = "Hrk."
        Me.TabPage1.Controls.Add(Me.Button6)
        Me.Button10.Location = New System.Drawing.Point(138, 200)
        Me.Button10.Size = New System.Drawing.Size(44, 22)
        Me.Button10.Text = "Düzelt"
        Me.TabPage1.Controls.Add(Me.Button10)
        Me.Button15.Location = New System.Drawing.Point(184, 200)
        Me.Button15.Size = New System.Drawing.Size(48, 22)
        Me.Button15.Text = "Yay"
        Me.TabPage1.Controls.Add(Me.Button15)
        Me.lbl_Yekun.Location = New System.Drawing.Point(120, 244)
        Me.lbl_Yekun.Size = New System.Drawing.Size(112, 20)
        Me.TabPage1.Controls.Add(Me.lbl_Yekun)
        Me.lbl_Yekun.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label2.Location = New System.Drawing.Point(0, 226)
        Me.Label2.Size = New System.Drawing.Size(232, 18)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.txt_dteFisTarihi.Location = New System.Drawing.Point(4, 4)
        Me.txt_dteFisTarihi.Size = New System.Drawing.Size(110, 20)
        Me.TabPage2.Controls.Add(Me.txt_dteFisTarihi)
        Me.txt_lFisNo.Location = New System.Drawing.Point(118, 4)
        Me.txt_lFisNo.Size = New System.Drawing.Size(110, 20)
        Me.TabPage2.Controls.Add(Me.txt_lFisNo)
        Me.txt_lFisNo.Maximum = New Decimal(999999)
        Me.txt_sSiparisiAlan.Location = New System.Drawing.Point(4, 28)
        Me.txt_sSiparisiAlan.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sSiparisiAlan)
        Me.txt_sSiparisiVeren.Location = New System.Drawing.Point(4, 52)
        Me.txt_sSiparisiVeren.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sSiparisiVeren)
        Me.txt_sNot1.Location = New System.Drawing.Point(4, 76)
        Me.txt_sNot1.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot1)
        Me.txt_sNot2.Location = New System.Drawing.Point(4, 100)
        Me.txt_sNot2.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot2)
        Me.txt_sNot3.Location = New System.Drawing.Point(4, 124)
        Me.txt_sNot3.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot3)
        Me.txt_sNot4.Location = New System.Drawing.Point(4, 148)
        Me.txt_sNot4.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot4)
        Me.txt_sNot5.Location = New System.Drawing.Point(4, 172)
        Me.txt_sNot5.Size = New System.Drawing.Size(224, 20)
        Me.TabPage2.Controls.Add(Me.txt_sNot5)
        Me.Button9.Location = New System.Drawing.Point(4, 196)
        Me.Button9.Size = New System.Drawing.Size(110, 20)
        Me.Button9.Text = "Kaydet"
        Me.TabPage2.Controls.Add(Me.Button9)
        Me.lbl_input.Location = New System.Drawing.Point(118, 196)
        Me.lbl_input.Size = New System.Drawing.Size(110, 20)
        Me.lbl_input.Text = "Klavyeyi Gizle"
        Me.TabPage2.Controls.Add(Me.lbl_input)
        Me.ınputPanel1.Location = New System.Drawing.Point(0, 218)
        Me.ınputPanel1.Size = New System.Drawing.Size(232, 30)
        Me.TabPage2.Controls.Add(Me.ınputPanel1)
        Me.ınputPanel1.Visible = False
        Me.txt_lToplamMiktar.Location = New System.Drawing.Point(118, 4)
        Me.txt_lToplamMiktar.Size = New System.Drawing.Size(110, 20)
        Me.TabPage3.Controls.Add(Me.txt_lToplamMiktar)
        Me.txt_lToplamMiktar.ReadOnly = True
        Me.TabPage3.Controls.Add(New System.Windows.Forms.Label With {.Text = "Miktar", .Location = New System.Drawing.Point(4, 6), .Size = New System.Drawing.Size(110, 20)})
        Me.txt_lMalBedeli.Location = New System.Drawing.Point(118, 26)
        Me.txt_lMalBedeli.Size = New System.Drawing.Size(110, 20)
        Me.TabPage3.Controls.Add(Me.txt_lMalBedeli)
        Me.txt_lMalBedeli.ReadOnly = True
        Me.TabPage3.Controls.Add(New System.Windows.Forms.Label With {.Text = "Mal Bedeli", .Location = New System.Drawing.Point(4, 28), .Size = New System.Drawing.Size(110, 20)})
        Me.txt_nSatirIskontoYuzdesi.Location = New System.Drawing.Point(118, 48)
        Me.txt_nSatirIskontoYuzdesi.Size = New System.Drawing.Size(110, 20)
        Me.TabPage3.Controls.Add(Me.txt_nSatirIskontoYuzdesi)
        Me.txt_nSatirIskontoYuzdesi.ReadOnly = True
        Me.TabPage3.Controls.Add(New System.Windows.Forms.Label With {.Text = "Satır İsk. %", .Location = New System.Drawing.Point(4, 50), .Size = New System.Drawing.Size(110, 20)})
        Me.txt_lSatirIskontosu.Location = New System.Drawing.Point(118, 70)
        Me.txt_lSatirIskontosu.Size = New System.Drawing.Size(110, 20)
        Me.TabPage3.Controls.Add(Me.txt_lSatirIskontosu)
        Me.txt_lSatirIskontosu.ReadOnly = True
        Me.TabPage3.Controls.Add(New System.Windows.Forms.Label With {.Text = "Satır İsk.", .Location = New System.Drawing.Point(4, 72), .Size = New System.Drawing.Size(110, 20)})
        Me.txt_nDipIskontoYuzdesi.Location = New System.Drawing.Point(118, 92)
        Me.txt_nDipIskontoYuzdesi.Size = New System.Drawing.Size(110, 20)
        Me.TabPage3.Controls.Add(Me.txt_nDipIskontoYuzdesi)
        Me.txt_nDipIskontoYuzdesi.ReadOnly = True
        Me.TabPage3.Controls.Add(New System.Windows.Forms.Label With {.Text = "Dip İsk. %", .Location = New System.Drawing.Point(4, 94), .Size = New System.Drawing.Size(110, 20)})
        Me.txt_lDipIskontoTutari.Location = New System.Drawing.Point(118, 114)
        Me.txt_lDipIskontoTutari.Size = New System.Drawing.Size(110, 20)
        Me.TabPage3.Controls.Add(Me.txt_lDipIskontoTutari)
        Me.txt_lDipIskontoTutari.ReadOnly = True
        Me.TabPage3.Controls.Add(New System.Windows.Forms.Label With {.Text = "Dip İsk.", .Location = New System.Drawing.Point(4, 116), .Size = New System.Drawing.Size(110, 20)})
        Me.txt_nEkMaliyetYuzdesi.Location = New System.Drawing.Point(118, 136)
        Me.txt_nEkMaliyetYuzdesi.Size = New System.Drawing.Size(110, 20)
        Me.TabPage3.Controls.Add(Me.txt_nEkMaliyetYuzdesi)
        Me.txt_nEkMaliyetYuzdesi.ReadOnly = True
        Me.TabPage3.Controls.Add(New System.Windows.Forms.Label With {.Text = "Ek Mal. %", .Location = New System.Drawing.Point(4, 138), .Size = New System.Drawing.Size(110, 20)})
        Me.txt_lEkMaliyetTutari.Location = New System.Drawing.Point(118, 158)
        Me.txt_lEkMaliyetTutari.Size = New System.Drawing.Size(110, 20)
        Me.TabPage3.Controls.Add(Me.txt_lEkMaliyetTutari)
        Me.txt_lEkMaliyetTutari.ReadOnly = True
        Me.TabPage3.Controls.Add(New System.Windows.Forms.Label With {.Text = "Ek Maliyet", .Location = New System.Drawing.Point(4, 160), .Size = New System.Drawing.Size(110, 20)})
        Me.txt_lKdvTutari.Location = New System.Drawing.Point(118, 180)
        Me.txt_lKdvTutari.Size = New System.Drawing.Size(110, 20)
        Me.TabPage3.Controls.Add(Me.txt_lKdvTutari)
        Me.txt_lKdvTutari.ReadOnly = True
        Me.TabPage3.Controls.Add(New System.Windows.Forms.Label With {.Text = "Kdv", .Location = New System.Drawing.Point(4, 182), .Size = New System.Drawing.Size(110, 20)})
        Me.txt_lYekun.Location = New System.Drawing.Point(118, 202)
        Me.txt_lYekun.Size = New System.Drawing.Size(110, 20)
        Me.TabPage3.Controls.Add(Me.txt_lYekun)
        Me.txt_lYekun.ReadOnly = True
        Me.TabPage3.Controls.Add(New System.Windows.Forms.Label With {.Text = "Yekün", .Location = New System.Drawing.Point(4, 204), .Size = New System.Drawing.Size(110, 20)})
        Me.l_sKodu.Location = New System.Drawing.Point(54, 4)
        Me.l_sKodu.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_sKodu)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Kodu", .Location = New System.Drawing.Point(4, 6), .Size = New System.Drawing.Size(50, 20)})
        Me.l_Miktar.Location = New System.Drawing.Point(54, 26)
        Me.l_Miktar.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_Miktar)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Miktar", .Location = New System.Drawing.Point(4, 28), .Size = New System.Drawing.Size(50, 20)})
        Me.l_Birim.Location = New System.Drawing.Point(54, 48)
        Me.l_Birim.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_Birim)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Birim", .Location = New System.Drawing.Point(4, 50), .Size = New System.Drawing.Size(50, 20)})
        Me.l_BirimMiktar.Location = New System.Drawing.Point(54, 70)
        Me.l_BirimMiktar.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_BirimMiktar)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Birim Miktarı", .Location = New System.Drawing.Point(4, 72), .Size = New System.Drawing.Size(50, 20)})
        Me.l_Fiyat.Location = New System.Drawing.Point(54, 92)
        Me.l_Fiyat.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_Fiyat)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Fiyat", .Location = New System.Drawing.Point(4, 94), .Size = New System.Drawing.Size(50, 20)})
        Me.l_Tutar.Location = New System.Drawing.Point(54, 114)
        Me.l_Tutar.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_Tutar)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Tutar", .Location = New System.Drawing.Point(4, 116), .Size = New System.Drawing.Size(50, 20)})
        Me.l_KdvOrani.Location = New System.Drawing.Point(54, 136)
        Me.l_KdvOrani.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_KdvOrani)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Kdv %", .Location = New System.Drawing.Point(4, 138), .Size = New System.Drawing.Size(50, 20)})
        Me.l_Isk1.Location = New System.Drawing.Point(54, 158)
        Me.l_Isk1.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_Isk1)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Isk1", .Location = New System.Drawing.Point(4, 160), .Size = New System.Drawing.Size(50, 20)})
        Me.l_Isk2.Location = New System.Drawing.Point(168, 4)
        Me.l_Isk2.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_Isk2)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Isk2", .Location = New System.Drawing.Point(118, 6), .Size = New System.Drawing.Size(50, 20)})
        Me.l_Isk3.Location = New System.Drawing.Point(168, 26)
        Me.l_Isk3.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_Isk3)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Isk3", .Location = New System.Drawing.Point(118, 28), .Size = New System.Drawing.Size(50, 20)})
        Me.l_Isk4.Location = New System.Drawing.Point(168, 48)
        Me.l_Isk4.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_Isk4)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Isk4", .Location = New System.Drawing.Point(118, 50), .Size = New System.Drawing.Size(50, 20)})
        Me.l_Isk5.Location = New System.Drawing.Point(168, 70)
        Me.l_Isk5.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_Isk5)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Isk5", .Location = New System.Drawing.Point(118, 72), .Size = New System.Drawing.Size(50, 20)})
        Me.l_Isk_Net.Location = New System.Drawing.Point(168, 92)
        Me.l_Isk_Net.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_Isk_Net)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Net Isk. %", .Location = New System.Drawing.Point(118, 94), .Size = New System.Drawing.Size(50, 20)})
        Me.l_NetFiyat.Location = New System.Drawing.Point(168, 114)
        Me.l_NetFiyat.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_NetFiyat)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Net Fiyat", .Location = New System.Drawing.Point(118, 116), .Size = New System.Drawing.Size(50, 20)})
        Me.l_NetTutar.Location = New System.Drawing.Point(168, 136)
        Me.l_NetTutar.Size = New System.Drawing.Size(60, 20)
        Me.TabPage4.Controls.Add(Me.l_NetTutar)
        Me.TabPage4.Controls.Add(New System.Windows.Forms.Label With {.Text = "Net Tutar", .Location = New System.Drawing.Point(118, 138), .Size = New System.Drawing.Size(50, 20)})
        Me.l_sKodu.ReadOnly = True
        Me.l_BirimMiktar.ReadOnly = True
        Me.l_Isk_Net.ReadOnly = True
        Me.l_NetFiyat.ReadOnly = True
        Me.l_NetTutar.ReadOnly = True
        Me.l_Isk5.Text = "0"
        Me.btn_Kaydet.Location = New System.Drawing.Point(118, 180)
        Me.btn_Kaydet.Size = New System.Drawing.Size(55, 20)
        Me.btn_Kaydet.Text = "Kaydet"
        Me.TabPage4.Controls.Add(Me.btn_Kaydet)
        Me.btn_Kaydet.Enabled = False
        Me.btn_Vazgec.Location = New System.Drawing.Point(177, 180)
        Me.btn_Vazgec.Size = New System.Drawing.Size(55, 20)
        Me.btn_Vazgec.Text = "Vazgeç"
        Me.TabPage4.Controls.Add(Me.btn_Vazgec)
        Me.TabPage1.Text = "Sipariş"
        Me.TabControl1.TabPages.Add(Me.TabPage1)
        Me.TabPage2.Text = "Başlık"
        Me.TabControl1.TabPages.Add(Me.TabPage2)
        Me.TabPage3.Text = "Toplam"
        Me.TabControl1.TabPages.Add(Me.TabPage3)
        Me.TabPage4.Text = "Düzelt"
        Me.TabControl1.TabPages.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Timer1.Interval = 1000
        Me.Timer1.Enabled = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "frm_tbSiparis"
        Me.Text = "Sipariş"
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
        '
        'The handlers in the code files.
        '
        AddHandler Me.Load, AddressOf frm_tbSiparis_Load
        AddHandler Me.dg.CurrentCellChanged, AddressOf dg_CurrentCellChanged
        AddHandler Me.dg.DoubleClick, AddressOf dg_DoubleClick
        AddHandler Me.dg.KeyDown, AddressOf dg_KeyDown
        AddHandler Me.txt_sAra.TextChanged, AddressOf txt_sAra_TextChanged
        AddHandler Me.txt_sAra.KeyDown, AddressOf txt_sAra_KeyDown
        AddHandler Me.btn_degistir.Click, AddressOf btn_degistir_Click
        AddHandler Me.Button1.Click, AddressOf Button1_Click
        AddHandler Me.Button5.Click, AddressOf Button5_Click
        AddHandler Me.Button6.Click, AddressOf Button6_Click
        AddHandler Me.Button9.Click, AddressOf Button9_Click
        AddHandler Me.Button10.Click, AddressOf Button10_Click
        AddHandler Me.Button15.Click, AddressOf Button15_Click
        AddHandler Me.Button15.Click, AddressOf Button15_Click_1
        AddHandler Me.txt_dteFisTarihi.Validating, AddressOf txt_dteFisTarihi_Validating
        AddHandler Me.txt_lFisNo.Validating, AddressOf txt_lFisNo_Validating
        AddHandler Me.txt_sSiparisiAlan.GotFocus, AddressOf txt_sSiparisiAlan_GotFocus
        AddHandler Me.txt_sSiparisiAlan.LostFocus, AddressOf txt_sSiparisiAlan_LostFocus
        AddHandler Me.txt_sSiparisiAlan.Validating, AddressOf txt_sSiparisiAlan_Validating
        AddHandler Me.txt_sSiparisiVeren.GotFocus, AddressOf txt_sSiparisiVeren_GotFocus
        AddHandler Me.txt_sSiparisiVeren.Validating, AddressOf txt_sSiparisiVeren_Validating
        AddHandler Me.txt_sNot1.GotFocus, AddressOf txt_sNot1_GotFocus
        AddHandler Me.txt_sNot1.Validating, AddressOf txt_sNot1_Validating
        AddHandler Me.txt_sNot2.GotFocus, AddressOf txt_sNot2_GotFocus
        AddHandler Me.txt_sNot2.Validating, AddressOf txt_sNot2_Validating
        AddHandler Me.txt_sNot3.GotFocus, AddressOf txt_sNot3_GotFocus
        AddHandler Me.txt_sNot3.Validating, AddressOf txt_sNot3_Validating
        AddHandler Me.txt_sNot4.GotFocus, AddressOf txt_sNot4_GotFocus
        AddHandler Me.txt_sNot4.Validating, AddressOf txt_sNot4_Validating
        AddHandler Me.txt_sNot5.GotFocus, AddressOf txt_sNot5_GotFocus
        AddHandler Me.txt_sNot5.Validating, AddressOf txt_sNot5_Validating
        AddHandler Me.Timer1.Tick, AddressOf Timer1_Tick
        AddHandler Me.lbl_input.Click, AddressOf lbl_input_Click
        AddHandler Me.btn_Vazgec.Click, AddressOf btn_Vazgec_Click
        AddHandler Me.btn_Kaydet.Click, AddressOf btn_Kaydet_Click
        AddHandler Me.l_Miktar.KeyDown, AddressOf l_Miktar_KeyDown
        AddHandler Me.l_Miktar.Validating, AddressOf l_Miktar_Validating
        AddHandler Me.l_Fiyat.KeyDown, AddressOf l_Fiyat_KeyDown
        AddHandler Me.l_Fiyat.TextChanged, AddressOf l_Fiyat_TextChanged
        AddHandler Me.l_Fiyat.Validating, AddressOf l_Fiyat_Validating
        AddHandler Me.l_Isk1.KeyDown, AddressOf l_Isk1_KeyDown
        AddHandler Me.l_Isk1.Validating, AddressOf l_Isk1_Validating
        AddHandler Me.l_Isk2.KeyDown, AddressOf l_Isk2_KeyDown
        AddHandler Me.l_Isk2.Validating, AddressOf l_Isk2_Validating
        AddHandler Me.l_Isk3.KeyDown, AddressOf l_Isk3_KeyDown
        AddHandler Me.l_Isk3.Validating, AddressOf l_Isk3_Validating
        AddHandler Me.l_Isk4.KeyDown, AddressOf l_Isk4_KeyDown
        AddHandler Me.l_Isk4.Validating, AddressOf l_Isk4_Validating
        AddHandler Me.l_KdvOrani.Validating, AddressOf l_KdvOrani_Validating
        AddHandler Me.l_Birim.Validating, AddressOf l_Birim_Validating
    End Sub

End Class
