''' <summary>
''' The label request form's jobs, each from Form_Main's buttons on the sample data: CAY001
''' (barcode 8690000000011, prices 1:240 2:216 3:204, 102 on hand in D001), SKR002
''' (8690000000028, 1:220), KHV003 (8690000000035, 1:6).
''' </summary>
<Collection("Merkez")>
Public Class TalepTests
    Inherits SiparisOrtami

    Public Sub New(ByVal merkez As MerkezSunucusu)
        MyBase.New(merkez)
    End Sub

    <Fact>
    Public Sub Yeni_talep_ve_sayim_siradaki_numarayla_baslik_alir()
        Dim frm As frm_tbTalep = Talep_ac()
        Assert.Equal("000001", KeyCode.sorgu_deger("SELECT BELGENO FROM ASTOKETIKETTALEPBASLIK WHERE IND = @IND", New SqlCeParameter("@IND", frm.belgeind)))
        Assert.Equal(1D, frm.txt_lFisNo.Value)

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

        Assert.Equal(2, frm.dg.DataSource.Rows.Count)
        Assert.Equal("Ekle", frm.lbl_info.Text)
        Dim kayit As DataTable = KeyCode.sorgu("SELECT * FROM ASTOKETIKETTALEPDETAY WHERE EVRAKNO = @EVRAKNO ORDER BY IND", New SqlCeParameter("@EVRAKNO", frm.belgeind)).Tables(0)
        Assert.Equal(2, kayit.Rows.Count)
        For i As Integer = 0 To 1
            Assert.Equal(CLng(kayit.Rows(i)("IND")), CLng(Satir(frm, i)("IND")))
        Next
        Assert.Equal({"CAY001", "SKR002"}, kayit.Rows.Cast(Of DataRow).Select(Function(r) r("STOKKODU").ToString))
        Assert.Equal({2D, 1D}, kayit.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("MIKTAR"))))
        Assert.Equal({240D, 220D}, kayit.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("FIYAT1"))))
        Assert.Equal("ADET", kayit.Rows(0)("RENK"))
    End Sub

End Class
