' Adds one stock item to the order as a line. It reads the first row of ds_stok and offers the
' quantity to satir_ekle_miktar; only if that returns False does it build a row for ds_tbSiparis
' from the header dr_baslik and the stock row. The price is chosen by order type and price type,
' converted from a foreign currency, and made VAT-exclusive when prices include VAT. An agreement
' row from ds_Protokol and import values can then override it, and four discounts cascade on the
' unit price. The line is saved with tbSiparis_kaydet_yeni, and its returned ID goes into the row
' before the row is added. The form fields mevcut, yeni and status are shared state: mevcut is
' read and may be scaled, and yeni and status are cleared before satir_kontrol runs.
Partial Public Class frm_tbSiparis
    Inherits Form

    ''' <summary>
    ''' Expects ds_stok to hold the chosen item in its first row and mevcut to hold the quantity;
    ''' both are read from the form, not passed in. When satir_ekle_miktar returns True no row is
    ''' built, but the header save, the flag reset and satir_kontrol still run.
    ''' </summary>
    Private Sub satir_ekle_stok_tek(Optional ByVal ara As String = "")

        Dim y_ As DataRow
        Dim yeni_ As DataRow
        Dim y_stok As DataRow
        Dim lFiyat As Decimal = 0.0
        Dim lTutari As Decimal = 0.0

        ' Copy of mevcut taken after any unit scaling. The agreement branch prices with it and the
        ' rest of the method with mevcut, so both hold the same value.
        Dim lGenelMiktar As Decimal = 0.0

        ' Rows(0) throws if the stock query returned no rows, so an item must be loaded before
        ' this is called.
        y_stok = ds_stok.Tables(0).Rows(0)

        ' For items classed KL the entered count is scaled by the unit multiplier, e.g. 2 with
        ' nBirimCarpan 12 becomes 24. mevcut is a form field, so the scaled value remains after
        ' this method returns.
        If y_stok("sSinif5") = "KL" Then mevcut = mevcut * y_stok("nBirimCarpan")

        If satir_ekle_miktar(y_stok("sKodu"), mevcut) = False Then

            yeni_ = ds_tbSiparis.Tables(0).NewRow

            yeni_("nSiparisID") = 0
            yeni_("nSiparisTipi") = dr_baslik("nSiparisTipi")
            yeni_("lSiparisNo") = dr_baslik("lSiparisNo")
            yeni_("nFirmaID") = nFirmaID
            yeni_("nStokID") = y_stok("nStokID")
            yeni_("dteSiparisTarihi") = dr_baslik("dteSiparisTarihi")
            yeni_("dteTeslimTarihi") = dr_baslik("dteSiparisTarihi")
            yeni_("sSiparisIslem") = ""
            yeni_("nReceteNo") = 0
            ' sSiparisiAlan receives the header's sSiparisiAlan and sSiparisiVeren joined, each
            ' trimmed and passed through degeruzunlukkontrol with 30. The stock description goes
            ' into sSiparisiVeren.
            yeni_("sSiparisiAlan") = degeruzunlukkontrol(Trim(dr_baslik("sSiparisiAlan").ToString), 30)
            yeni_("sSiparisiAlan") += degeruzunlukkontrol(Trim(dr_baslik("sSiparisiVeren").ToString), 30)

            yeni_("sSiparisiVeren") = y_stok("sAciklama")
            yeni_("sFiyatTipi") = sFiyatTipi

            ' Prices are normalised through sorgu_sayi with 0 and written back into the stock row,
            ' and the steps below read them from there.
            y_stok("lFiyat1") = sorgu_sayi(y_stok("lFiyat1"), 0)
            y_stok("lFiyat2") = sorgu_sayi(y_stok("lFiyat2"), 0)
            y_stok("lFiyat3") = sorgu_sayi(y_stok("lFiyat3"), 0)

            yeni_("sFiyatTipi") = sFiyatTipi.ToString

            yeni_("lMiktari") = mevcut
            yeni_("lMiktar") = mevcut

            ' Foreign-currency items have their prices, cost and purchase price multiplied by the
            ' rate from sorgu_lDovizKuru. This changes the stock row itself, so the saved line
            ' carries no currency fields.
            If Trim(y_stok("sDovizCinsi")) <> "" Then
                y_stok("lFiyat1") = sorgu_sayi(y_stok("lFiyat1"), 0) * sorgu_lDovizKuru(y_stok("sDovizCinsi"))
                y_stok("lFiyat2") = sorgu_sayi(y_stok("lFiyat2"), 0) * sorgu_lDovizKuru(y_stok("sDovizCinsi"))
                y_stok("lFiyat3") = sorgu_sayi(y_stok("lFiyat3"), 0) * sorgu_lDovizKuru(y_stok("sDovizCinsi"))

                y_stok("lMaliyet") = sorgu_sayi(y_stok("lMaliyet"), 0) * sorgu_lDovizKuru(y_stok("sDovizCinsi"))
                y_stok("lAlis") = sorgu_sayi(y_stok("lAlis"), 0) * sorgu_lDovizKuru(y_stok("sDovizCinsi"))

            End If

            ' Order type 2 prices from lAlis, through lFiyat and lTutari like the other branches.
            If nSiparisTipi = 2 Then

                sFiyatTipi = sFiyatA
                yeni_("sFiyatTipi") = sFiyatA

                yeni_("lBrutFiyat") = sorgu_sayi(y_stok("lAlis"), 0)
                yeni_("lTutari") = yeni_("lMiktari") * sorgu_sayi(y_stok("lAlis"), 0)
                yeni_("lBrutTutar") = yeni_("lMiktari") * sorgu_sayi(y_stok("lAlis"), 0)
                lFiyat = sorgu_sayi(y_stok("lAlis"), 0)
                lTutari = lFiyat * mevcut

            ElseIf nSiparisTipi = 1 Then

                ' Type 1 prices from the header's price type. Any other order type leaves lFiyat
                ' at 0 here, so the 0.001 floor below applies unless an agreement or import sets a
                ' price.
                y_stok("lFiyat1") = sorgu_sayi(y_stok("lFiyat1"), 0)
                y_stok("lFiyat2") = sorgu_sayi(y_stok("lFiyat2"), 0)
                y_stok("lFiyat3") = sorgu_sayi(y_stok("lFiyat3"), 0)

                If Trim(dr_baslik("sFiyatTipi").ToString) <> "" Then
                    sFiyatTipi = Trim(dr_baslik("sFiyatTipi"))
                    yeni_("sFiyatTipi") = sFiyatTipi

                    If Trim(sFiyatTipi) = Trim(sFiyat1) Then
                        If KeyCode.bFiyatKdvHaric = False Then
                            ' With VAT-inclusive prices (bFiyatKdvHaric False), VAT is stripped:
                            ' 118 at rate 18 gives 118 / 1.18 = 100. The sFiyat2, sFiyat3 and
                            ' fallback branches follow the same rule.
                            lFiyat = y_stok("lFiyat1") / ((100 + y_stok("nKdvOrani")) / 100)
                        Else
                            lFiyat = y_stok("lFiyat1")
                        End If
                        lTutari = lFiyat * mevcut
                    ElseIf Trim(sFiyatTipi) = Trim(sFiyat2) Then
                        If KeyCode.bFiyatKdvHaric = False Then
                            lFiyat = y_stok("lFiyat2") / ((100 + y_stok("nKdvOrani")) / 100)
                        Else
                            lFiyat = y_stok("lFiyat2")
                        End If
                        lTutari = lFiyat * mevcut
                    ElseIf Trim(sFiyatTipi) = Trim(sFiyat3) Then
                        If KeyCode.bFiyatKdvHaric = False Then
                            lFiyat = y_stok("lFiyat3") / ((100 + y_stok("nKdvOrani")) / 100)
                        Else
                            lFiyat = y_stok("lFiyat3")
                        End If
                        lTutari = lFiyat * mevcut
                    ElseIf Trim(sFiyatTipi) = "PR" Then
                        ' Price type PR fixes the unit price at 0.01 regardless of the stock
                        ' prices.
                        lFiyat = 0.01
                        lTutari = 0.01 * mevcut
                    Else
                        If KeyCode.bFiyatKdvHaric = False Then
                            ' Any other non-blank price type uses the item's lOzelFiyat.
                            lFiyat = y_stok("lOzelFiyat") / ((100 + y_stok("nKdvOrani")) / 100)
                        Else
                            lFiyat = sorgu_sayi(y_stok("lOzelFiyat"), 0)
                        End If

                        lTutari = lFiyat * mevcut
                    End If

                Else

                    ' A blank header price type defaults to sFiyat1, and that type is recorded on
                    ' the line.
                    sFiyatTipi = sFiyat1
                    If KeyCode.bFiyatKdvHaric = False Then
                        lFiyat = y_stok("lFiyat1") / ((100 + y_stok("nKdvOrani")) / 100)
                    Else
                        lFiyat = y_stok("lFiyat1")
                    End If

                    lTutari = lFiyat * mevcut
                    yeni_("sFiyatTipi") = sFiyatTipi

                End If

            End If

            yeni_("nKdvOrani") = y_stok("nKdvOrani")

            lGenelMiktar = mevcut

            ' ISK1 starts from the header's special discount, and a non-zero item discount
            ' replaces it. ISK2 to ISK4 start at 0.
            yeni_("ISK1") = sorgu_sayi(dr_baslik("nOzelIskontosu"), 0)
            yeni_("ISK2") = 0
            yeni_("ISK3") = 0
            yeni_("ISK4") = 0
            If sorgu_sayi(y_stok("nIskontoYuzdesi"), 0) <> 0 Then
                yeni_("ISK1") = sorgu_sayi(y_stok("nIskontoYuzdesi"), 0)
            End If

            ' sorgu_tbProtokol fills ds_Protokol for the firm code and stock code; only its first
            ' row is used.
            sorgu_tbProtokol(dr_baslik("sKodu"), y_stok("sKodu"))

            If ds_Protokol.Tables(0).Rows.Count <> 0 Then
                y_ = ds_Protokol.Tables(0).Rows(0)

                ' The agreement's price type is applied only when it is non-blank and differs from
                ' the line's. Otherwise the price found above stands.
                If (Trim(y_("sFiyatTipi")) <> "") And _
                    Trim(y_("sFiyatTipi")) <> Trim(yeni_("sFiyatTipi")) Then
                    yeni_("sFiyatTipi") = y_("sFiyatTipi")

                    If Trim(y_("sFiyatTipi")) = Trim(sFiyat1) Then
                        If KeyCode.bFiyatKdvHaric = False Then
                            lFiyat = y_stok("lFiyat1") / ((100 + y_stok("nKdvOrani")) / 100)
                        Else
                            lFiyat = y_stok("lFiyat1")
                        End If
                        lTutari = lFiyat * lGenelMiktar
                    ElseIf Trim(y_("sFiyatTipi")) = Trim(sFiyat2) Then
                        If KeyCode.bFiyatKdvHaric = False Then
                            lFiyat = y_stok("lFiyat2") / ((100 + y_stok("nKdvOrani")) / 100)
                        Else
                            lFiyat = y_stok("lFiyat2")
                        End If
                        lTutari = lFiyat * lGenelMiktar
                    ElseIf Trim(y_("sFiyatTipi")) = Trim(sFiyat3) Then
                        If KeyCode.bFiyatKdvHaric = False Then
                            lFiyat = y_stok("lFiyat3") / ((100 + y_stok("nKdvOrani")) / 100)
                        Else
                            lFiyat = y_stok("lFiyat3")
                        End If
                        lTutari = lFiyat * lGenelMiktar
                    ElseIf Trim(y_("sFiyatTipi")) = "PR" Then
                        lFiyat = 0.01
                        lTutari = 0.01 * lGenelMiktar
                    Else
                        Dim dblStokFiyati As Decimal

                        ' Types other than the three standard ones and PR are looked up with
                        ' sorgu_stok_fiyat. A result of 0 falls back to lFiyat1 before VAT is
                        ' stripped.
                        dblStokFiyati = sorgu_stok_fiyat((y_("sFiyatTipi")), y_stok("nStokID"))
                        If dblStokFiyati = 0 Then dblStokFiyati = y_stok("lFiyat1")

                        If KeyCode.bFiyatKdvHaric = False Then
                            lFiyat = dblStokFiyati _
                                / ((100 + y_stok("nKdvOrani")) / 100)
                        Else
                            lFiyat = sorgu_sayi(dblStokFiyati, 0)
                        End If



                        lTutari = lFiyat * lGenelMiktar
                    End If

                    ' If the agreement's price type still yields 0, lFiyat1 is used. The amount is
                    ' then recomputed from whichever price was chosen.
                    If lFiyat = 0 Then
                        If KeyCode.bFiyatKdvHaric = False Then
                            lFiyat = y_stok("lFiyat1") / ((100 + y_stok("nKdvOrani")) / 100)
                        Else
                            lFiyat = y_stok("lFiyat1")
                        End If
                    End If
                    lTutari = lFiyat * lGenelMiktar
                End If


                ' A VAT rate of -1 on the agreement keeps the item's rate.
                If Trim(y_("nKdvOrani")) <> -1 Then yeni_("nKdvOrani") = y_("nKdvOrani")

                ' A non-zero agreement price overrides any price type. VAT is removed with the
                ' line's rate, the agreement's unless it is -1, as it is added back below.
                If Trim(y_("lFiyat")) <> 0 Then
                    yeni_("lBrutFiyat") = y_("lFiyat")
                    If KeyCode.bFiyatKdvHaric = False Then
                        lFiyat = (y_("lFiyat")) _
                            / ((100 + yeni_("nKdvOrani")) / 100)
                    Else
                        lFiyat = y_("lFiyat")
                    End If

                    lTutari = lFiyat * lGenelMiktar
                End If

                ' All four discounts come from the agreement, replacing the header and item
                ' discounts even when the agreement's values are 0.
                yeni_("ISK1") = y_("nIskontoYuzdesi1")
                yeni_("ISK2") = y_("nIskontoYuzdesi2")
                yeni_("ISK3") = y_("nIskontoYuzdesi3")
                yeni_("ISK4") = y_("nIskontoYuzdesi4")

            End If

            yeni_("sFiyatTipi") = Trim(yeni_("sFiyatTipi"))


            ' Import mode can override the price with bIFiyati. It can also set the amount to
            ' bITutari and derive the unit price as bITutari / mevcut. The amount flag is checked
            ' last, so it wins when both flags are set.
            If bImport And bImport_Fiyat Then
                lFiyat = bIFiyati
            End If
            If bImport And bImport_Tutar Then
                lFiyat = bITutari / mevcut
                lTutari = bITutari
            End If
            ' A zero price becomes 0.001, which keeps the discount percentage below from dividing
            ' by a zero gross price.
            If lFiyat = 0 Then
                lFiyat = 0.001
                lTutari = lFiyat * mevcut
            End If

            ' From here lBrutFiyat and lFiyat hold the VAT-exclusive unit price before discounts,
            ' and lBrutTutar holds the amount before discounts.
            yeni_("lBrutTutar") = lTutari
            yeni_("lBrutFiyat") = lFiyat
            yeni_("lFiyat") = lFiyat

            ' VAT-inclusive values are rebuilt from the net price with the line's rate: 100 at 18
            ' gives 118, and with quantity 5 a gross total of 590.
            yeni_("lDahilBrutFiyat") = lFiyat * ((yeni_("nKdvOrani") + 100) / 100)
            yeni_("lDahilFiyat") = yeni_("lDahilBrutFiyat")
            yeni_("lDahilBrutTutar") = yeni_("lDahilBrutFiyat") * lGenelMiktar

            Dim dblIskontolu As Decimal = CDec(yeni_("lBrutFiyat"))
            Dim dblIskontoTutari As Decimal = 0

            dblIskontolu = CDec(yeni_("lBrutFiyat"))

            Dim dIsk1 As Decimal, dIsk2 As Decimal, dIsk3 As Decimal, dIsk4 As Decimal

            ' Discounts cascade, each applied to the price left by the previous one. For example,
            ' 100 with ISK1 10 and ISK2 5 gives 90, then 85.5; with ISK3 and ISK4 at 0 it ends at
            ' 85.5.
            dIsk1 = CDec(dblIskontolu * ((100 - yeni_("ISK1")) / 100))
            dIsk2 = CDec(dIsk1 * ((100 - yeni_("ISK2")) / 100))
            dIsk3 = CDec(dIsk2 * ((100 - yeni_("ISK3")) / 100))
            dIsk4 = CDec(dIsk3 * ((100 - yeni_("ISK4")) / 100))

            ' The combined percentage comes from the cascaded result, not the sum of the rates:
            ' (100 - 85.5) / 100 * 100 = 14.5, not 15.
            yeni_("nIskontoYuzdesi") = ((yeni_("lBrutFiyat") - dIsk4) / yeni_("lBrutFiyat")) * 100

            ' The discounted amount is the cascaded unit price times lMiktari. With quantity 2
            ' this gives 171, and the discount amount is 200 - 171 = 29.
            dblIskontoTutari = CDec(dIsk4 * yeni_("lMiktari"))

            yeni_("lTutari") = dblIskontoTutari
            yeni_("lIskontoTutari") = yeni_("lBrutTutar") - dblIskontoTutari

            yeni_("sAsortiTipi") = ""
            yeni_("sAsortiMiktari") = 0
            yeni_("sKullaniciAdi") = sKullanici
            yeni_("dteKayitTarihi") = Now
            yeni_("bKapandimi") = 0
            yeni_("lReserveMiktari") = 0

            yeni_("sHangiUygulama") = ""
            yeni_("nPartiID") = 0

            ' Records the four discount rates as text. Each is formatted to two decimals and
            ' passed through uzunluk_tamamla with 5 and "0".
            yeni_("sSatirAciklama") = "Isk1:" + uzunluk_tamamla(FormatNumber(yeni_("ISK1"), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), 5, "0") + " Isk2:" + uzunluk_tamamla(FormatNumber(yeni_("ISK2"), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), 5, "0") + " Isk3:" + uzunluk_tamamla(FormatNumber(yeni_("ISK3"), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), 5, "0") + " Isk4:" + uzunluk_tamamla(FormatNumber(yeni_("ISK4"), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), 5, "0")

            yeni_("nValorGun") = 0

            yeni_("sDovizCinsi") = ""
            yeni_("lDovizFiyati") = 0
            yeni_("lDovizKuru") = 0

            yeni_("sModel") = y_stok("sModel")
            yeni_("sKodu") = y_stok("sKodu")
            yeni_("sAciklama") = y_stok("sAciklama")
            yeni_("sFirmaKodu") = dr_baslik("sKodu")
            yeni_("sFirmaAciklama") = dr_baslik("sAciklama")
            yeni_("sSaticiRumuzu") = sSaticiRumuzu


            yeni_("sBirimCinsi") = y_stok("sBirimCinsi1").ToString
            yeni_("sAmbalaj") = y_stok("sBirimCinsi1").ToString
            yeni_("sBirimCinsi1") = y_stok("sBirimCinsi1").ToString
            yeni_("lBirimMiktar") = 1
            yeni_("nBirimCarpan") = sorgu_sayi(y_stok("nBirimCarpan"), 1)
            yeni_("sBarkod") = y_stok("sBarkod")
            yeni_("sDepo") = sDepo

            yeni_("sRenkAdi") = y_stok("sRenkAdi")
            yeni_("sBeden") = y_stok("sBeden")


            ' lFiyat is saved as the pre-discount net price; the discount shows only in lTutari
            ' and nIskontoYuzdesi.
            yeni_("lFiyat") = yeni_("lBrutFiyat")

            ' The line is saved first, and its returned ID is stored in the row before the row
            ' joins ds_tbSiparis. CLng rounds the percentage to a whole number with banker's
            ' rounding, so 14.5 is stored as 14.
            yeni_("nSiparisID") = tbSiparis_kaydet_yeni(CLng(yeni_("nSiparisID")), _
                                                CLng(yeni_("nSiparisTipi")), _
                                                CLng(yeni_("lSiparisNo")), _
                                                CLng(yeni_("nFirmaID")), _
                                                CLng(yeni_("nStokID")), _
                                                CStr(yeni_("dteSiparisTarihi")), _
                                                CStr(yeni_("dteTeslimTarihi")), _
                                                CStr(yeni_("sSiparisIslem")), _
                                                CLng(yeni_("nReceteNo")), _
                                                CStr(yeni_("sSiparisiAlan")), _
                                                CStr(yeni_("sSiparisiVeren")), _
                                                CStr(yeni_("sFiyatTipi")), _
                                                CDec(yeni_("lMiktari")), _
                                                CDec(yeni_("lBrutFiyat")), _
                                                CDec(yeni_("lTutari")), _
                                                CStr(yeni_("sAsortiTipi")), _
                                                CStr(yeni_("sAsortiMiktari")), _
                                                CLng(yeni_("nKdvOrani")), _
                                                CLng(yeni_("nIskontoYuzdesi")), _
                                                CDec(yeni_("lBrutTutar")), _
                                                CStr(sKullanici), _
                                                Now, _
                                                CInt(yeni_("bKapandimi")), _
                                                CDec(yeni_("lReserveMiktari")), _
                                                CStr(yeni_("sHangiUygulama")), _
                                                CLng(yeni_("nPartiID")), _
                                                CStr(yeni_("sSatirAciklama")), _
                                                CLng(yeni_("nValorGun")), _
                                                CStr(yeni_("sDovizCinsi")), _
                                                CDec(yeni_("lDovizFiyati")), _
                                                CDec(yeni_("lDovizKuru")), _
                                                CStr(yeni_("sSaticiRumuzu")), _
                                                CStr(yeni_("sDepo")), _
                                                CStr(yeni_("sBirimCinsi")), _
                                                CDec(yeni_("lBirimMiktar")), _
                                                CStr(yeni_("sAmbalaj")))

            ds_tbSiparis.Tables(0).Rows.Add(yeni_)

            dblIskontolu = 0
            dblIskontoTutari = 0

        End If

        ' When yeni is set, the order's description record is created with empty texts before the
        ' flags are cleared.
        If yeni = True Then
            'Sipariş kaydediliyor.
            Try

                ' A failure is shown. yeni is cleared below either way; the header is saved again
                ' when the order is loaded.
                tbSiparis_Aciklamasi_kaydet_yeni(nSiparisTipi,
                                                      lSiparisNo,
                                                      nFirmaID,
                                                      "",
                                                      "",
                                                      "",
                                                      "",
                                                      "")


                yeni = False

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Uyarı")
            End Try

        Else


        End If

        ' Both flags are cleared whether or not a row was added or the header save succeeded, and
        ' satir_kontrol runs last.
        yeni = False
        status = False

        satir_kontrol()

    End Sub

End Class
