Imports System.Reflection

''' <summary>
''' The order form's calls to the central server, against its stand-in, which the tests start.
''' The sample data grants user 1 the order form (aPersonelYetki.Yetki 1).
''' </summary>
<Collection("Merkez")>
Public Class MerkezTests
    Inherits SiparisOrtami

    Public Sub New(ByVal merkez As MerkezSunucusu)
        MyBase.New(merkez)
    End Sub

    <Fact>
    Public Sub Yetkili_kullanici_formu_acar_yetkisiz_uyarilir_ve_form_kapanir()
        ' With aEmirForms emptied, opening order 7 twice must record frm_tbSiparis there only
        ' once, so a repeated open adds no second row.
        Merkez("DELETE FROM aEmirForms")
        Assert.NotNull(Siparis_ac(1, 1, #12/15/2026#, 7))
        Assert.NotNull(Siparis_ac(1, 1, #12/15/2026#, 7))
        Assert.Equal(1L, Merkez("SELECT COUNT(*) FROM aEmirForms WHERE Form = 'frm_tbSiparis'"))

        ' User 2 is not granted the form, so opening order 8 must show exactly one "Uyarı" dialog.
        DordeTra.My.MySettings.Default.nKullaniciNo = 2
        Assert.Equal({"Uyarı"}, Diyaloglar(Sub() Siparis_ac(1, 1, #12/15/2026#, 8)))
        ' The refused open adds no order form, so only the two from the first calls remain, while
        ' three Form_Main windows are expected open.
        Assert.Equal(2, Application.OpenForms.OfType(Of frm_tbSiparis).Count)
        Assert.Equal(3, Application.OpenForms.OfType(Of Form_Main).Count)
    End Sub

    <Theory>
    <InlineData(0, False, 1)>
    <InlineData(1, True, 0)>
    <InlineData(2, False, 0)>
    Public Sub Yetki_yalniz_1_ile_verilir_0_uyarir(ByVal nYetki As Integer, ByVal bAcilir As Boolean, ByVal nUyari As Integer)
        ' Per row: Yetki 1 opens with no dialog, 0 is refused with one warning, and 2 is refused
        ' with no dialog at all.
        Merkez("UPDATE aPersonelYetki SET Yetki = " & nYetki & " WHERE PersonelNo = 1")
        Try
            Dim frm As frm_tbSiparis = Nothing
            Assert.Equal(nUyari, Diyaloglar(Sub() frm = Siparis_ac(1, 1, #12/15/2026#, 7)).Count)
            Assert.Equal(bAcilir, frm IsNot Nothing)
        Finally
            ' Restores the sample grant so the other Merkez-collection tests still find user 1
            ' allowed.
            Merkez("UPDATE aPersonelYetki SET Yetki = 1 WHERE PersonelNo = 1")
        End Try
    End Sub

    <Fact>
    Public Sub Yalniz_merkezde_olan_siparis_oradan_gosterilir()
        Merkez("DELETE FROM tbSiparis")
        Merkez("INSERT INTO tbSiparis (nSiparisID, nSiparisTipi, lSiparisNo, nFirmaID, nStokID, dteSiparisTarihi, lMiktari, lBirimMiktar, lFiyati, lTutari, nKdvOrani, lIskontosuzTutari, sSatirAciklama) " &
               "VALUES (50, 1, 9, 2, 1, '12/14/2026', 6, 1, 180, 1080, 20, 1080, 'Isk1:00.00 Isk2:00.00 Isk3:00.00 Isk4:00.00'), " &
               "(51, 1, 9, 2, 2, '12/14/2026', 2, 1, 220, 440, 10, 440, 'Isk1:00.00 Isk2:00.00 Isk3:00.00 Isk4:00.00')")
        Dim frm As frm_tbSiparis = Siparis_ac(2, 1, #12/14/2026#, 9)

        Assert.Equal(2, frm.dg.DataSource.Rows.Count)
        Assert.Equal(1080D, CDec(Satir(frm, 0)("lTutari")))
        Assert.Equal({"CAY001", "SKR002"}, {Satir(frm, 0)("sKodu"), Satir(frm, 1)("sKodu")})
        ' Loading leaves the current row on the last line, index 1.
        Assert.Equal(1, frm.dg.CurrentRowIndex)
        ' The grand total adds VAT per line: 1080 × 1.2 + 440 × 1.1 = 1296 + 484 = 1780.
        Assert.Equal(FormatNumber(1080 * 1.2 + 440 * 1.1, 2), frm.txt_lYekun.Text)
    End Sub

    <Fact>
    Public Sub Cari_hareket_numarasi_ve_merkez_sorgusu()
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        Merkez("DELETE FROM tbFirmaHareketi")
        ' No movements gives 0; with a highest nHareketID of 41 the next ID is 42.
        Assert.Equal(0L, frm.sorgu_nCariHareketID())
        Merkez("INSERT INTO tbFirmaHareketi (nHareketID, nFirmaID) VALUES (41, 1)")
        Assert.Equal(42L, frm.sorgu_nCariHareketID())

        ' sorgu_S is non-public, so it is called through reflection; its rows come back in a table
        ' named TABLE1, sorted by code.
        Dim sorgu_S As MethodInfo = GetType(frm_tbSiparis).GetMethod("sorgu_S", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim ds As DataSet = sorgu_S.Invoke(frm, {"SELECT sKodu, sAciklama FROM tbFirma ORDER BY sKodu"})
        Assert.Equal({"120001", "120002", "320001"}, ds.Tables("TABLE1").Rows.Cast(Of DataRow).Select(Function(r) r("sKodu").ToString))
    End Sub

End Class
