Imports System.Data.SqlServerCe

Partial Public Class frm_tbSiparis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The user, the seller and the price type names, filled by Form_Main from My.Settings.
    ''' </summary>
    Public sKullanici As String
    Public sSaticiRumuzu As String
    Public sFiyat1 As String
    Public sFiyat2 As String
    Public sFiyat3 As String
    Public sFiyatA As String
    ''' <summary>
    ''' An imported line brings its own unit price (bIFiyati) or amount (bITutari).
    ''' </summary>
    Public bImport As Boolean
    Public bImport_Fiyat As Boolean
    Public bImport_Tutar As Boolean
    Public bIFiyati As Decimal
    Public bITutari As Decimal

    ' mevcut is the quantity being added; yeni stays True until the order's description is saved.
    Private mevcut As Decimal
    Private yeni As Boolean
    Private ds_stok As DataSet

    Private Sub frm_tbSiparis_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The user's permission for this form, on the central server: refused, the form closes.
        If Not yetki_kontrol(My.Settings.nKullaniciNo, Me.Name) Then
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Return
        End If
        ds_tbSiparis = New DataSet
        ds_tbSiparisToplam = New DataSet
        ds_tbDovizCinsi = KeyCode.sorgu("SELECT '' AS sDovizCinsi UNION SELECT DISTINCT sDovizCinsi FROM tbDovizKuru")
        dataload_tbFiyatTipi(0)

        ' The header: the customer's row with the order's own values and its description.
        Dim ds As DataSet = KeyCode.sorgu("SELECT tbFirma.nFirmaID, tbFirma.sKodu, tbFirma.sAciklama, tbFirma.sFiyatTipi, tbFirma.nOzelIskontosu, tbFirma.bListelendimi, " & _
                                          "@nSiparisTipi AS nSiparisTipi, @lSiparisNo AS lSiparisNo, @sSiparisiAlan AS sSiparisiAlan, @sSiparisiVeren AS sSiparisiVeren, " & _
                                          "A.sAciklama1, A.sAciklama2, A.sAciklama3, A.sAciklama4, A.sAciklama5 " & _
                                          "FROM tbFirma LEFT OUTER JOIN tbSiparisAciklamasi A ON A.nFirmaID = tbFirma.nFirmaID AND A.nSiparisTipi = @nSiparisTipi AND A.lSiparisNo = @lSiparisNo " & _
                                          "WHERE tbFirma.nFirmaID = @nFirmaID", _
                                          New SqlCeParameter("@nSiparisTipi", nSiparisTipi), New SqlCeParameter("@lSiparisNo", lSiparisNo), _
                                          New SqlCeParameter("@sSiparisiAlan", sSiparisiAlan), New SqlCeParameter("@sSiparisiVeren", sSiparisiVeren), _
                                          New SqlCeParameter("@nFirmaID", nFirmaID))
        ds.Tables(0).Columns.Add("dteSiparisTarihi", GetType(Date))
        dr_baslik = ds.Tables(0).Rows(0)
        dr_baslik("dteSiparisTarihi") = dteSiparisTarihi
        sFiyatTipi = dr_baslik("sFiyatTipi").ToString

        txt_dteFisTarihi.Value = dteSiparisTarihi
        txt_lFisNo.Value = lSiparisNo
        txt_sNot1.Text = dr_baslik("sAciklama1").ToString
        txt_sNot2.Text = dr_baslik("sAciklama2").ToString
        txt_sNot3.Text = dr_baslik("sAciklama3").ToString
        txt_sNot4.Text = dr_baslik("sAciklama4").ToString
        txt_sNot5.Text = dr_baslik("sAciklama5").ToString
        Dataload_tbFirma(dr_baslik("sKodu"))

        Dataload_tbSiparis(dteSiparisTarihi, nSiparisTipi, lSiparisNo, nFirmaID)
        ' Mono's DataGrid loses its rows when its bound table is cleared and filled again, so the
        ' grid lets go of the table as it is cleared; each load binds it again after its fill.
        AddHandler ds_tbSiparis.Tables(0).TableClearing, Sub() dg.DataSource = Nothing
        ' An order that has no lines here is shown from the central server, where it may be.
        If ds_tbSiparis.Tables(0).Rows.Count = 0 Then Dataload_tbSiparis_SQL(sorgu_tarih_mdy(dteSiparisTarihi), nSiparisTipi, lSiparisNo, nFirmaID)
        ' The names that the Başlık tab saved on the order's lines (sSiparisiAlan, 30 characters
        ' each) stand in for the ones Form_Main passed.
        If ds_tbSiparis.Tables(0).Rows.Count > 0 Then
            Dim sAdlar As String = ds_tbSiparis.Tables(0).Rows(0)("sSiparisiAlan").ToString
            dr_baslik("sSiparisiAlan") = Trim(Strings.Left(sAdlar, 30))
            dr_baslik("sSiparisiVeren") = Trim(Mid(sAdlar, 31))
        End If
        txt_sSiparisiAlan.Text = dr_baslik("sSiparisiAlan")
        txt_sSiparisiVeren.Text = dr_baslik("sSiparisiVeren")
        yeni = sorgu_sAciklama_kontrol(dteSiparisTarihi, nSiparisTipi, lSiparisNo, nFirmaID)
        Yuklendi = True
    End Sub

    ''' <summary>
    ''' Mono's Form validates every child control as it closes, the edit tab's boxes too, whose
    ''' Validating handlers compute with their empty text and end the program. Closing the order
    ''' validates none of them; each box is still validated as the user leaves it.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Enter in "Ekle" adds the typed stock code or barcode, optionally as quantity*code: "3*CAY001"
    ''' adds 3. An unknown code is reported and adds nothing.
    ''' </summary>
    Private Sub txt_sAra_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter And lbl_info.Text = "Ekle" Then
            Dim sKod As String = KeyCode.sorgu_miktar_kod(txt_sAra.Text, mevcut)
            If sKod Is Nothing Then Exit Sub

            ds_stok = KeyCode.sorgu("SELECT nStokID, sKodu, sAciklama, sModel, sRenkAdi, sBeden, sBarkod, sBirimCinsi1, nBirimCarpan, nKdvOrani, nIskontoYuzdesi, sDovizCinsi, sSinif5, " & _
                                    "ISNULL((SELECT lFiyat FROM tbStokFiyati F WHERE F.nStokID = tbStok.nStokID AND F.sFiyatTipi = @sFiyat1), 0) AS lFiyat1, " & _
                                    "ISNULL((SELECT lFiyat FROM tbStokFiyati F WHERE F.nStokID = tbStok.nStokID AND F.sFiyatTipi = @sFiyat2), 0) AS lFiyat2, " & _
                                    "ISNULL((SELECT lFiyat FROM tbStokFiyati F WHERE F.nStokID = tbStok.nStokID AND F.sFiyatTipi = @sFiyat3), 0) AS lFiyat3, " & _
                                    "ISNULL((SELECT lFiyat FROM tbStokFiyati F WHERE F.nStokID = tbStok.nStokID AND F.sFiyatTipi = @sFiyatA), 0) AS lAlis, " & _
                                    "ISNULL((SELECT lFiyat FROM tbStokFiyati F WHERE F.nStokID = tbStok.nStokID AND F.sFiyatTipi = @sFiyatM), 0) AS lMaliyet, " & _
                                    "ISNULL((SELECT lFiyat FROM tbStokFiyati F WHERE F.nStokID = tbStok.nStokID AND F.sFiyatTipi = @sOzel), 0) AS lOzelFiyat " & _
                                    "FROM tbStok WHERE sKodu = @sKod OR sBarkod = @sKod OR nStokID IN (SELECT nStokID FROM tbStokBarkodu WHERE sBarkod = @sKod)", _
                                    New SqlCeParameter("@sFiyat1", sFiyat1), New SqlCeParameter("@sFiyat2", sFiyat2), New SqlCeParameter("@sFiyat3", sFiyat3), _
                                    New SqlCeParameter("@sFiyatA", sFiyatA), New SqlCeParameter("@sFiyatM", My.Settings.sFiyatM), _
                                    New SqlCeParameter("@sOzel", dr_baslik("sFiyatTipi").ToString), New SqlCeParameter("@sKod", sKod))
            If ds_stok.Tables(0).Rows.Count = 0 Then
                MsgBox("Stok Bulunamadı: " & sKod, MsgBoxStyle.Information, "Uyarı")
            Else
                ' Mono's DataGrid loses its current cell when the first row goes into an empty
                ' bound table, so the grid is bound again after that row.
                If ds_tbSiparis.Tables(0).Rows.Count = 0 Then dg.DataSource = Nothing
                satir_ekle_stok_tek()
                dg.DataSource = ds_tbSiparis.Tables(0)
                ' A new line is saved without refreshing the totals, so they are read here.
                Dataload_tbYekun(dteSiparisTarihi, nSiparisTipi, lSiparisNo, nFirmaID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Readies the entry box for the next stock code.
    ''' </summary>
    Private Sub satir_kontrol()
        lbl_info.Text = "Ekle"
        btn_degistir.Enabled = False
        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        txt_sAra.Enabled = True
        txt_sAra.Text = ""
        txt_sAra.Focus()
    End Sub

    ''' <summary>
    ''' The current line's stock and its stock on hand in the depot, in the grid's caption.
    ''' </summary>
    Private Sub satir_info()
        Dim dr As DataRow = ds_tbSiparis.Tables(0).Rows(dg.CurrentRowIndex)
        Dim lMevcut As Decimal = sorgu_sayi(KeyCode.sorgu_deger("SELECT SUM(lGirisMiktar1 - lCikisMiktar1) FROM tbStokFisiDetayi WHERE nStokID = @nStokID AND sDepo = @sDepo", _
                                                                New SqlCeParameter("@nStokID", dr("nStokID")), New SqlCeParameter("@sDepo", sDepo)), 0)
        dg.CaptionText = dr("sKodu") & " " & dr("sAciklama") & " / Mevcut: " & Format(lMevcut, "#,0.###")
    End Sub

    ''' <summary>
    ''' The customer's name and balance (debit less credit in tbFirmaHareketi), in the form's caption.
    ''' </summary>
    Private Sub Dataload_tbFirma(ByVal sFirmaKodu As String)
        Dim dr As DataRow = KeyCode.sorgu("SELECT tbFirma.sAciklama, ISNULL(SUM(H.lBorcTutar - H.lAlacakTutar), 0) AS lBakiye " & _
                                          "FROM tbFirma LEFT OUTER JOIN tbFirmaHareketi H ON H.nFirmaID = tbFirma.nFirmaID WHERE tbFirma.sKodu = @sKodu GROUP BY tbFirma.sAciklama", _
                                          New SqlCeParameter("@sKodu", sFirmaKodu)).Tables(0).Rows(0)
        Me.Text = dr("sAciklama") & " / Bakiye: " & FormatNumber(dr("lBakiye"), 2)
    End Sub

    ''' <summary>
    ''' The price types into ds_FiyatTipi, and the stock's units into ds_BirimSet: sBirimCinsi1
    ''' counts 1 and sBirimCinsi2 nBirimCarpan.
    ''' </summary>
    Private Sub dataload_tbFiyatTipi(ByVal nStokID As Long)
        ds_FiyatTipi = KeyCode.sorgu("SELECT sFiyatTipi, sAciklama FROM tbFiyatTipi ORDER BY sFiyatTipi")
        ds_BirimSet = KeyCode.sorgu("SELECT sBirimCinsi1 AS sBirimCinsi, 1.0 AS nBirimCarpan FROM tbStok WHERE nStokID = @nStokID " & _
                                    "UNION ALL SELECT sBirimCinsi2, nBirimCarpan FROM tbStok WHERE nStokID = @nStokID AND sBirimCinsi2 <> ''", _
                                    New SqlCeParameter("@nStokID", nStokID))
    End Sub

    ''' <summary>
    ''' The currency's latest rate; 0 where it has none.
    ''' </summary>
    Private Function sorgu_lDovizKuru(ByVal sDovizCinsi As String) As Decimal
        Return sorgu_sayi(KeyCode.sorgu_deger("SELECT TOP 1 lKur FROM tbDovizKuru WHERE sDovizCinsi = @sDovizCinsi ORDER BY dteKurTarihi DESC", _
                                              New SqlCeParameter("@sDovizCinsi", Trim(sDovizCinsi))), 0)
    End Function

    ''' <summary>
    ''' A stock's price for a price type; 0 where it has none.
    ''' </summary>
    Private Function sorgu_stok_fiyat(ByVal sFiyatTipi As String, ByVal nStokID As Long) As Decimal
        Return sorgu_sayi(KeyCode.sorgu_deger("SELECT lFiyat FROM tbStokFiyati WHERE nStokID = @nStokID AND sFiyatTipi = @sFiyatTipi", _
                                              New SqlCeParameter("@nStokID", nStokID), New SqlCeParameter("@sFiyatTipi", Trim(sFiyatTipi))), 0)
    End Function

    ''' <summary>
    ''' True where the order has no description row yet.
    ''' </summary>
    Private Function sorgu_sAciklama_kontrol(ByVal dteSiparisTarihi As String, ByVal nSiparisTipi As Integer, ByVal lSiparisNo As Long, ByVal nFirmaID As Long) As Boolean
        Return sorgu_sayi(KeyCode.sorgu_deger("SELECT COUNT(*) FROM tbSiparisAciklamasi WHERE nSiparisTipi = @nSiparisTipi AND lSiparisNo = @lSiparisNo AND nFirmaID = @nFirmaID", _
                                              New SqlCeParameter("@nSiparisTipi", nSiparisTipi), New SqlCeParameter("@lSiparisNo", lSiparisNo), _
                                              New SqlCeParameter("@nFirmaID", nFirmaID)), 0) = 0
    End Function

    ''' <summary>
    ''' Inserts the line under the next nSiparisID and returns that ID.
    ''' </summary>
    Private Function tbSiparis_kaydet_yeni(ByVal nSiparisID As Long, ByVal nSiparisTipi As Long, ByVal lSiparisNo As Long, ByVal nFirmaID As Long, ByVal nStokID As Long, ByVal dteSiparisTarihi As String, ByVal dteTeslimTarihi As String, ByVal sSiparisIslem As String, ByVal nReceteNo As Long, ByVal sSiparisiAlan As String, ByVal sSiparisiVeren As String, ByVal sFiyatTipi As String, ByVal lMiktari As Decimal, ByVal lFiyati As Decimal, ByVal lTutari As Decimal, ByVal sAsortiTipi As String, ByVal sAsortiMiktari As String, ByVal nKdvOrani As Long, ByVal nIskontoYuzdesi As Long, ByVal lIskontosuzTutari As Decimal, ByVal sKullaniciAdi As String, ByVal dteKayitTarihi As Date, ByVal bKapandimi As Integer, ByVal lReserveMiktari As Decimal, ByVal sHangiUygulama As String, ByVal nPartiID As Long, ByVal sSatirAciklama As String, ByVal nValorGun As Long, ByVal sDovizCinsi As String, ByVal lDovizFiyati As Decimal, ByVal lDovizKuru As Decimal, ByVal sSaticiRumuzu As String, ByVal sDepo As String, ByVal sBirimCinsi As String, ByVal lBirimMiktar As Decimal, ByVal sAmbalaj As String) As Long
        nSiparisID = sorgu_nSiparisIDS()
        KeyCode.sorgu_calistir("INSERT INTO tbSiparis (nSiparisID) VALUES (@nSiparisID)", New SqlCeParameter("@nSiparisID", nSiparisID))
        tbSiparis_kaydet_duzelt(nSiparisID, nSiparisTipi, lSiparisNo, nFirmaID, nStokID, dteSiparisTarihi, dteTeslimTarihi, sSiparisIslem, nReceteNo, sSiparisiAlan, sSiparisiVeren, sFiyatTipi, lMiktari, lFiyati, lTutari, sAsortiTipi, sAsortiMiktari, nKdvOrani, nIskontoYuzdesi, lIskontosuzTutari, sKullaniciAdi, dteKayitTarihi, bKapandimi, lReserveMiktari, sHangiUygulama, nPartiID, sSatirAciklama, nValorGun, sDovizCinsi, lDovizFiyati, lDovizKuru, sSaticiRumuzu, sDepo, sBirimCinsi, lBirimMiktar, sAmbalaj)
        Return nSiparisID
    End Function

    ''' <summary>
    ''' Writes every value of the line nSiparisID.
    ''' </summary>
    Private Sub tbSiparis_kaydet_duzelt(ByVal nSiparisID As Long, ByVal nSiparisTipi As Long, ByVal lSiparisNo As Long, ByVal nFirmaID As Long, ByVal nStokID As Long, ByVal dteSiparisTarihi As String, ByVal dteTeslimTarihi As String, ByVal sSiparisIslem As String, ByVal nReceteNo As Long, ByVal sSiparisiAlan As String, ByVal sSiparisiVeren As String, ByVal sFiyatTipi As String, ByVal lMiktari As Decimal, ByVal lFiyati As Decimal, ByVal lTutari As Decimal, ByVal sAsortiTipi As String, ByVal sAsortiMiktari As String, ByVal nKdvOrani As Long, ByVal nIskontoYuzdesi As Long, ByVal lIskontosuzTutari As Decimal, ByVal sKullaniciAdi As String, ByVal dteKayitTarihi As Date, ByVal bKapandimi As Integer, ByVal lReserveMiktari As Decimal, ByVal sHangiUygulama As String, ByVal nPartiID As Long, ByVal sSatirAciklama As String, ByVal nValorGun As Long, ByVal sDovizCinsi As String, ByVal lDovizFiyati As Decimal, ByVal lDovizKuru As Decimal, ByVal sSaticiRumuzu As String, ByVal sDepo As String, ByVal sBirimCinsi As String, ByVal lBirimMiktar As Decimal, ByVal sAmbalaj As String)
        Dim alanlar() As String = {"nSiparisTipi", "lSiparisNo", "nFirmaID", "nStokID", "dteSiparisTarihi", "dteTeslimTarihi", "sSiparisIslem", "nReceteNo", "sSiparisiAlan", "sSiparisiVeren", "sFiyatTipi", "lMiktari", "lFiyati", "lTutari", "sAsortiTipi", "sAsortiMiktari", "nKdvOrani", "nIskontoYuzdesi", "lIskontosuzTutari", "sKullaniciAdi", "dteKayitTarihi", "bKapandimi", "lReserveMiktari", "sHangiUygulama", "nPartiID", "sSatirAciklama", "nValorGun", "sDovizCinsi", "lDovizFiyati", "lDovizKuru", "sSaticiRumuzu", "sDepo", "sBirimCinsi", "lBirimMiktar", "sAmbalaj"}
        Dim degerler() As Object = {nSiparisTipi, lSiparisNo, nFirmaID, nStokID, dteSiparisTarihi, dteTeslimTarihi, sSiparisIslem, nReceteNo, sSiparisiAlan, sSiparisiVeren, sFiyatTipi, lMiktari, lFiyati, lTutari, sAsortiTipi, sAsortiMiktari, nKdvOrani, nIskontoYuzdesi, lIskontosuzTutari, sKullaniciAdi, dteKayitTarihi, bKapandimi, lReserveMiktari, sHangiUygulama, nPartiID, sSatirAciklama, nValorGun, sDovizCinsi, lDovizFiyati, lDovizKuru, sSaticiRumuzu, sDepo, sBirimCinsi, lBirimMiktar, sAmbalaj}
        Dim parametreler As New List(Of SqlCeParameter)
        parametreler.Add(New SqlCeParameter("@nSiparisID", nSiparisID))
        For i As Integer = 0 To alanlar.Length - 1
            parametreler.Add(New SqlCeParameter("@" & alanlar(i), degerler(i)))
            alanlar(i) = alanlar(i) & " = @" & alanlar(i)
        Next
        KeyCode.sorgu_calistir("UPDATE tbSiparis SET " & Join(alanlar, ", ") & " WHERE nSiparisID = @nSiparisID", parametreler.ToArray)
    End Sub

    Private Sub tbSiparis_Aciklamasi_kaydet_yeni(ByVal nSiparisTipi As Integer, ByVal lSiparisNo As Long, ByVal nFirmaID As Long, ByVal sAciklama1 As String, ByVal sAciklama2 As String, ByVal sAciklama3 As String, ByVal sAciklama4 As String, ByVal sAciklama5 As String)
        KeyCode.sorgu_calistir("INSERT INTO tbSiparisAciklamasi (nSiparisTipi, lSiparisNo, nFirmaID, sAciklama1, sAciklama2, sAciklama3, sAciklama4, sAciklama5) " & _
                               "VALUES (@nSiparisTipi, @lSiparisNo, @nFirmaID, @sAciklama1, @sAciklama2, @sAciklama3, @sAciklama4, @sAciklama5)", _
                               aciklama_parametreleri(nSiparisTipi, lSiparisNo, nFirmaID, sAciklama1, sAciklama2, sAciklama3, sAciklama4, sAciklama5))
    End Sub

    Private Sub tbSiparis_aciklamasi_kaydet_duzelt(ByVal nFirmaID As Long, ByVal nSiparisTipi As Integer, ByVal lSiparisNo As Long, ByVal sAciklama1 As String, ByVal sAciklama2 As String, ByVal sAciklama3 As String, ByVal sAciklama4 As String, ByVal sAciklama5 As String)
        KeyCode.sorgu_calistir("UPDATE tbSiparisAciklamasi SET sAciklama1 = @sAciklama1, sAciklama2 = @sAciklama2, sAciklama3 = @sAciklama3, sAciklama4 = @sAciklama4, sAciklama5 = @sAciklama5 " & _
                               "WHERE nSiparisTipi = @nSiparisTipi AND lSiparisNo = @lSiparisNo AND nFirmaID = @nFirmaID", _
                               aciklama_parametreleri(nSiparisTipi, lSiparisNo, nFirmaID, sAciklama1, sAciklama2, sAciklama3, sAciklama4, sAciklama5))
    End Sub

    Private Function aciklama_parametreleri(ByVal nSiparisTipi As Integer, ByVal lSiparisNo As Long, ByVal nFirmaID As Long, ByVal ParamArray sAciklama() As String) As SqlCeParameter()
        Dim parametreler As New List(Of SqlCeParameter)
        parametreler.Add(New SqlCeParameter("@nSiparisTipi", nSiparisTipi))
        parametreler.Add(New SqlCeParameter("@lSiparisNo", lSiparisNo))
        parametreler.Add(New SqlCeParameter("@nFirmaID", nFirmaID))
        For i As Integer = 0 To sAciklama.Length - 1
            parametreler.Add(New SqlCeParameter("@sAciklama" & (i + 1), If(sAciklama(i), "")))
        Next
        Return parametreler.ToArray
    End Function

    ''' <summary>
    ''' Moves the order's lines and description from the old type, number and date to the new
    ''' ones, with the new names on every line.
    ''' </summary>
    Private Sub tbSiparis_baslik_kaydet_duzelt(ByVal nFirmaID As Long, ByVal nSiparisTipi As Integer, ByVal lSiparisNo As Long, ByVal dteSiparisTarihi As Date, ByVal sSiparisiAlan As String, ByVal sSiparisiVeren As String, ByVal nSiparisTipi_eski As Integer, ByVal lSiparisNo_eski As Long, ByVal dteSiparisTarihi_eski As Date)
        Dim parametreler() As SqlCeParameter = {New SqlCeParameter("@nFirmaID", nFirmaID), New SqlCeParameter("@nSiparisTipi", nSiparisTipi), _
                                                New SqlCeParameter("@lSiparisNo", lSiparisNo), New SqlCeParameter("@dteSiparisTarihi", dteSiparisTarihi), _
                                                New SqlCeParameter("@sSiparisiAlan", degeruzunlukkontrol(Trim(sSiparisiAlan), 30) & degeruzunlukkontrol(Trim(sSiparisiVeren), 30)), _
                                                New SqlCeParameter("@nSiparisTipi_eski", nSiparisTipi_eski), New SqlCeParameter("@lSiparisNo_eski", lSiparisNo_eski), _
                                                New SqlCeParameter("@dteSiparisTarihi_eski", dteSiparisTarihi_eski)}
        KeyCode.sorgu_calistir("UPDATE tbSiparis SET nSiparisTipi = @nSiparisTipi, lSiparisNo = @lSiparisNo, dteSiparisTarihi = @dteSiparisTarihi, sSiparisiAlan = @sSiparisiAlan " & _
                               "WHERE nFirmaID = @nFirmaID AND nSiparisTipi = @nSiparisTipi_eski AND lSiparisNo = @lSiparisNo_eski AND dteSiparisTarihi = @dteSiparisTarihi_eski", parametreler)
        KeyCode.sorgu_calistir("UPDATE tbSiparisAciklamasi SET nSiparisTipi = @nSiparisTipi, lSiparisNo = @lSiparisNo " & _
                               "WHERE nFirmaID = @nFirmaID AND nSiparisTipi = @nSiparisTipi_eski AND lSiparisNo = @lSiparisNo_eski", parametreler)
    End Sub

    ''' <summary>
    ''' Shows the rows of a query on the current line's stock (@nStokID), one a line.
    ''' </summary>
    Private Sub stok_goster(ByVal sBaslik As String, ByVal query As String)
        If ds_tbSiparis.Tables(0).Rows.Count > 0 Then
            Dim dr As DataRow = ds_tbSiparis.Tables(0).Rows(dg.CurrentRowIndex)
            Dim sMetin As String = dr("sKodu") & " " & dr("sAciklama")
            For Each satir As DataRow In KeyCode.sorgu(query, New SqlCeParameter("@nStokID", dr("nStokID"))).Tables(0).Rows
                sMetin &= vbCrLf & Join(Array.ConvertAll(satir.ItemArray, Function(o) o.ToString), "  ")
            Next
            MsgBox(sMetin, MsgBoxStyle.Information, sBaslik)
        End If
    End Sub

    Private Sub Stok_Fiyatlandir()
        stok_goster("Fiyatlar", "SELECT sFiyatTipi, lFiyat FROM tbStokFiyati WHERE nStokID = @nStokID ORDER BY sFiyatTipi")
    End Sub

    Private Sub Stok_hareketleri()
        stok_goster("Hareketler", "SELECT dteFisTarihi, sFisTipi, sDepo, lGirisMiktar1, lCikisMiktar1 FROM tbStokFisiDetayi WHERE nStokID = @nStokID ORDER BY dteFisTarihi")
    End Sub

    Private Sub Stok_Envanter()
        stok_goster("Envanter", "SELECT sDepo, SUM(lGirisMiktar1 - lCikisMiktar1) AS lMevcut FROM tbStokFisiDetayi WHERE nStokID = @nStokID GROUP BY sDepo ORDER BY sDepo")
    End Sub

End Class
