''' <summary>
''' The rules the order lines rest on. Sample data: customers 1 (price type 1), 2 (type 2,
''' special discount 5, an agreement on CAY001: price 200, discounts 10 and 5), 3 (type A,
''' VAT-inclusive listing); CAY001 1:240 2:216 3:204 A:150 at 20% VAT, SKR002 (KL, 4 a pack)
''' 1:220 2:198 at 10%, KHV003 at 6 USD (42.25) at 20%.
''' </summary>
<Collection("Merkez")>
Public Class SiparisKuralTests
    Inherits SiparisOrtami

    Public Sub New(ByVal merkez As MerkezSunucusu)
        MyBase.New(merkez)
    End Sub

    ''' <summary>
    ''' Prices lose VAT unless bFiyatKdvHaric is set: 240 / 1.2 = 200, type 3 204 / 1.2 = 170, type
    ''' A 150 / 1.2 = 125, KHV003 6 × 42.25 / 1.2 = 211.25. Customer 2's agreement gives 200 / 1.2 =
    ''' 166.67, net 166.67 × 0.90 × 0.95 = 142.5 without the special discount; its SKR002 is 198 /
    ''' 1.1 = 180, then 180 × 4 × 0.95 = 684.
    ''' </summary>
    <Theory>
    <InlineData(1, 1, "CAY001", False, 0, 200, 200)>
    <InlineData(4, 1, "CAY001", False, 0, 170, 170)>
    <InlineData(3, 1, "CAY001", False, 0, 125, 125)>
    <InlineData(5, 1, "CAY001", False, 0, 0.01, 0.01)>
    <InlineData(1, 1, "CAY001", True, 0, 240, 240)>
    <InlineData(1, 1, "KHV003", False, 0, 211.25, 211.25)>
    <InlineData(1, 2, "CAY001", False, 0, 150, 150)>
    <InlineData(2, 1, "CAY001", False, 0, 166.67, 142.5)>
    <InlineData(2, 1, "SKR002", False, 0, 180, 684)>
    <InlineData(1, 1, "3*CAY001", False, 1, 50, 150)>
    <InlineData(1, 1, "3*CAY001", False, 2, 50, 150)>
    Public Sub Yeni_satirin_fiyati_ve_neti_kurallara_gore_belirlenir(ByVal nFirmaID As Integer, ByVal nSiparisTipi As Integer, ByVal metin As String, ByVal bKdvHaric As Boolean, ByVal ithal As Integer, ByVal lFiyat As Double, ByVal lNet As Double)
        ' The two firms added here serve as customers 4 and 5, with price types 3 and PR; type PR
        ' finds no price and yields 0.01.
        KeyCode.sorgu_calistir("INSERT INTO tbFirma (sKodu, sAciklama, sFiyatTipi, nOzelIskontosu, bListelendimi) VALUES ('120003', 'Bayi', '3', 0, 0)")
        KeyCode.sorgu_calistir("INSERT INTO tbFirma (sKodu, sAciklama, sFiyatTipi, nOzelIskontosu, bListelendimi) VALUES ('120004', 'Promosyon', 'PR', 0, 0)")
        DordeTra.My.MySettings.Default.bFiyatKdvHaric = bKdvHaric
        Dim frm As frm_tbSiparis = Siparis_ac(nFirmaID, nSiparisTipi, #12/15/2026#, 7)
        ' ithal 1 imports the price and 2 the total; with price 50 and total 150, three units net
        ' 150 either way.
        frm.bImport = ithal <> 0
        frm.bImport_Fiyat = ithal = 1
        frm.bImport_Tutar = ithal = 2
        frm.bIFiyati = 50
        frm.bITutari = 150
        Ekle(frm, metin)

        ' The price is checked on the grid row, the net on the stored line.
        Assert.Equal(CDec(lFiyat), Math.Round(CDec(Satir(frm, 0)("lBrutFiyat")), 2))
        Assert.Equal(CDec(lNet), Math.Round(Sayi("SELECT lTutari FROM tbSiparis WHERE lSiparisNo = 7"), 2))
    End Sub

    <Fact>
    Public Sub Sozlesme_fiyatinin_kdv_si_sozlesmenin_oraniyla_cikar()
        ' With the agreement at 10%, the agreed 200 is VAT-inclusive: 200 / 1.1 = 181.82 net, and
        ' the line stores rate 10 instead of the stock's 20.
        KeyCode.sorgu_calistir("UPDATE tbProtokol SET nKdvOrani = 10")
        Dim frm As frm_tbSiparis = Siparis_ac(2, 1, #12/15/2026#, 7)
        Ekle(frm, "CAY001")

        Assert.Equal(200D, Math.Round(CDec(Satir(frm, 0)("lDahilBrutFiyat")), 2))
        Assert.Equal(181.82D, Math.Round(CDec(Satir(frm, 0)("lBrutFiyat")), 2))
        Assert.Equal(10D, Sayi("SELECT nKdvOrani FROM tbSiparis WHERE lSiparisNo = 7"))
    End Sub

    ''' <summary>
    ''' Three units at 200 give 600 before discounts; each discount is clamped to 0–100 and chained:
    ''' 10 then 5 gives 600 × 0.9 × 0.95 = 513, 150 becomes 100 and zeroes the line, and −20 becomes
    ''' 0 so only the 10 applies: 540.
    ''' </summary>
    <Theory>
    <InlineData("10", "5", "0", 513)>
    <InlineData("150", "0", "0", 0)>
    <InlineData("-20", "10", "0", 540)>
    <InlineData("0", "0", "100", 0)>
    Public Sub Iskontolar_zincirlenir_ve_0_100_araliginda_kalir(ByVal isk1 As String, ByVal isk2 As String, ByVal isk3 As String, ByVal lNet As Double)
        Dim frm As frm_tbSiparis = Siparis_ac(1, 1, #12/15/2026#, 7)
        Ekle(frm, "3*CAY001")
        Hucre(frm, 0, 8, isk1)
        Hucre(frm, 0, 9, isk2)
        Hucre(frm, 0, 10, isk3)

        Assert.Equal(CDec(lNet), Math.Round(Sayi("SELECT lTutari FROM tbSiparis WHERE lSiparisNo = 7"), 2))
        Assert.InRange(CDec(Satir(frm, 0)("ISK1")), 0D, 100D)
        ' The discount amount must equal the gross 600 minus the net.
        Assert.Equal(600D - CDec(lNet), Math.Round(CDec(Satir(frm, 0)("lIskontoTutari")), 2))
    End Sub

    ''' <summary>
    ''' Customer 1's typed price sets the net to 3 × 300 = 900 and a typed total is kept at 1200;
    ''' for customer 3 neither edit moves the net off 3 × 125 = 375.
    ''' </summary>
    <Theory>
    <InlineData(1, 6, "300", 900)>
    <InlineData(1, 7, "1200", 1200)>
    <InlineData(3, 6, "300", 375)>
    <InlineData(3, 7, "1200", 375)>
    Public Sub Fiyat_ve_tutar_kolonlari_listelenen_musteride_kdv_dahil_tutardan_hesaplanir(ByVal nFirmaID As Integer, ByVal kolon As Integer, ByVal metin As String, ByVal lNet As Double)
        Dim frm As frm_tbSiparis = Siparis_ac(nFirmaID, 1, #12/15/2026#, 7)
        Ekle(frm, "3*CAY001")
        Hucre(frm, 0, kolon, metin)

        Assert.Equal(CDec(lNet), Math.Round(Sayi("SELECT lTutari FROM tbSiparis WHERE lSiparisNo = 7"), 2))
        Assert.Equal(CDec(lNet), Math.Round(CDec(Satir(frm, 0)("lBrutTutar")), 2))
    End Sub

End Class
