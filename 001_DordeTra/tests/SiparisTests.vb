''' <summary>
''' The order form's jobs, each from Form_Main's button on the sample data: customer 1 (price
''' type 1, balance 1100), CAY001 at 240 with 20% VAT, SKR002 (class KL, 4 a pack) at 220 with 10%.
''' </summary>
<Collection("Merkez")>
Public Class SiparisTests
    Inherits SiparisOrtami

    Public Sub New(ByVal merkez As MerkezSunucusu)
        MyBase.New(merkez)
    End Sub

    <Fact>
    Public Sub Acilan_siparis_satirlari_toplamlari_ve_cari_bakiyeyi_gosterir()
        ' Three CAY001 at 200 net give 600 plus 120 VAT; the barcode's line supplies the other 800
        ' net and 80 VAT, a 10% rate, so the totals are 1400, 200 and 1600.
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        Ekle(frm, "3*CAY001")
        Ekle(frm, "8690000000028")
        ' Closing the order form must leave Form_Main open.
        frm.Close()
        Assert.NotEmpty(Application.OpenForms.OfType(Of Form_Main))

        ' Reopening order 7 must reload both saved lines and the totals from the database.
        frm = Siparis_ac(1, 1, #12/15/2026#, 7)
        Assert.Equal(2, frm.dg.DataSource.Rows.Count)
        Assert.Equal(FormatNumber(1400, 2), frm.txt_lMalBedeli.Text)
        Assert.Equal(FormatNumber(200, 2), frm.txt_lKdvTutari.Text)
        Assert.Equal(FormatNumber(1600, 2), frm.txt_lYekun.Text)
        ' The title joins customer 1's name with its balance, 1100.
        Assert.Equal("Yıldız Market / Bakiye: " & FormatNumber(1100, 2), frm.Text)
    End Sub

    <Fact>
    Public Sub Form_Main_e_ard_arda_yazilan_numaralar_o_siparisleri_acar()
        Dim ana As New Form_Main
        ana.Show()
        ' Each number typed into the same Form_Main in turn must open an order form with that
        ' lSiparisNo as the newest open form.
        For Each lSiparisNo As Decimal In {7D, 8D, 9D}
            ana.txt_lSiparisNo.Text = lSiparisNo.ToString
            ana.btn_Siparis.PerformClick()
            Assert.Equal(lSiparisNo, Application.OpenForms.OfType(Of frm_tbSiparis).Last.lSiparisNo)
        Next
    End Sub

    <Fact>
    Public Sub Turkce_kulturde_satirli_siparis_acilir()
        Dim kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under tr-TR the decimal separator is a comma, so this checks that an order with a line
        ' still reopens and totals 3 × 200 × 1.2 = 720.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("tr-TR")
        Try
            Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
            Ekle(frm, "3*CAY001")
            frm.Close()

            frm = Siparis_ac(1, 1, #12/15/2026#, 7)
            Assert.NotEmpty(Application.OpenForms.OfType(Of Form_Main))
            Assert.Equal(1, frm.dg.DataSource.Rows.Count)
            Assert.Equal(FormatNumber(720, 2), frm.txt_lYekun.Text)
        Finally
            ' Restores the thread's culture so later tests run under the one they started with.
            Threading.Thread.CurrentThread.CurrentCulture = kultur
        End Try
    End Sub

    <Fact>
    Public Sub Kod_ve_barkodla_eklenen_stok_kendi_satirina_eklenir()
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        ' The barcode adds to the same line rather than a new one, raising it to 2 + 1 = 3 units,
        ' 600 net.
        Ekle(frm, "2*CAY001")
        Ekle(frm, "8690000000011")
        ' After an add the editor is back in Ekle with an empty box.
        Assert.Equal("Ekle", frm.lbl_info.Text)
        Assert.Equal("", frm.txt_sAra.Text)
        ' An unknown code and a quantity that is not a number each give one warning and add
        ' nothing.
        Dim uyari As List(Of String) = Diyaloglar(Sub()
                                                      Ekle(frm, "YOK01")
                                                      Ekle(frm, "x*CAY001")
                                                  End Sub)

        Assert.Equal({"Uyarı", "Uyarı"}, uyari)
        Assert.Equal(1, frm.dg.DataSource.Rows.Count)
        Assert.Equal(3D, CDec(Satir(frm, 0)("lMiktari")))
        Assert.Equal(3D, Sayi("SELECT lMiktari FROM tbSiparis WHERE lSiparisNo = 7"))
        Assert.Equal(600D, Sayi("SELECT lTutari FROM tbSiparis WHERE lSiparisNo = 7"))
        ' Only one description header exists for the order, however many lines are added.
        Assert.Equal(1D, Sayi("SELECT COUNT(*) FROM tbSiparisAciklamasi WHERE lSiparisNo = 7"))

        ' The header of a new order that can't be saved is reported.
        frm = Siparis_ac(1, 1, #12/15/2026#, 8)
        ' With the header table renamed away, saving the new order's header fails with one
        ' warning, yet the line is still written.
        KeyCode.sorgu_calistir("ALTER TABLE tbSiparisAciklamasi RENAME TO tbSiparisAciklamasi_yok")
        Assert.Equal({"Uyarı"}, Diyaloglar(Sub() Ekle(frm, "CAY001")))
        Assert.Equal(1D, Sayi("SELECT COUNT(*) FROM tbSiparis WHERE lSiparisNo = 8"))
    End Sub

    <Fact>
    Public Sub Hucre_degisince_satir_yeniden_hesaplanir_ve_kaydedilir()
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        Ekle(frm, "3*CAY001")
        ' Quantity 5 with discount 10: 5 × 200 × 0.9 = 900 net, 1080 with VAT.
        Hucre(frm, 0, 2, "5")
        Hucre(frm, 0, 8, "10")

        Assert.Equal(900D, Math.Round(CDec(Satir(frm, 0)("lTutari")), 2))
        Assert.Equal(900D, Math.Round(Sayi("SELECT lTutari FROM tbSiparis WHERE lSiparisNo = 7"), 2))
        Assert.Equal(FormatNumber(1080, 2), frm.txt_lYekun.Text)
        Assert.Equal("% " & FormatNumber(10, 2), frm.txt_nSatirIskontoYuzdesi.Text)

        frm.dg.CurrentCell = New DataGridCell(0, 2)
        ' A non-numeric quantity is refused with a warning and the stored 5 stays.
        frm.txt_sAra.Text = "beş"
        Assert.Equal({"Uyarı"}, Diyaloglar(Sub() frm.btn_degistir.PerformClick()))
        Assert.Equal(5D, Sayi("SELECT lMiktari FROM tbSiparis WHERE lSiparisNo = 7"))
        ' A quantity of 0 is saved as 1.
        Hucre(frm, 0, 2, "0")
        Assert.Equal(1D, Sayi("SELECT lMiktari FROM tbSiparis WHERE lSiparisNo = 7"))

        ' Moving down onto the grid's empty row returns the editor to Ekle, so SKR002 then adds a
        ' second line.
        Tus(frm.dg, Keys.Down)
        Application.DoEvents()
        Assert.Equal("Ekle", frm.lbl_info.Text)
        Ekle(frm, "SKR002")
        Assert.Equal(2D, Sayi("SELECT COUNT(*) FROM tbSiparis WHERE lSiparisNo = 7"))
    End Sub

    <Fact>
    Public Sub Birim_fiyat_tipi_teslim_tarihi_ve_para_birimi_secilerek_degisir()
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        Ekle(frm, "2*CAY001")
        ' Unit KOLI holds 12, so 2 boxes are stored as 24 units.
        frm.dg.CurrentCell = New DataGridCell(0, 3)
        frm.sec_sKod.Text = "KOLI"
        frm.btn_degistir.PerformClick()
        frm.dg.CurrentCell = New DataGridCell(0, 4)
        ' Price type 2 brings the line to 24 × 216 = 5184.
        frm.sec_sKod.SelectedValue = "2"
        frm.btn_degistir.PerformClick()
        ' Column 14 takes its value from the date picker and column 15 the currency from sec_sKod.
        frm.dg.CurrentCell = New DataGridCell(0, 14)
        frm.txt_dteTarih1.Value = #12/20/2026#
        frm.btn_degistir.PerformClick()
        frm.dg.CurrentCell = New DataGridCell(0, 15)
        frm.sec_sKod.SelectedValue = "USD"
        frm.btn_degistir.PerformClick()

        Assert.Equal("KOLI|12|24|2|USD", KeyCode.sorgu_deger("SELECT sBirimCinsi || '|' || CAST(lBirimMiktar AS INT) || '|' || CAST(lMiktari AS INT) || '|' || sFiyatTipi || '|' || sDovizCinsi FROM tbSiparis"))
        Assert.Equal(1D, Sayi("SELECT COUNT(*) FROM tbSiparis WHERE dteTeslimTarihi = '12/20/2026'"))
        Assert.Equal(24D * 216, Math.Round(Sayi("SELECT lTutari FROM tbSiparis"), 2))
    End Sub

    <Fact>
    Public Sub Duzelt_sekmesi_hesaplar_kaydeder_ve_vazgecer()
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        Ekle(frm, "3*CAY001")
        frm.dg.CurrentCell = New DataGridCell(0, 0)
        ' Button10 opens the edit tab, index 3, filled from the current line.
        frm.Button10.PerformClick()
        Assert.Equal(3, frm.TabControl1.SelectedIndex)
        Assert.Equal("3", frm.l_Miktar.Text)
        Assert.Equal("CAY001", frm.txt_sAra.Text)

        frm.l_Isk1.Text = "10"
        ' Discount 10 leaves 180 a unit, so the edit tab shows 3 × 180 × 1.2 = 648 with VAT.
        Dogrula(frm.l_Isk1)
        Assert.Equal(Format(10, "#,0.00"), frm.l_Isk_Net.Text)
        Assert.Equal(Format(3 * 180 * 1.2, "#,0.##"), frm.l_NetTutar.Text)
        frm.l_KdvOrani.Text = "?"
        ' An invalid VAT rate warns and is reset to 8.
        Diyaloglar(Sub() Dogrula(frm.l_KdvOrani))
        Assert.Equal("8", frm.l_KdvOrani.Text)
        frm.l_KdvOrani.Text = "20"
        frm.l_Miktar.Text = "4"
        ' Saving with quantity 4 stores 4 × 180 = 720 net.
        frm.btn_Kaydet.PerformClick()
        Assert.Equal(720D, Math.Round(Sayi("SELECT lTutari FROM tbSiparis WHERE lSiparisNo = 7"), 2))

        frm.l_Isk5.Text = "50"
        ' The unsaved Isk5 of 50 does not enter the net after reopening the tab: 720 × 1.2 = 864.
        frm.Button10.PerformClick()
        Assert.Equal(Format(720 * 1.2, "#,0.##"), frm.l_NetTutar.Text)
        frm.l_Isk5.Text = ""
        ' Validating with Isk5 blank recomputes the same 864.
        Dogrula(frm.l_Isk1)
        Assert.Equal(Format(720 * 1.2, "#,0.##"), frm.l_NetTutar.Text)
        frm.l_Miktar.Text = "9"
        ' Vazgeç returns to the first tab, disables Kaydet and drops the unsaved quantity 9, so
        ' the line keeps 4.
        frm.btn_Vazgec.PerformClick()
        Assert.Equal(0, frm.TabControl1.SelectedIndex)
        Assert.False(frm.btn_Kaydet.Enabled)
        Assert.Equal(4D, CDec(Satir(frm, 0)("lMiktari")))
    End Sub

    <Fact>
    Public Sub Button15_kolonun_degerini_asagi_yayar()
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        Ekle(frm, "CAY001")
        Ekle(frm, "KHV003")
        Ekle(frm, "SKR002")
        Hucre(frm, 0, 8, "10")
        frm.dg.CurrentCell = New DataGridCell(0, 8)
        ' Answering Yes copies the current cell's value into the same column on the other lines.
        Diyaloglar(Sub() frm.Button15.PerformClick(), DialogResult.Yes)

        Hucre(frm, 0, 5, "8")
        frm.dg.CurrentCell = New DataGridCell(0, 5)
        Diyaloglar(Sub() frm.Button15.PerformClick(), DialogResult.Yes)

        ' The discount is matched with either decimal separator, as the culture decides which one
        ' is written.
        Assert.Equal(3D, Sayi("SELECT COUNT(*) FROM tbSiparis WHERE sSatirAciklama LIKE 'Isk1:10.00%' OR sSatirAciklama LIKE 'Isk1:10,00%'"))
        Assert.Equal(3D, Sayi("SELECT COUNT(*) FROM tbSiparis WHERE nKdvOrani = 8"))
        ' SKR002 is one pack of 4 at 200 net; with the copied 10% discount, 4 × 200 × 0.9 = 720.
        Assert.Equal(720D, Math.Round(Sayi("SELECT lTutari FROM tbSiparis WHERE nStokID = 2"), 2))
    End Sub

    <Fact>
    Public Sub Baslik_degisince_satirlar_aciklama_ve_adlar_yeni_numaraya_tasinir()
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        Ekle(frm, "CAY001")
        Ekle(frm, "SKR002")
        frm.TabControl1.SelectedIndex = 1
        frm.txt_sNot1.Text = "Kapıda ödeme"
        frm.txt_sSiparisiAlan.Text = "Ahmet"
        ' Button9 saves the header: first the note and the receiver's name, then number 6, then
        ' number 8 with a new date.
        frm.Button9.PerformClick()
        frm.TabControl1.SelectedIndex = 1
        frm.txt_lFisNo.Text = "6"
        frm.Button9.PerformClick()
        frm.TabControl1.SelectedIndex = 1
        frm.txt_lFisNo.Text = "8"
        frm.txt_dteFisTarihi.Value = #12/16/2026#
        frm.Button9.PerformClick()

        Assert.Equal(0, frm.TabControl1.SelectedIndex)
        ' Both lines move to number 8 with the new date and none stay on 7; the description row
        ' moves with them.
        Assert.Equal(2D, Sayi("SELECT COUNT(*) FROM tbSiparis WHERE lSiparisNo = 8 AND dteSiparisTarihi = '12/16/2026'"))
        Assert.Equal(0D, Sayi("SELECT COUNT(*) FROM tbSiparis WHERE lSiparisNo = 7"))
        Assert.Equal("Kapıda ödeme", KeyCode.sorgu_deger("SELECT sAciklama1 FROM tbSiparisAciklamasi WHERE lSiparisNo = 8"))
        Assert.Equal(2, frm.dg.DataSource.Rows.Count)
        ' The total carries over: 200 × 1.2 + 800 × 1.1 = 240 + 880 = 1120.
        Assert.Equal(FormatNumber(1120, 2), frm.txt_lYekun.Text)
        Hucre(frm, 0, 2, "5")
        Assert.Equal(5D, Sayi("SELECT lMiktari FROM tbSiparis WHERE nStokID = 1"))
        frm.Close()

        frm = Siparis_ac(1, 1, #12/16/2026#, 8)
        Assert.Equal({"Ahmet", "Yıldız Market"}, {frm.txt_sSiparisiAlan.Text, frm.txt_sSiparisiVeren.Text})
        Hucre(frm, 1, 2, "3")
        ' A line saved after reopening writes the receiver's name at the start of sSiparisiAlan.
        Assert.StartsWith("Ahmet ", KeyCode.sorgu_deger("SELECT sSiparisiAlan FROM tbSiparis WHERE nStokID = 2"))
    End Sub

    <Fact>
    Public Sub Stok_dugmeleri_satir_bilgisi_zamanlayici_klavye_ve_tus_eslemesi()
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        ' A dot typed in the code box is turned into the quantity sign, so "2.CAY001" reads
        ' "2*CAY001".
        frm.txt_sAra.Text = "2.CAY001"
        Assert.Equal("2*CAY001", frm.txt_sAra.Text)
        Tus(frm.txt_sAra, Keys.Enter)
        Ekle(frm, "SKR002")
        frm.dg.CurrentCell = New DataGridCell(1, 0)
        ' The caption shows the current line's code, name and stock on hand.
        Assert.Equal("SKR002 Toz Şeker 5 kg / Mevcut: 0", frm.dg.CaptionText)
        frm.dg.CurrentCell = New DataGridCell(0, 0)
        Assert.Equal("CAY001 Siyah Çay 1 kg / Mevcut: 102", frm.dg.CaptionText)
        ' Button1, Button5 and Button6 each open one dialog, titled Fiyatlar, Envanter and
        ' Hareketler.
        Assert.Equal({"Fiyatlar", "Envanter", "Hareketler"}, Diyaloglar(Sub()
                                                                              frm.Button1.PerformClick()
                                                                              frm.Button5.PerformClick()
                                                                              frm.Button6.PerformClick()
                                                                          End Sub))

        frm.dg.CurrentCell = New DataGridCell(0, 6)
        ' In a numeric column "(" is replaced by a dot, so "1(5" reads "1.5".
        frm.txt_sAra.Text = "1(5"
        Assert.Equal("1.5", frm.txt_sAra.Text)

        Dim son As Date = Now.AddSeconds(3)
        ' Label2 is refreshed later, so this polls for up to three seconds, expecting 2 records
        ' and a quantity of 2 + 4 = 6.
        Do While Not frm.Label2.Text.StartsWith("Kayıt Sayısı :2/Satır :1/Miktar: 6") And Now < son
            Application.DoEvents()
        Loop
        Assert.StartsWith("Kayıt Sayısı :2/Satır :1/Miktar: 6", frm.Label2.Text)

        frm.TabControl1.SelectedIndex = 1
        frm.txt_sNot2.Focus()
        Application.DoEvents()
        ' Focusing a note box shows the input panel, and validating it hides the panel again.
        Assert.True(frm.ınputPanel1.Visible)
        Dogrula(frm.txt_sNot2)
        Assert.False(frm.ınputPanel1.Visible)
    End Sub

    <Fact>
    Public Sub Yerel_sorgular_numara_kimlik_stok_ve_bakiye_verir()
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        ' With no lines yet, the next order number is 1 and sorgu_nSiparisIDS gives 0.
        Assert.Equal(1D, frm.sorgu_lSiparisNo())
        Assert.Equal(0L, frm.sorgu_nSiparisIDS())
        Ekle(frm, "CAY001")
        Ekle(frm, "SKR002")
        ' Order 7 in use makes the next number 8, and the two added lines make sorgu_nSiparisIDS
        ' give 2.
        Assert.Equal(8D, frm.sorgu_lSiparisNo())
        Assert.Equal(2L, frm.sorgu_nSiparisIDS())
        Assert.Equal(2L, frm.sorgula_nStokID("SELECT nStokID FROM tbStok WHERE sKodu = 'SKR002'"))
        KeyCode.sorgu_calistir("UPDATE tbSiparis SET lSiparisNo = 1234567")
        ' After 1234567 the next number is expected to be 234568, the last six digits plus one.
        Assert.Equal(234568D, frm.sorgu_lSiparisNo())

        KeyCode.sorgu_calistir("INSERT INTO tbMuhasebeFisi (dteFisTarihi, sMuhFisTipi, lFisno, lBorcTutar, lAlacakTutar) VALUES ('12/15/2026', 1, 5, 300, 0)")
        KeyCode.sorgu_calistir("INSERT INTO tbMuhasebeFisi (dteFisTarihi, sMuhFisTipi, lFisno, lBorcTutar, lAlacakTutar) VALUES ('12/15/2026', 1, 5, 0, 120)")
        ' The balance is debit minus credit for the date, type and number: 300 − 120 = 180; number
        ' 6 has no rows and gives 0.
        Assert.Equal(180D, CDec(frm.sorgu_lBakiye(#12/15/2026#, 1, 5)))
        Assert.Equal(0D, CDec(frm.sorgu_lBakiye(#12/15/2026#, 1, 6)))
    End Sub

End Class
