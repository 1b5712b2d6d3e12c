Imports System.Data.SqlServerCe
Imports Etiket = MobilePrinter.BarcodePrinter

Partial Public Class frm_tbTalep
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The depots and price types for the header and the line editor; a new slip (belgeind 0)
    ''' gets its number and header row through baslik, an existing one is loaded.
    ''' </summary>
    Private Sub frm_tbTalep_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ds_depo = KeyCode.sorgu("SELECT sDepo, sAciklama FROM tbDepo ORDER BY sDepo")
        ds_FiyatTipi = KeyCode.sorgu("SELECT sFiyatTipi, sAciklama FROM tbFiyatTipi ORDER BY sFiyatTipi")
        ' Each header combo gets its own view, so that choosing in one moves no other.
        sec_sDepo.DataSource = New DataView(ds_depo.Tables(0))
        sec_sDepo.ValueMember = "sDepo"
        sec_sDepo.DisplayMember = "sDepo"
        sec_sTDepo.DataSource = New DataView(ds_depo.Tables(0))
        sec_sTDepo.ValueMember = "sDepo"
        sec_sTDepo.DisplayMember = "sDepo"
        If belgeind = 0 Then
            baslik()
        Else
            dataload_baslik()
        End If
        yuklendi = True
    End Sub

    ''' <summary>
    ''' Inserts a header and returns its IND.
    ''' </summary>
    Private Function baslik_kaydet_yeni(ByVal TARIH As DateTime, ByVal BELGENO As String, ByVal ACIKLAMA As String, ByVal KOD1 As String, ByVal KOD2 As String, ByVal KOD3 As String, ByVal KOD4 As String, ByVal KOD5 As String, ByVal SONUC As String, ByVal DEPO As String, ByVal TDEPO As String, ByVal FISTIPI As String, ByVal AKTIF As Byte, ByVal TRANSFER As Byte) As Int64
        Return KeyCode.sorgu_ekle("INSERT INTO ASTOKETIKETTALEPBASLIK (TARIH, BELGENO, ACIKLAMA, KOD1, KOD2, KOD3, KOD4, KOD5, SONUC, DEPO, TDEPO, FISTIPI, AKTIF, TRANSFER, HESAPNO, HESAPADI) " & _
                                  "VALUES (@TARIH, @BELGENO, @ACIKLAMA, @KOD1, @KOD2, @KOD3, @KOD4, @KOD5, @SONUC, @DEPO, @TDEPO, @FISTIPI, @AKTIF, @TRANSFER, 0, '')", _
                                  New SqlCeParameter("@TARIH", sorgu_tarih_mdy(TARIH)), New SqlCeParameter("@BELGENO", If(BELGENO, "")), New SqlCeParameter("@ACIKLAMA", If(ACIKLAMA, "")), _
                                  New SqlCeParameter("@KOD1", If(KOD1, "")), New SqlCeParameter("@KOD2", If(KOD2, "")), New SqlCeParameter("@KOD3", If(KOD3, "")), _
                                  New SqlCeParameter("@KOD4", If(KOD4, "")), New SqlCeParameter("@KOD5", If(KOD5, "")), New SqlCeParameter("@SONUC", If(SONUC, "")), _
                                  New SqlCeParameter("@DEPO", If(DEPO, "")), New SqlCeParameter("@TDEPO", If(TDEPO, "")), New SqlCeParameter("@FISTIPI", If(FISTIPI, "")), _
                                  New SqlCeParameter("@AKTIF", AKTIF), New SqlCeParameter("@TRANSFER", TRANSFER))
    End Function

    ''' <summary>
    ''' Inserts a line of the slip and returns its IND.
    ''' </summary>
    Private Function hareket_kaydet_yeni(ByVal EVRAKNO As Int64, ByVal STOKNO As Int64, ByVal STOKKODU As String, ByVal MALINCINSI As String, ByVal BARCODE As String, ByVal RENK As String, ByVal BEDEN As String, ByVal MODEL As String, ByVal ETIKET As String, ByVal ACIKLAMA As String, ByVal DEPO As String, ByVal MIKTAR As Decimal, ByVal sFiyatTipi As String, ByVal FIYAT1 As Decimal, ByVal FIYAT2 As Decimal, ByVal FIYAT3 As Decimal) As Int64
        Return KeyCode.sorgu_ekle("INSERT INTO ASTOKETIKETTALEPDETAY (EVRAKNO, STOKNO, STOKKODU, MALINCINSI, BARCODE, RENK, BEDEN, MODEL, ETIKET, ACIKLAMA, DEPO, MIKTAR, sFiyatTipi, FIYAT1, FIYAT2, FIYAT3) " & _
                                  "VALUES (@EVRAKNO, @STOKNO, @STOKKODU, @MALINCINSI, @BARCODE, @RENK, @BEDEN, @MODEL, @ETIKET, @ACIKLAMA, @DEPO, @MIKTAR, @sFiyatTipi, @FIYAT1, @FIYAT2, @FIYAT3)", _
                                  New SqlCeParameter("@EVRAKNO", EVRAKNO), New SqlCeParameter("@STOKNO", STOKNO), New SqlCeParameter("@STOKKODU", If(STOKKODU, "")), _
                                  New SqlCeParameter("@MALINCINSI", If(MALINCINSI, "")), New SqlCeParameter("@BARCODE", If(BARCODE, "")), New SqlCeParameter("@RENK", If(RENK, "")), _
                                  New SqlCeParameter("@BEDEN", If(BEDEN, "")), New SqlCeParameter("@MODEL", If(MODEL, "")), New SqlCeParameter("@ETIKET", If(ETIKET, "")), _
                                  New SqlCeParameter("@ACIKLAMA", If(ACIKLAMA, "")), New SqlCeParameter("@DEPO", If(DEPO, "")), New SqlCeParameter("@MIKTAR", MIKTAR), _
                                  New SqlCeParameter("@sFiyatTipi", If(sFiyatTipi, "")), New SqlCeParameter("@FIYAT1", FIYAT1), New SqlCeParameter("@FIYAT2", FIYAT2), _
                                  New SqlCeParameter("@FIYAT3", FIYAT3))
    End Function

    ''' <summary>
    ''' The header of belgeind with its account's code, name, address and tax office, into the
    ''' header fields; then the slip's lines into the grid.
    ''' </summary>
    Private Sub dataload_baslik()
        ds_baslik = KeyCode.sorgu("SELECT B.*, ISNULL(F.sKodu, '') AS sKodu, ISNULL(F.sAciklama, '') AS sAciklama, ISNULL(F.sAdres1, '') AS sAdres1, ISNULL(F.sAdres2, '') AS sAdres2, " & _
                                  "ISNULL(F.sVergiDairesi, '') AS sVergiDairesi, ISNULL(F.sVergiNo, '') AS sVergiNo " & _
                                  "FROM ASTOKETIKETTALEPBASLIK B LEFT OUTER JOIN tbFirma F ON F.nFirmaID = B.HESAPNO WHERE B.IND = @IND", New SqlCeParameter("@IND", belgeind))
        dr_baslik = ds_baslik.Tables(0).Rows(0)
        txt_dteFisTarihi.Value = dr_baslik("TARIH")
        txt_lFisNo.Value = Val(dr_baslik("BELGENO").ToString)
        txt_sNot.Text = dr_baslik("ACIKLAMA").ToString
        txt_sNot1.Text = dr_baslik("KOD1").ToString
        txt_sNot2.Text = dr_baslik("KOD2").ToString
        txt_sNot3.Text = dr_baslik("KOD3").ToString
        txt_sNot4.Text = dr_baslik("KOD4").ToString
        txt_sNot5.Text = dr_baslik("KOD5").ToString
        sec_sDepo.SelectedValue = dr_baslik("DEPO").ToString
        sec_sTDepo.SelectedValue = dr_baslik("TDEPO").ToString
        sec_sIslem.Text = dr_baslik("SONUC").ToString
        ds_hareket = KeyCode.sorgu("SELECT * FROM ASTOKETIKETTALEPDETAY WHERE EVRAKNO = @EVRAKNO ORDER BY IND", New SqlCeParameter("@EVRAKNO", belgeind))
        dg.DataSource = ds_hareket.Tables(0)
        toplam_hesapla()
    End Sub

    ''' <summary>
    ''' Saves line nSatir (-1: the grid's current row) and refreshes the status line. In a count,
    ''' FIYAT3 follows the counted quantity: counted minus on hand (FIYAT2).
    ''' </summary>
    Private Sub tutar_hesapla(ByVal nSatir As Integer)
        If nSatir = -1 Then nSatir = dg.CurrentRowIndex
        Dim dr As DataRow = ds_hareket.Tables(0).Rows(nSatir)
        If sIslem = "Sayım..." Then dr("FIYAT3") = dr("MIKTAR") - dr("FIYAT2")
        hareket_kaydet_degistir(dr("IND"), dr("EVRAKNO"), dr("STOKNO"), dr("STOKKODU").ToString, dr("MALINCINSI").ToString, dr("BARCODE").ToString, dr("RENK").ToString, dr("BEDEN").ToString, dr("MODEL").ToString, dr("ETIKET").ToString, dr("ACIKLAMA").ToString, dr("DEPO").ToString, dr("MIKTAR"), dr("sFiyatTipi").ToString, dr("FIYAT1"), dr("FIYAT2"), dr("FIYAT3"))
        toplam_hesapla()
    End Sub

    ''' <summary>
    ''' Enter in "Ekle" adds the scanned stock code or barcode, optionally as quantity*code: "2*CAY001"
    ''' adds 2. A code that isn't found opens the stock picker with the text.
    ''' </summary>
    Private Sub txt_sAra_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter And lbl_info.Text = "Ekle" Then
            Dim sKod As String = KeyCode.sorgu_miktar_kod(txt_sAra.Text, mevcut)
            If sKod Is Nothing Then Exit Sub
            ds_stok = frm_Stok_Liste.sorgu_stok("sKodu = @sAra OR sBarkod = @sAra OR nStokID IN (SELECT nStokID FROM tbStokBarkodu WHERE sBarkod = @sAra)", sKod, sFiyat1, sFiyat2, sFiyat3)
            If ds_stok.Tables(0).Rows.Count = 0 Then
                satir_ekle_stok(False, sKod)
            Else
                satir_ekle_stok_tek(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the current cell in the editor, as satir_degistir then writes it back: quantities,
    ''' prices and the note in txt_sAra; the label count, depot and price type in sec_sKod. The
    ''' code, name, unit and barcode columns and the grid's empty row return the editor to "Ekle".
    ''' </summary>
    Private Sub dg_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim nKolon As Integer = dg.CurrentCell.ColumnNumber
        If dg.CurrentRowIndex >= ds_hareket.Tables(0).Rows.Count Then nKolon = 0
        Dim kolon As DataGridColumnStyle = dg.TableStyles(0).GridColumnStyles(nKolon)
        Dim deger As Object = Nothing
        If nKolon <> 0 Then deger = ds_hareket.Tables(0).Rows(dg.CurrentRowIndex)(kolon.MappingName)
        Select Case nKolon
            Case 3 To 6, 8
                lbl_info.Text = kolon.HeaderText & ":"
                txt_sAra.Text = deger.ToString
                sec_sKod.Visible = False
                txt_sAra.Visible = True
            Case 7, 9, 10
                lbl_info.Text = kolon.HeaderText & ":"
                sec_sKod.Visible = True
                txt_sAra.Visible = False
                sec_sKod.DataSource = Nothing
                If nKolon = 7 Then
                    ' The counts 1 to 99, typed as the line's ETIKET, so that its value selects.
                    Dim etiketler As New DataTable
                    etiketler.Columns.Add("ETIKET", ds_hareket.Tables(0).Columns("ETIKET").DataType)
                    For i As Integer = 1 To 99
                        etiketler.Rows.Add(i)
                    Next
                    sec_sKod.DataSource = etiketler
                    sec_sKod.ValueMember = "ETIKET"
                    sec_sKod.DisplayMember = "ETIKET"
                ElseIf nKolon = 9 Then
                    sec_sKod.DataSource = ds_depo.Tables(0)
                    sec_sKod.ValueMember = "sDepo"
                    sec_sKod.DisplayMember = "sDepo"
                Else
                    sec_sKod.DataSource = ds_FiyatTipi.Tables(0)
                    sec_sKod.ValueMember = "sFiyatTipi"
                    sec_sKod.DisplayMember = "sFiyatTipi"
                End If
                sec_sKod.SelectedValue = deger
            Case Else
                lbl_info.Text = "Ekle"
                txt_sAra.Text = ""
                sec_sKod.Visible = False
                txt_sAra.Visible = True
        End Select
        txt_sAra.Enabled = True
        btn_degistir.Enabled = lbl_info.Text <> "Ekle"
        bSayisal = nKolon >= 3 And nKolon <= 6
    End Sub

    Private Sub btn_degistir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        satir_degistir()
    End Sub

    Private Sub baslik_alani_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        baslik_degistir()
    End Sub

    ''' <summary>
    ''' Each line's ETIKET labels (name; code and FIYAT1; barcode) on the label printer at
    ''' sec_sComPort, with MobilePrinter's commands over Bluetooth.
    ''' </summary>
    Private Sub yazdir()
        Dim yazici As New MobilePrinter.Connectivity.Bluetooth
        If Not yazici.Connect(sec_sComPort.Text, sec_sComPort.Text, MobilePrinter.ShowConnectedPrinterName.NO) Then Exit Sub
        Etiket.SystemSetup.ClearCommandBuffer()
        Etiket.SystemSetup.Unit(MobilePrinter.MeasurementUnitSystem.mm, Etiket.PrinterResolution.dpi203)
        Etiket.SystemSetup.LabelSetup(50, 30, MobilePrinter.SensorType.Gap, 2, 0, 4, 8)
        For Each dr As DataRow In ds_hareket.Tables(0).Rows
            Etiket.SystemSetup.ClearImageBuffer()
            Etiket.Drawing.Text(2, 2, MobilePrinter.PrinterFontType.Font2, MobilePrinter.Rotation.Rotation0, 1, 1, dr("MALINCINSI").ToString)
            Etiket.Drawing.Text(2, 7, MobilePrinter.PrinterFontType.Font2, MobilePrinter.Rotation.Rotation0, 1, 1, dr("STOKKODU") & "  " & FormatNumber(dr("FIYAT1"), 2))
            Etiket.Drawing.Barcode(2, 13, MobilePrinter.BarcodeType.Code128, 10, MobilePrinter.HumanReadable.Left, MobilePrinter.Rotation.Rotation0, MobilePrinter.NarrorwWideRatio.OneToOne, 2, dr("BARCODE").ToString)
            Etiket.SystemSetup.PrintLabels(CInt(dr("ETIKET")), 1)
        Next
        yazici.Print()
        yazici.Close()
    End Sub

    ''' <summary>
    ''' The same labels through the SOLVOFEN printer's own Bluetooth commands.
    ''' </summary>
    Private Sub yazdir_TM()
        Dim yazici As New MobilePrinter.SOLVOFENWinCE.SOLVOFENBluetooth
        yazici.openport(sec_sComPort.Text)
        yazici.setup(50, 30, 4, 8, 0, 2, 0)
        For Each dr As DataRow In ds_hareket.Tables(0).Rows
            yazici.clearbuffer()
            yazici.printerfont(16, 16, "2", 0, 1, 1, dr("MALINCINSI").ToString)
            yazici.printerfont(16, 56, "2", 0, 1, 1, dr("STOKKODU") & "  " & FormatNumber(dr("FIYAT1"), 2))
            yazici.barcode(16, 104, "128", 80, 1, 0, 2, 2, dr("BARCODE").ToString)
            yazici.printlabel(CInt(dr("ETIKET")), 1)
        Next
        yazici.closeport()
    End Sub

End Class
