Imports System.Reflection

''' <summary>
''' The rules the label request slip rests on: its numbering, merging a scanned code into its
''' line, and the count's figures (CAY001 has 102 on hand in D001).
''' </summary>
<Collection("Merkez")>
Public Class TalepKuralTests
    Inherits SiparisOrtami

    ''' <summary>
    ''' Hands the shared central-server fixture to SiparisOrtami, which builds a fresh local
    ''' database for each test and points the connection setting at that server.
    ''' </summary>
    Public Sub New(ByVal merkez As MerkezSunucusu)
        MyBase.New(merkez)
    End Sub

    <Theory>
    <InlineData("A-000041", 0, "000042")>
    <InlineData("A-000041", 1, "000041")>
    <InlineData("999999", 0, "100000")>
    <InlineData("", 0, "000001")>
    Public Sub Belge_numarasi_harfleri_atar_arttirir_ve_alti_haneye_tamamlar(ByVal belgeno As String, ByVal islem As Integer, ByVal beklenen As String)
        Using frm As New frm_tbTalep
            ' belgeno_kontrol is non-public, so it is reached by reflection; with islem 0 the
            ' digits of A-000041 are kept and raised by one to 000042, with 1 they are only
            ' padded, and an empty number starts at 000001.
            Dim kontrol As MethodInfo = GetType(frm_tbTalep).GetMethod("belgeno_kontrol", BindingFlags.Instance Or BindingFlags.NonPublic)
            Assert.Equal(beklenen, kontrol.Invoke(frm, {belgeno, islem}))
        End Using
    End Sub

    ''' <summary>
    ''' With merging on, CAY001's barcode lands in the line its code opened, so 2 + 1 gives one line
    ''' of 3 with 2 labels; with merging off each scan keeps its own line with one label.
    ''' </summary>
    <Theory>
    <InlineData(True, New Double() {3}, New Integer() {2})>
    <InlineData(False, New Double() {2, 1}, New Integer() {1, 1})>
    Public Sub Birlestir_isaretliyse_ayni_kod_satirina_eklenir_ve_etiketi_artar(ByVal birlestir As Boolean, ByVal miktarlar() As Double, ByVal etiketler() As Integer)
        Dim frm As frm_tbTalep = Talep_ac()
        frm.sec_bBirlestir.Checked = birlestir
        Ekle(frm, "2*CAY001")
        Ekle(frm, "8690000000011")

        Dim kayit As DataTable = KeyCode.sorgu("SELECT MIKTAR, ETIKET FROM ASTOKETIKETTALEPDETAY ORDER BY IND").Tables(0)
        Assert.Equal(miktarlar, kayit.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("MIKTAR"))))
        Assert.Equal(etiketler, kayit.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ETIKET"))))
        Assert.Equal(miktarlar.Length, frm.dg.DataSource.Rows.Count)
    End Sub

    <Fact>
    Public Sub Sayimda_fiyat2_eldeki_fiyat3_sayilan_eksi_eldeki()
        Dim frm As frm_tbTalep = Talep_ac(sayim:=True)
        frm.sec_bBirlestir.Checked = True
        Ekle(frm, "2*CAY001")
        ' In a count, FIYAT2 holds the 102 on hand and FIYAT3 the counted amount minus that, 2 -
        ' 102 = -100; after the quantity is set to 110 and one more CAY001 merges in, 111 - 102 =
        ' 9.
        Assert.Equal({102D, -100D}, {CDec(Satir(frm, 0)("FIYAT2")), CDec(Satir(frm, 0)("FIYAT3"))})

        Hucre(frm, 0, 3, "110")
        frm.dg.CurrentCell = New DataGridCell(0, 0)
        Ekle(frm, "CAY001")
        Dim dr As DataRow = KeyCode.sorgu("SELECT * FROM ASTOKETIKETTALEPDETAY").Tables(0).Rows(0)
        Assert.Equal({111D, 102D, 9D}, {CDec(dr("MIKTAR")), CDec(dr("FIYAT2")), CDec(dr("FIYAT3"))})
        ' A count slip is titled Sayım Fişi and its process choice is locked.
        Assert.Equal("Sayım Fişi", frm.Label1.Text)
        Assert.False(frm.sec_sIslem.Enabled)
    End Sub

End Class
