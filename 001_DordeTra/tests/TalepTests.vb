''' <summary>
''' The label request form's jobs, each from Form_Main's buttons on the sample data: CAY001
''' (barcode 8690000000011, prices 1:240 2:216 3:204, 102 on hand in D001), SKR002
''' (8690000000028, 1:220), KHV003 (8690000000035, 1:6).
''' </summary>
<Collection("Merkez")>
Public Class TalepTests
    Inherits SiparisOrtami

    ''' <summary>
    ''' The fixture's connection goes to the base, which also resets two settings and disposes the
    ''' open forms after each test.
    ''' </summary>
    Public Sub New(ByVal merkez As MerkezSunucusu)
        MyBase.New(merkez)
    End Sub

    <Fact>
    Public Sub Yeni_talep_ve_sayim_siradaki_numarayla_baslik_alir()
        Dim frm As frm_tbTalep = Talep_ac()
        ' On a database with no headers the first slip is numbered 000001, and the form's
        ' slip-number box shows 1.
        Assert.Equal("000001", KeyCode.sorgu_deger("SELECT BELGENO FROM ASTOKETIKETTALEPBASLIK WHERE IND = @IND", New SqlCeParameter("@IND", frm.belgeind)))
        Assert.Equal(1D, frm.txt_lFisNo.Value)

        ' A header added straight to the table sets the highest number, so the count opened next
        ' takes 000042 and fills its header with the count status, type 0, depot D001, the user
        ' and today's date.
        KeyCode.sorgu_calistir("INSERT INTO ASTOKETIKETTALEPBASLIK (BELGENO) VALUES ('000041')")
        frm = Talep_ac(sayim:=True)
        Dim dr As DataRow = KeyCode.sorgu("SELECT * FROM ASTOKETIKETTALEPBASLIK WHERE IND = @IND", New SqlCeParameter("@IND", frm.belgeind)).Tables(0).Rows(0)
        Assert.Equal("000042", dr("BELGENO"))
        Assert.Equal("Sayım...", dr("SONUC"))
        Assert.Equal("0", dr("FISTIPI"))
        Assert.Equal("D001", dr("DEPO"))
        Assert.Equal("Satıcı", dr("KOD4"))
        Assert.Equal(Today, CDate(dr("TARIH")))
    End Sub

    <Fact>
    Public Sub Okutulan_kod_ve_barkod_satir_olarak_kaydedilir()
        Dim frm As frm_tbTalep = Talep_ac()
        Ekle(frm, "2*CAY001")
        Ekle(frm, "8690000000028")
        ' A quantity prefix that is not a number raises one warning and adds no line, so the grid
        ' still holds the two saved lines.
        Assert.Equal({"Uyarı"}, Diyaloglar(Sub() Ekle(frm, "x*CAY001")))

        Assert.Equal(2, frm.dg.DataSource.Rows.Count)
        Assert.Equal("Ekle", frm.lbl_info.Text)
        Dim kayit As DataTable = KeyCode.sorgu("SELECT * FROM ASTOKETIKETTALEPDETAY WHERE EVRAKNO = @EVRAKNO ORDER BY IND", New SqlCeParameter("@EVRAKNO", frm.belgeind)).Tables(0)
        Assert.Equal(2, kayit.Rows.Count)
        ' Each grid row carries the IND of its stored line, in the same order.
        For i As Integer = 0 To 1
            Assert.Equal(CLng(kayit.Rows(i)("IND")), CLng(Satir(frm, i)("IND")))
        Next
        Assert.Equal({"CAY001", "SKR002"}, kayit.Rows.Cast(Of DataRow).Select(Function(r) r("STOKKODU").ToString))
        Assert.Equal({2D, 1D}, kayit.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("MIKTAR"))))
        ' FIYAT1 takes each item's first price: 240 for CAY001 and 220 for SKR002.
        Assert.Equal({240D, 220D}, kayit.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("FIYAT1"))))
        Assert.Equal("ADET", kayit.Rows(0)("RENK"))
    End Sub

    <Fact>
    Public Sub Bilinmeyen_kod_stok_listesini_acar_secilenler_satir_olur_yeni_tekrar_acar()
        Dim frm As frm_tbTalep = Talep_ac()
        Dim aramalar As New List(Of String)
        ' Runs on every stock list before it is closed with OK: it logs the search text and row
        ' count, then sets the first row's lMiktar to 3, and to 4 on the second list.
        Dim secim As Action(Of Form) = Sub(f)
                                          Dim liste As frm_Stok_Liste = f
                                          aramalar.Add(liste.txt_sAra.Text & "/" & liste.dataset1.Tables(0).Rows.Count)
                                          liste.dataset1.Tables(0).Rows(0)("lMiktar") = aramalar.Count + 2
                                          ' Only the first list presses Yeni, which opens a second
                                          ' list with an empty search over all three items.
                                          If aramalar.Count = 1 Then liste.btn_Yeni.PerformClick()
                                      End Sub
        Dim acilan As List(Of String) = Diyaloglar(Sub() Ekle(frm, "Kahve"), DialogResult.OK, secim)

        Assert.Equal({"Stok Listesi", "Stok Listesi"}, acilan)
        Assert.Equal({"Kahve/1", "/3"}, aramalar)
        Dim kayit As DataTable = KeyCode.sorgu("SELECT * FROM ASTOKETIKETTALEPDETAY WHERE EVRAKNO = @EVRAKNO ORDER BY IND", New SqlCeParameter("@EVRAKNO", frm.belgeind)).Tables(0)
        Assert.Equal({"KHV003", "CAY001"}, kayit.Rows.Cast(Of DataRow).Select(Function(r) r("STOKKODU").ToString))
        Assert.Equal({3D, 4D}, kayit.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("MIKTAR"))))
        Assert.Equal(2, frm.dg.DataSource.Rows.Count)
        ' The status line sums the picked quantities, 3 + 4 = 7.
        Assert.Equal("Kayıt Sayısı :2/Satır :2/Miktar: 7", frm.Label2.Text)

        ' A cancelled list adds nothing.
        Assert.Equal({"Stok Listesi"}, Diyaloglar(Sub() Ekle(frm, "Yok"), DialogResult.Cancel))
        Assert.Equal(2, frm.dg.DataSource.Rows.Count)
    End Sub

    <Fact>
    Public Sub Satir_hucreleri_ve_baslik_degisince_kaydedilir()
        Dim frm As frm_tbTalep = Talep_ac()
        Ekle(frm, "2*CAY001")
        ' Columns 3, 8, 9 and 7 hold quantity, note, depot and label count; column 7 is a list
        ' column, so Hucre sets it through sec_sKod.
        Hucre(frm, 0, 3, "5")
        Hucre(frm, 0, 8, "Raf 3")
        Hucre(frm, 0, 9, "D002")
        Hucre(frm, 0, 7, "4")
        frm.dg.CurrentCell = New DataGridCell(0, 4)
        frm.txt_sAra.Text = "iki yüz"
        ' A price that is not a number is refused with a warning, and FIYAT1 stays at 240.
        Assert.Equal({"Uyarı"}, Diyaloglar(Sub() frm.btn_degistir.PerformClick()))
        frm.dg.CurrentCell = New DataGridCell(0, 7)
        Assert.Equal(4, CInt(frm.sec_sKod.SelectedValue))
        frm.btn_degistir.PerformClick()

        Dim dr As DataRow = KeyCode.sorgu("SELECT * FROM ASTOKETIKETTALEPDETAY").Tables(0).Rows(0)
        Assert.Equal(5D, CDec(dr("MIKTAR")))
        Assert.Equal("Raf 3", dr("ACIKLAMA"))
        Assert.Equal("D002", dr("DEPO"))
        Assert.Equal(4, CInt(dr("ETIKET")))
        Assert.Equal(240D, CDec(dr("FIYAT1")))

        frm.TabControl1.SelectedIndex = 1
        frm.txt_sNot.Text = "Kasım sayımı"
        frm.txt_sNot2.Text = "Reyon 4"
        frm.sec_sTDepo.SelectedValue = "D002"
        ' Header fields are saved on Validating, which Dogrula raises the way leaving the box
        ' would.
        Dogrula(frm.sec_sTDepo)
        ' Two numbers are entered and validated in turn, and the header keeps the last one, 6.
        For Each lFisNo As String In {"5", "6"}
            frm.txt_lFisNo.Text = lFisNo
            Dogrula(frm.txt_lFisNo)
        Next
        dr = KeyCode.sorgu("SELECT * FROM ASTOKETIKETTALEPBASLIK").Tables(0).Rows(0)
        Assert.Equal("Kasım sayımı", dr("ACIKLAMA"))
        Assert.Equal("Reyon 4", dr("KOD2"))
        Assert.Equal("D001", dr("DEPO"))
        Assert.Equal("D002", dr("TDEPO"))
        Assert.Equal("6", dr("BELGENO"))

        ' A header that can't be saved, with no depot chosen, is reported.
        frm.sec_sDepo.SelectedIndex = -1
        Assert.Equal({"Uyarı"}, Diyaloglar(Sub() Dogrula(frm.sec_sDepo)))

        ' Under a culture with a decimal comma a fractional quantity and price are kept.
        Dim kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("tr-TR")
        ' Finally puts the culture back even if a step fails, so later tests don't run under
        ' tr-TR.
        Try
            frm = Talep_ac()
            Ekle(frm, "SKR002")
            Hucre(frm, 0, 3, "2,5")
            Hucre(frm, 0, 4, "12,75")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = kultur
        End Try
        ' The first slip holds only CAY001, so filtering on SKR002 picks the new slip's line.
        dr = KeyCode.sorgu("SELECT * FROM ASTOKETIKETTALEPDETAY WHERE STOKKODU = 'SKR002'").Tables(0).Rows(0)
        Assert.Equal({2.5D, 12.75D}, {CDec(dr("MIKTAR")), CDec(dr("FIYAT1"))})
    End Sub

    <Fact>
    Public Sub Fis_dugmeleri_kayitli_fisi_ve_yeni_satirlari_A4_ve_A5_sayfasina_yazar()
        Dim frm As frm_tbTalep = Talep_ac()
        Ekle(frm, "2*CAY001")
        Dim belgeind As Long = frm.belgeind
        ' The slip is closed and reopened from its stored IND after the firm's address and tax
        ' data and the headers' account have been set for the printed page.
        frm.Close()
        KeyCode.sorgu_calistir("UPDATE tbFirma SET sAdres1 = 'Cumhuriyet Cad. 5', sVergiDairesi = 'Kadıköy', sVergiNo = '1234567890' WHERE nFirmaID = 1")
        KeyCode.sorgu_calistir("UPDATE ASTOKETIKETTALEPBASLIK SET HESAPNO = 1")
        frm = New frm_tbTalep With {.belgeind = belgeind, .sKullanici = "Satıcı", .sIslem = "Bekliyor...", .sFisTipi = "1", .sFiyat1 = "1"}
        frm.Show()
        Ekle(frm, "3*SKR002")
        ' Row 1 is SKR002; its price becomes 1250, so its A5 line shows 3 × 1250 = 3750.
        Hucre(frm, 1, 4, "1250")
        frm.TabControl1.SelectedIndex = 2
        Using port As New SeriPort(False)
            frm.sec_sComPort.Text = port.sPort
            ' Yes answers each confirmation; Button14's output is read as the first page, and
            ' Button16's, with A5 paper, as the second.
            Diyaloglar(Sub() frm.Button14.PerformClick(), DialogResult.Yes)
            frm.sec_sKagit.Text = "A5"
            Diyaloglar(Sub() frm.Button16.PerformClick(), DialogResult.Yes)
            ' Okunan polls the recording until the text Vergi appears; splitting at form feeds
            ' leaves whatever comes before the first page in element 0.
            Dim sayfalar() As String = port.Okunan("Vergi").Split(vbFormFeed)
            Dim a4() As String = sayfalar(1).Split({vbCrLf}, StringSplitOptions.None)
            Dim a5() As String = sayfalar(2).Split({vbCrLf}, StringSplitOptions.None)

            ' The element after the last line break is not a line, so the pages hold 48 lines on
            ' A4 and 33 on A5.
            Assert.Equal({48, 33}, {a4.Length - 1, a5.Length - 1})
            Assert.Equal({"  CAY001 Siyah Çay 1 kg           2 ADET", "  SKR002 Toz Şeker 5 kg           3 ADET"}, {a4(17), a4(18)})
            Assert.StartsWith("  Kdv Dökümü", a4(19))
            Assert.Equal({"Satıcı", "120001", "Yıldız Market", "Cumhuriyet Cad. 5", "Kadıköy     1234567890"}, {a5(8).Trim, a5(10).Trim, a5(11).Trim, a5(12).Trim, a5(14).Trim})
            Assert.Equal("  Toz Şeker 5 kg     ADET " & FormatNumber(1250, 2) & "  " & FormatNumber(3750, 2), a5(18))

            ' Lines past a page's last rows go on on the next page, from row 17.
            frm.TabControl1.SelectedIndex = 0
            ' With merging off, each of the 13 scans adds its own line: 2 + 13 = 15 item lines.
            frm.sec_bBirlestir.Checked = False
            frm.dg.CurrentCell = New DataGridCell(1, 0)
            For i As Integer = 1 To 13
                Ekle(frm, "CAY001")
            Next
            frm.TabControl1.SelectedIndex = 2
            Using port2 As New SeriPort(False)
                frm.sec_sComPort.Text = port2.sPort
                Diyaloglar(Sub() frm.Button16.PerformClick(), DialogResult.Yes)
                Dim uzun() As String = port2.Okunan("Toplam").Split(vbFormFeed)(1).Split({vbCrLf}, StringSplitOptions.None)
                Assert.Equal(66, uzun.Length - 1)
                Assert.Equal(15, uzun.Count(Function(s) s.Contains(" ADET ")))
                ' The breakdown at 33 + 18 means the second page carries one item line, on its row
                ' 17, before it.
                Assert.StartsWith("  Kdv Dökümü", uzun(33 + 18))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Etiket_dugmeleri_her_satirin_etiketlerini_yaziciya_basar()
        Dim frm As frm_tbTalep = Talep_ac()
        Ekle(frm, "2*CAY001")
        Ekle(frm, "SKR002")
        ' SKR002's label count is set to 3 while CAY001 keeps 1, so the job holds both PRINT 1,1
        ' and PRINT 3,1.
        Hucre(frm, 1, 7, "3")
        frm.TabControl1.SelectedIndex = 2
        Using yazici As New SeriPort(True)
            frm.sec_sComPort.Text = yazici.sPort
            Diyaloglar(Sub() frm.Button11.PerformClick(), DialogResult.Yes)
            ' Okunan waits for the command of the last line before the record is checked.
            Dim kayit As String = yazici.Okunan("PRINT 3,1")
            Assert.Contains("SIZE 400 dot, 240 dot", kayit)
            Assert.Contains("PRINT 1,1", kayit)
            Assert.Contains("""CAY001  " & FormatNumber(240, 2) & """", kayit)
            Assert.Contains("""8690000000028""", kayit)

            ' Button12 writes the same job with spaced arguments and a code 128 barcode of
            ' CAY001's barcode.
            Diyaloglar(Sub() frm.Button12.PerformClick(), DialogResult.Yes)
            kayit = yazici.Okunan("PRINT 3, 1")
            Assert.Contains("PRINT 1, 1", kayit)
            Assert.Contains("BARCODE 16,104 ,""128"" ,80 ,1 ,0 ,2 ,2 ,""8690000000011""", kayit)

            ' Answering No sends nothing: after a short wait, the record is still what the second
            ' job left.
            Diyaloglar(Sub() frm.Button11.PerformClick(), DialogResult.No)
            Threading.Thread.Sleep(300)
            Assert.Equal(kayit, yazici.Okunan(""))
        End Using
    End Sub

    <Fact>
    Public Sub Yerel_sorgular_hareketi_basligi_ve_envanteri_bulur()
        KeyCode.sorgu_calistir("INSERT INTO tbMusteri (lKodu, sAdi, sSoyadi) VALUES ('M1', 'Ayşe', 'Kaya')")
        KeyCode.sorgu_calistir("INSERT INTO tbRenk (sRenk, sRenkAdi, lRenkNo) VALUES ('SYH', 'Siyah', 1)")
        ' One outgoing movement of 4 of stock 1 (CAY001) from D001 on slip 9, plus a matching
        ' package header.
        KeyCode.sorgu_calistir("INSERT INTO tbStokFisiDetayi (sFisTipi, dteFisTarihi, lFisNo, nMusteriID, nStokID, sDepo, lGirisMiktar1, lCikisMiktar1) VALUES ('P', '12/14/2026', 9, 1, 1, 'D001', 0, 4)")
        KeyCode.sorgu_calistir("INSERT INTO ASTOKPAKETBASLIK (TARIH, FISTARIHI, FIRMAKODU, FISNO, IZAHAT, DEPO) VALUES ('12/14/2026', '12/14/2026', 'M1', '9', 'P', 'D001')")
        Dim frm As frm_tbTalep = Talep_ac()

        ' The movement query returns the customer's name, stock code, barcode, colour and
        ' quantity; slip 8 finds nothing.
        Dim hareket As DataRow = frm.sorgu_hareket("12/14/2026", "P", "M1", "9").Tables(0).Rows.Cast(Of DataRow).Single
        Assert.Equal({"Ayşe", "CAY001", "8690000000011", "Siyah", "4"}, {hareket("ADI"), hareket("STOKKODU"), hareket("BARKOD"), hareket("RENK"), hareket("MIKTAR").ToString})
        Assert.Equal(0, frm.sorgu_hareket("12/14/2026", "P", "M1", "8").Tables(0).Rows.Count)
        ' The header check counts matching headers: 1 for the stored one, and 0 when the date
        ' differs.
        Assert.Equal(1L, frm.sorgu_baslik_kontrol("12/14/2026", #12/14/2026#, "P", "M1", "9", "D001"))
        Assert.Equal(0L, frm.sorgu_baslik_kontrol("12/15/2026", #12/14/2026#, "P", "M1", "9", "D001"))
        Assert.Equal(1L, frm.sorgu_baslik_kontrol_kayitno("12/14/2026", #12/14/2026#, "P", "M1", "9", "D001"))
        ' Inventory in D001 is the 102 on hand less the 4 moved out, which gives 98; D002 has
        ' none.
        Assert.Equal(98D, frm.sorgu_envanter("D001", "1"))
        Assert.Equal(0D, frm.sorgu_envanter("D002", "1"))
    End Sub

End Class
