' Recalculates the prices, totals, VAT, foreign-currency and discount figures of one order line in
' the first table of ds_tbSiparis, then passes the line on and refreshes related data.
' tutar_hesapla picks the row, normalises its numeric columns, and uses the grid's current column
' number to decide which field was edited: that field is the source and the others are derived
' from it. The header row dr_baslik supplies the bListelendimi flag. That flag switches between
' formulas that start from VAT-inclusive values and formulas that start from VAT-exclusive ones.
' After the local and currency amounts are rebuilt and the discounts applied, the row goes to
' tbSiparis_kaydet_duzelt, followed by Dataload_tbFirma and Dataload_tbYekun.
Partial Public Class frm_tbSiparis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' nSatir of -1 means the grid's current row; any other value is an index into Rows and goes
    ''' through CInt, so it must fit an Integer and be in range. The formula branch is still chosen
    ''' from dg.CurrentCell, whichever row is recalculated.
    ''' </summary>
    Private Sub tutar_hesapla(Optional ByVal nSatir As Long = -1)

        ' With an empty table the method does nothing, which also keeps Rows(dg.CurrentRowIndex)
        ' from being indexed when there are no rows.
        If ds_tbSiparis.Tables(0).Rows.Count > 0 Then

            Dim dr_tbSiparis As DataRow

            If nSatir = -1 Then
                dr_tbSiparis = ds_tbSiparis.Tables(0).Rows(dg.CurrentRowIndex)
            Else
                dr_tbSiparis = ds_tbSiparis.Tables(0).Rows(CInt(nSatir))
            End If

            Dim lMiktari1 As Decimal
            ' These locals reuse the discount column names but hold prices, not percentages: ISK1
            ' is the unit price after the first discount, ISK2 after the second, and so on, and
            ' nIskonto is the final net unit price.
            Dim ISK1, ISK2, ISK3, ISK4, nIskonto As Decimal
            Dim lIskontoluTutar As Decimal
            Dim lBrutFiyat As Decimal
            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
            Dim lKdvTutar As Decimal
            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

            '///genel düzeltmeler...
            If dr_tbSiparis("lBirimMiktar") = 0 Then dr_tbSiparis("lBirimMiktar") = 1
            ' Forcing both quantity factors to 1 when they are zero keeps the later divisions by
            ' lBirimMiktar from dividing by zero and keeps lMiktari nonzero.
            If dr_tbSiparis("lMiktar") = 0 Then dr_tbSiparis("lMiktar") = 1
            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

            '1) lMiktari = lMiktar * lBirimMiktar
            dr_tbSiparis("lMiktari") = dr_tbSiparis("lMiktar") * dr_tbSiparis("lBirimMiktar")
            ' lMiktari is the total quantity, lMiktar times lBirimMiktar; for example, 3 packs of
            ' 12 give 36. It and the numeric columns below are passed through sorgu_sayi before
            ' any arithmetic, with 1 as the second argument for the quantity and 0 for the rest.
            dr_tbSiparis("lMiktari") = sorgu_sayi(dr_tbSiparis("lMiktari"), 1)
            dr_tbSiparis("lBrutFiyat") = sorgu_sayi(dr_tbSiparis("lBrutFiyat"), 0)
            dr_tbSiparis("lTutari") = sorgu_sayi(dr_tbSiparis("lTutari"), 0)
            dr_tbSiparis("lBrutTutar") = sorgu_sayi(dr_tbSiparis("lBrutTutar"), 0)
            dr_tbSiparis("ISK1") = sorgu_sayi(dr_tbSiparis("ISK1"), 0)
            dr_tbSiparis("ISK2") = sorgu_sayi(dr_tbSiparis("ISK2"), 0)
            dr_tbSiparis("ISK3") = sorgu_sayi(dr_tbSiparis("ISK3"), 0)
            dr_tbSiparis("ISK4") = sorgu_sayi(dr_tbSiparis("ISK4"), 0)
            dr_tbSiparis("sAsortiMiktari") = sorgu_sayi(dr_tbSiparis("sAsortiMiktari"), 0)
            dr_tbSiparis("nKdvOrani") = sorgu_sayi(dr_tbSiparis("nKdvOrani"), 0)
            dr_tbSiparis("nIskontoYuzdesi") = sorgu_sayi(dr_tbSiparis("nIskontoYuzdesi"), 0)
            dr_tbSiparis("bKapandimi") = sorgu_sayi(dr_tbSiparis("bKapandimi"), 0)
            dr_tbSiparis("lReserveMiktari") = sorgu_sayi(dr_tbSiparis("lReserveMiktari"), 0)
            dr_tbSiparis("nPartiID") = sorgu_sayi(dr_tbSiparis("nPartiID"), 0)
            dr_tbSiparis("nValorGun") = sorgu_sayi(dr_tbSiparis("nValorGun"), 0)
            dr_tbSiparis("lDovizFiyati") = sorgu_sayi(dr_tbSiparis("lDovizFiyati"), 0)
            dr_tbSiparis("lDovizKuru") = sorgu_sayi(dr_tbSiparis("lDovizKuru"), 0)
            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
            If dr_tbSiparis("lBrutFiyat") = 0 Then dr_tbSiparis("lBrutFiyat") = 0.01

            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
            dr_tbSiparis("lBrutFiyat") = dr_tbSiparis("lFiyat") / dr_tbSiparis("lBirimMiktar")
            ' lFiyat and lDahilFiyat are prices for one lBirimMiktar pack, so dividing by
            ' lBirimMiktar gives the per-unit lBrutFiyat (set just above) and lDahilBrutFiyat; a
            ' pack price of 120 with lBirimMiktar 12 gives 10.
            dr_tbSiparis("lDahilBrutFiyat") = dr_tbSiparis("lDahilFiyat") / dr_tbSiparis("lBirimMiktar")
            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

            If dg.CurrentCell.ColumnNumber = 7 Then
                '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                If dr_tbSiparis("lBrutTutar") = 0 Then
                    ' When the grid's current column is 7, the edited value is the total
                    ' lBrutTutar. A zero total becomes 0.001, and the unit price is set to the
                    ' same value. A total above 99,000,000 is reset to 1 and a warning is shown,
                    ' with its text passed through KeyCode.sorgu_sDil for KeyCode.sDil.
                    dr_tbSiparis("lBrutTutar") = 0.001
                    dr_tbSiparis("lBrutFiyat") = 0.001
                ElseIf dr_tbSiparis("lBrutTutar") > 99000000 Then
                    dr_tbSiparis("lBrutTutar") = 1
                    MessageBox.Show(KeyCode.sorgu_sDil("Yanlış Tutar Bilgisi, Lütfen Tutarı Kontrol Ediniz...!", KeyCode.sDil), KeyCode.sorgu_sDil("Dikkat", KeyCode.sDil))
                End If

                '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
            Else
                '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                If dr_tbSiparis("lFiyat") = 0 Then
                    ' For every other column the unit prices are checked instead: a zero lFiyat
                    ' becomes 0.001, and a value above 99,000,000 becomes 1 with a warning.
                    dr_tbSiparis("lFiyat") = 0.001
                ElseIf dr_tbSiparis("lFiyat") > 99000000 Then
                    dr_tbSiparis("lFiyat") = 1
                    MessageBox.Show(KeyCode.sorgu_sDil("Yanlış Fiyat Bilgisi, Lütfen Fiyatı Kontrol Ediniz...!", KeyCode.sDil), KeyCode.sorgu_sDil("Dikkat", KeyCode.sDil))
                End If

                ' lBrutFiyat gets the same treatment, and lBrutTutar is given the same replacement
                ' value in each case.
                If dr_tbSiparis("lBrutFiyat") = 0 Then
                    dr_tbSiparis("lBrutFiyat") = 0.001
                    dr_tbSiparis("lBrutTutar") = 0.001
                ElseIf dr_tbSiparis("lBrutFiyat") > 99000000 Then
                    dr_tbSiparis("lBrutFiyat") = 1
                    dr_tbSiparis("lBrutTutar") = 1
                    MessageBox.Show(KeyCode.sorgu_sDil("Yanlış Fiyat Bilgisi, Lütfen Fiyatı Kontrol Ediniz...!", KeyCode.sDil), KeyCode.sorgu_sDil("Dikkat", KeyCode.sDil))
                End If
            End If
            ' lMiktari1 holds the total quantity used as divisor and multiplier in every branch
            ' below. Column 99 takes the 'Tutar Düzelt' path, which rebuilds from a
            ' foreign-currency total. Column 16 takes the 'Fiyat Düzelt' path, which rebuilds from
            ' a foreign-currency unit price.
            lMiktari1 = dr_tbSiparis("lMiktari")
            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

            If dg.CurrentCell.ColumnNumber = 99 Then
                '// Tutar Düzelt
                If dr_baslik.Item("bListelendimi") = True Then
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDovizTutar") = dr_tbSiparis("lDahilDovizTutar") / ((dr_tbSiparis("nKdvOrani") + 100) / 100)
                    ' With bListelendimi set, the edited lDahilDovizTutar includes VAT, so the net
                    ' currency total is that value divided by (rate+100)/100. For example, 118 at
                    ' 18% gives 100, and with lMiktari1 of 4 the net currency price is 25.
                    dr_tbSiparis("lDovizFiyati") = dr_tbSiparis("lDovizTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

                    dr_tbSiparis("lDahilDovizFiyati") = dr_tbSiparis("lDahilDovizTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

                    If dr_tbSiparis("lDovizKuru") <> 0 Then
                        '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                        ' lBrutFiyat = (( lDahilDovizTutar / lMiktari ) * lDovizKuru )
                        dr_tbSiparis("lBrutFiyat") = ((dr_tbSiparis("lDahilDovizTutar") / lMiktari1) * dr_tbSiparis("lDovizKuru"))
                        ' Local prices are rebuilt from the currency value only when lDovizKuru is
                        ' nonzero. lBrutFiyat is the currency total per unit converted at that
                        ' rate, and lFiyat scales it back up to one lBirimMiktar pack.
                        dr_tbSiparis("lFiyat") = dr_tbSiparis("lBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                        '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    End If
                Else
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDovizFiyati") = dr_tbSiparis("lDovizTutar") / lMiktari1
                    ' Without the flag, lDovizTutar is the net source. The unit price is
                    ' lDovizTutar over lMiktari1, and the inclusive total adds VAT back;
                    ' lDovizTutar 100 with quantity 4 and rate 18 gives a price of 25 and an
                    ' inclusive total of 118.
                    dr_tbSiparis("lDahilDovizTutar") = lMiktari1 * (dr_tbSiparis("lDovizFiyati") * ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDahilDovizFiyati") = dr_tbSiparis("lDahilDovizTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

                    If dr_tbSiparis("lDovizKuru") <> 0 Then
                        '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                        ' lBrutFiyat = (( lDovizTutar / lMiktari ) * lDovizKuru )
                        dr_tbSiparis("lBrutFiyat") = ((dr_tbSiparis("lDovizTutar") / lMiktari1) * dr_tbSiparis("lDovizKuru"))
                        ' Converted at lDovizKuru, the net currency unit price becomes lBrutFiyat,
                        ' and lFiyat is that price for one pack; for example, 25 at rate 30 gives
                        ' 750, or 9000 for a pack of 12.
                        dr_tbSiparis("lFiyat") = dr_tbSiparis("lBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                        '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    End If
                End If
            Else
                '// Fiyat Düzelt...
                If dg.CurrentCell.ColumnNumber = 16 Then
                    ' Column 16 edits a currency unit price. With bListelendimi set, the source is
                    ' the VAT-inclusive lDahilDovizFiyati: VAT is removed and the result is
                    ' multiplied by the quantity to give lDovizTutar.
                    If dr_baslik.Item("bListelendimi") = True Then
                        '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                        dr_tbSiparis("lDovizTutar") = lMiktari1 * (dr_tbSiparis("lDahilDovizFiyati") / ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                        ' The other currency fields are rederived from lDovizTutar so that all
                        ' four agree. With a price of 11.8, rate 18 and quantity 10, lDovizTutar
                        ' is 100, lDovizFiyati 10, lDahilDovizTutar 118 and lDahilDovizFiyati
                        ' 11.8.
                        dr_tbSiparis("lDovizFiyati") = dr_tbSiparis("lDovizTutar") / lMiktari1
                        '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                        dr_tbSiparis("lDahilDovizTutar") = lMiktari1 * (dr_tbSiparis("lDovizFiyati") * ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                        dr_tbSiparis("lDahilDovizFiyati") = dr_tbSiparis("lDahilDovizTutar") / lMiktari1
                        '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

                        If dr_tbSiparis("lDovizKuru") <> 0 Then
                            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                            ' lBrutTutar = ( lDahilDovizFiyati * lMiktari * lDovizKuru )
                            dr_tbSiparis("lBrutTutar") = dr_tbSiparis("lDahilDovizFiyati") * lMiktari1 * dr_tbSiparis("lDovizKuru")
                            ' Every currency branch ends with the same chain: the local total,
                            ' then the unit price (the total over the quantity), then the pack
                            ' price (unit price times lBirimMiktar).
                            dr_tbSiparis("lBrutFiyat") = dr_tbSiparis("lBrutTutar") / lMiktari1
                            dr_tbSiparis("lFiyat") = dr_tbSiparis("lBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                        End If
                    Else
                        '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                        dr_tbSiparis("lDovizTutar") = lMiktari1 * dr_tbSiparis("lDovizFiyati")
                        ' Without the flag, the edited lDovizFiyati is net, so the currency total
                        ' is a plain product and only the inclusive fields add VAT.
                        dr_tbSiparis("lDahilDovizTutar") = lMiktari1 * (dr_tbSiparis("lDovizFiyati") * ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                        '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                        dr_tbSiparis("lDahilDovizFiyati") = dr_tbSiparis("lDahilDovizTutar") / lMiktari1
                        '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

                        If dr_tbSiparis("lDovizKuru") <> 0 Then
                            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                            ' lBrutTutar = ( lDovizFiyati * lMiktari * lDovizKuru )
                            dr_tbSiparis("lBrutTutar") = (dr_tbSiparis("lDovizFiyati") * lMiktari1 * dr_tbSiparis("lDovizKuru"))
                            ' At lDovizKuru the currency total becomes the local lBrutTutar; for
                            ' example, price 10, quantity 5 and rate 30 give 1500, a unit price of
                            ' 300, and lFiyat of 300 times lBirimMiktar.
                            dr_tbSiparis("lBrutFiyat") = dr_tbSiparis("lBrutTutar") / lMiktari1
                            dr_tbSiparis("lFiyat") = dr_tbSiparis("lBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                        End If
                    End If

                End If
            End If

            '// Kaynak
            If dg.CurrentCell.ColumnNumber = 7 Then
                ' The 'Kaynak' block runs for every column, after any currency branch, and
                ' rebuilds the local fields from the one that was edited. For column 7 with
                ' bListelendimi set, lDahilBrutTutar is the VAT-inclusive source and lBrutTutar is
                ' that value with VAT removed.
                If dr_baslik.Item("bListelendimi") = True Then
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lBrutTutar") = dr_tbSiparis("lDahilBrutTutar") / ((dr_tbSiparis("nKdvOrani") + 100) / 100)
                    dr_tbSiparis("lBrutFiyat") = dr_tbSiparis("lBrutTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lFiyat") = dr_tbSiparis("lBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                    dr_tbSiparis("lDahilBrutFiyat") = dr_tbSiparis("lDahilBrutTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                Else
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lBrutFiyat") = dr_tbSiparis("lBrutTutar") / lMiktari1
                    ' lBrutFiyat has just been set to the edited net total over the quantity. The
                    ' pack price follows from it, and adding VAT gives the inclusive total and
                    ' unit price; 500 over 50 at rate 8 gives 10 per unit and 540 inclusive.
                    dr_tbSiparis("lFiyat") = dr_tbSiparis("lBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                    dr_tbSiparis("lDahilBrutTutar") = lMiktari1 * (dr_tbSiparis("lBrutFiyat") * ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDahilBrutFiyat") = dr_tbSiparis("lDahilBrutTutar") / lMiktari1
                End If
            ElseIf dg.CurrentCell.ColumnNumber = 6 Then
                ' Column 6 edits a unit price. With bListelendimi set, the source is
                ' lDahilBrutFiyat: VAT is removed and the result times the quantity gives
                ' lBrutTutar. The inclusive fields are then rebuilt from the net price, and
                ' lDahilFiyat scales the inclusive unit price up to one pack.
                If dr_baslik.Item("bListelendimi") = True Then
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lBrutTutar") = lMiktari1 * (dr_tbSiparis("lDahilBrutFiyat") / ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                    dr_tbSiparis("lBrutFiyat") = dr_tbSiparis("lBrutTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lFiyat") = dr_tbSiparis("lBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                    dr_tbSiparis("lDahilBrutTutar") = lMiktari1 * (dr_tbSiparis("lBrutFiyat") * ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDahilBrutFiyat") = dr_tbSiparis("lDahilBrutTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDahilFiyat") = dr_tbSiparis("lDahilBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                Else
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lBrutTutar") = lMiktari1 * dr_tbSiparis("lBrutFiyat")
                    ' Without the flag, the net lBrutFiyat is the source, and every total, pack
                    ' price and inclusive value is derived from it.
                    dr_tbSiparis("lFiyat") = dr_tbSiparis("lBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                    dr_tbSiparis("lDahilBrutTutar") = lMiktari1 * (dr_tbSiparis("lBrutFiyat") * ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDahilBrutFiyat") = dr_tbSiparis("lDahilBrutTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDahilFiyat") = dr_tbSiparis("lDahilBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                End If
            Else
                ' Any other column, including 99 and 16 after their currency branches, uses the
                ' same formulas as column 6. The unit prices left by the earlier steps therefore
                ' drive the local totals.
                If dr_baslik.Item("bListelendimi") = True Then
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lBrutTutar") = lMiktari1 * (dr_tbSiparis("lDahilBrutFiyat") / ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                    dr_tbSiparis("lBrutFiyat") = dr_tbSiparis("lBrutTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lFiyat") = dr_tbSiparis("lBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                    dr_tbSiparis("lDahilBrutTutar") = lMiktari1 * (dr_tbSiparis("lBrutFiyat") * ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDahilBrutFiyat") = dr_tbSiparis("lDahilBrutTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDahilFiyat") = dr_tbSiparis("lDahilBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                Else
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lBrutTutar") = lMiktari1 * dr_tbSiparis("lBrutFiyat")
                    ' When no currency branch changed it, lBrutFiyat here is still the lFiyat /
                    ' lBirimMiktar value taken near the top, possibly after the zero and limit
                    ' corrections.
                    dr_tbSiparis("lFiyat") = dr_tbSiparis("lBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                    dr_tbSiparis("lDahilBrutTutar") = lMiktari1 * (dr_tbSiparis("lBrutFiyat") * ((dr_tbSiparis("nKdvOrani") + 100) / 100))
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDahilBrutFiyat") = dr_tbSiparis("lDahilBrutTutar") / lMiktari1
                    '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
                    dr_tbSiparis("lDahilFiyat") = dr_tbSiparis("lDahilBrutFiyat") * dr_tbSiparis("lBirimMiktar")
                End If
            End If

            '=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
            dr_tbSiparis("lBrutTutar") = lMiktari1 * dr_tbSiparis("lBrutFiyat")
            ' Whichever branch ran, the local figures are rebuilt from lBrutFiyat, the VAT rate
            ' and the quantity so that they agree. lBrutFiyat 10, rate 18, lMiktari1 5 and
            ' lBirimMiktar 5 give lBrutTutar 50, lDahilBrutFiyat 11.8, lDahilFiyat 59 and
            ' lDahilBrutTutar 59.
            dr_tbSiparis("lDahilBrutFiyat") = dr_tbSiparis("lBrutFiyat") * ((dr_tbSiparis("nKdvOrani") + 100) / 100)
            dr_tbSiparis("lDahilFiyat") = dr_tbSiparis("lDahilBrutFiyat") * dr_tbSiparis("lBirimMiktar")
            dr_tbSiparis("lDahilBrutTutar") = lMiktari1 * dr_tbSiparis("lDahilBrutFiyat")

            ' Currency fields are derived from the local ones only when the row has a currency
            ' code that is non-blank after Trim and a nonzero rate; lBrutFiyat 300 at lDovizKuru
            ' 30 gives lDovizFiyati 10. And does not short-circuit, so both conditions are
            ' evaluated.
            If Trim(dr_tbSiparis("sDovizCinsi").ToString) <> "" And dr_tbSiparis("lDovizKuru") <> 0 Then
                dr_tbSiparis("lDovizFiyati") = dr_tbSiparis("lBrutFiyat") / dr_tbSiparis("lDovizKuru")
                dr_tbSiparis("lDovizTutar") = dr_tbSiparis("lBrutTutar") / dr_tbSiparis("lDovizKuru")
                dr_tbSiparis("lDahilDovizFiyati") = dr_tbSiparis("lDahilBrutFiyat") / dr_tbSiparis("lDovizKuru")
                dr_tbSiparis("lDahilDovizTutar") = dr_tbSiparis("lDahilBrutTutar") / dr_tbSiparis("lDovizKuru")
            Else
                ' Otherwise the currency fields copy the local values one for one, so no currency
                ' figure is left from the branches above.
                dr_tbSiparis("lDovizFiyati") = dr_tbSiparis("lBrutFiyat")
                dr_tbSiparis("lDahilDovizFiyati") = dr_tbSiparis("lDahilBrutFiyat")
                dr_tbSiparis("lDovizTutar") = dr_tbSiparis("lBrutTutar")
                dr_tbSiparis("lDahilDovizTutar") = dr_tbSiparis("lDahilBrutTutar")
            End If
            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

            lBrutFiyat = dr_tbSiparis("lBrutFiyat")

            ' lBrutFiyat and lMiktari1 are read again from the row because the steps above may
            ' have rewritten it.
            lMiktari1 = dr_tbSiparis("lMiktari")

            ' Each discount rate is clamped to the range 0 to 100 so that no stage raises the
            ' price or makes it negative; 120 becomes 100 and -5 becomes 0.
            If dr_tbSiparis("ISK1") > 100 Then
                dr_tbSiparis("ISK1") = 100
            ElseIf dr_tbSiparis("ISK1") < 0 Then
                dr_tbSiparis("ISK1") = 0
            End If
            If dr_tbSiparis("ISK2") > 100 Then
                dr_tbSiparis("ISK2") = 100
            ElseIf dr_tbSiparis("ISK2") < 0 Then
                dr_tbSiparis("ISK2") = 0
            End If
            If dr_tbSiparis("ISK3") > 100 Then
                dr_tbSiparis("ISK3") = 100
            ElseIf dr_tbSiparis("ISK3") < 0 Then
                dr_tbSiparis("ISK3") = 0
            End If
            If dr_tbSiparis("ISK4") > 100 Then
                dr_tbSiparis("ISK4") = 100
            ElseIf dr_tbSiparis("ISK4") < 0 Then
                dr_tbSiparis("ISK4") = 0
            End If

            ' The four discounts compound rather than add. lBrutFiyat 100 with ISK1 10 and ISK2 5
            ' gives 90, then 85.5, and with ISK3 and ISK4 at 0 the net unit price nIskonto is
            ' 85.5.
            ISK1 = lBrutFiyat * ((100 - dr_tbSiparis("ISK1")) / 100)
            ISK2 = ISK1 * ((100 - dr_tbSiparis("ISK2")) / 100)
            ISK3 = ISK2 * ((100 - dr_tbSiparis("ISK3")) / 100)
            ISK4 = ISK3 * ((100 - dr_tbSiparis("ISK4")) / 100)
            nIskonto = ISK4
            ' The overall discount percentage is derived from the compounded result, 14.5 in the
            ' example above. If the division throws, for example on a zero lBrutFiyat, 0 is stored
            ' instead.
            Try
                dr_tbSiparis("nIskontoYuzdesi") = ((dr_tbSiparis("lBrutFiyat") - nIskonto) / dr_tbSiparis("lBrutFiyat")) * 100
            Catch ex As Exception
                dr_tbSiparis("nIskontoYuzdesi") = 0
            End Try

            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
            lIskontoluTutar = nIskonto * lMiktari1
            ' VAT is charged on the discounted total: a net price of 85.5 times quantity 5 gives
            ' 427.5, and at rate 18 lKdvTutar is 76.95.
            lKdvTutar = lIskontoluTutar * (dr_tbSiparis("nKdvOrani") / 100)


            ' The line description records the clamped rates as Isk1 to Isk4. Each rate is
            ' formatted to two decimals by FormatNumber and passed to uzunluk_tamamla with 5 and
            ' "0".
            dr_tbSiparis("sSatirAciklama") = "Isk1:" & uzunluk_tamamla(FormatNumber(dr_tbSiparis("ISK1"), 2), 5, "0") &
                                  " Isk2:" & uzunluk_tamamla(FormatNumber(dr_tbSiparis("ISK2"), 2), 5, "0") &
                                  " Isk3:" & uzunluk_tamamla(FormatNumber(dr_tbSiparis("ISK3"), 2), 5, "0") &
                                  " Isk4:" & uzunluk_tamamla(FormatNumber(dr_tbSiparis("ISK4"), 2), 5, "0")

            '///*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

            dr_tbSiparis("lTutari") = lIskontoluTutar
            ' lTutari holds the discounted total, and lIskontoTutari is the amount taken off the
            ' gross lBrutTutar; 500 gross and 427.5 net give 72.5.
            dr_tbSiparis("lIskontoTutari") = dr_tbSiparis("lBrutTutar") - lIskontoluTutar
            dr_tbSiparis("lKdvTutari") = lKdvTutar

            ' sSiparisiAlan is overwritten from the header, not the row. The header's
            ' sSiparisiAlan and sSiparisiVeren are each trimmed, passed to degeruzunlukkontrol
            ' with 30, and joined into this one column.
            dr_tbSiparis("sSiparisiAlan") = degeruzunlukkontrol(Trim(dr_baslik("sSiparisiAlan").ToString), 30)
            dr_tbSiparis("sSiparisiAlan") += degeruzunlukkontrol(Trim(dr_baslik("sSiparisiVeren").ToString), 30)

            ' The recalculated row is passed field by field, together with sKullanici and the
            ' current time. Text columns go through ToString, so a DBNull value arrives as an
            ' empty string.
            tbSiparis_kaydet_duzelt(dr_tbSiparis("nSiparisID"),
                                    dr_tbSiparis("nSiparisTipi"),
                                    dr_tbSiparis("lSiparisNo"),
                                    dr_tbSiparis("nFirmaID"),
                                    dr_tbSiparis("nStokID"),
                                    dr_tbSiparis("dteSiparisTarihi"),
                                    dr_tbSiparis("dteTeslimTarihi"),
                                    dr_tbSiparis("sSiparisIslem").ToString,
                                    dr_tbSiparis("nReceteNo"),
                                    dr_tbSiparis("sSiparisiAlan").ToString,
                                    dr_tbSiparis("sSiparisiVeren").ToString,
                                    dr_tbSiparis("sFiyatTipi").ToString,
                                    dr_tbSiparis("lMiktari"),
                                    dr_tbSiparis("lBrutFiyat"),
                                    dr_tbSiparis("lTutari"),
                                    dr_tbSiparis("sAsortiTipi").ToString,
                                    dr_tbSiparis("sAsortiMiktari").ToString,
                                    dr_tbSiparis("nKdvOrani"),
                                    dr_tbSiparis("nIskontoYuzdesi"),
                                    dr_tbSiparis("lBrutTutar"),
                                    sKullanici,
                                    Now,
                                    dr_tbSiparis("bKapandimi"),
                                    dr_tbSiparis("lReserveMiktari"),
                                    dr_tbSiparis("sHangiUygulama").ToString,
                                    dr_tbSiparis("nPartiID"),
                                    dr_tbSiparis("sSatirAciklama").ToString,
                                    dr_tbSiparis("nValorGun"),
                                    dr_tbSiparis("sDovizCinsi").ToString,
                                    dr_tbSiparis("lDovizFiyati"),
                                    dr_tbSiparis("lDovizKuru"),
                                    dr_tbSiparis("sSaticiRumuzu").ToString,
                                    dr_tbSiparis("sDepo").ToString,
                                    dr_tbSiparis("sBirimCinsi").ToString,
                                    dr_tbSiparis("lBirimMiktar"),
                                    dr_tbSiparis("sAmbalaj")
                                   )


            ' These calls run only after the row has been passed on: Dataload_tbFirma takes the
            ' row's sFirmaKodu, and Dataload_tbYekun takes the header's date, order type, order
            ' number and firm ID.
            Dataload_tbFirma(dr_tbSiparis("sFirmaKodu"))
            Dataload_tbYekun(dr_baslik.Item("dteSiparisTarihi"),
                              dr_baslik.Item("nSiparisTipi"),
                              dr_baslik.Item("lSiparisNo"),
                              dr_baslik.Item("nFirmaID"))

            ' Clearing the local reference and the working variables leaves the DataRow and the
            ' values written into it unchanged in the table.
            dr_tbSiparis = Nothing

            '---------------------------------
            lMiktari1 = 0
            ISK1 = 0
            ISK2 = 0
            ISK3 = 0
            ISK4 = 0
            nIskonto = 0
            lIskontoluTutar = 0
            lBrutFiyat = 0
            lKdvTutar = 0

        End If

    End Sub

End Class
