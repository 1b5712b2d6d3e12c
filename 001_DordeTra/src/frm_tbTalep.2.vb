' Builds the lines of a document held in ds_hareket from stock items, either picked in a
' frm_Stok_Liste dialog (satir_ekle_stok) or taken from the first row of ds_stok
' (satir_ekle_stok_tek). Each item is first offered to satir_ekle_miktar, which merges it into
' lines with the same STOKKODU when sec_bBirlestir is checked. Otherwise the item becomes a new
' row, saved through hareket_kaydet_yeni, whose return value becomes IND. When sIslem is
' "Sayım...", FIYAT2 and FIYAT3 carry the on-hand stock and the count difference instead of
' prices. dr_baslik and ds_hareket must be loaded before lines are added, because both are read
' without checks.
Imports System.Data.SqlServerCe
Imports System.Drawing

Partial Public Class frm_tbTalep
    Inherits System.Windows.Forms.Form

    Public sConnection As String
    Public nFirmaNo As String
    Public nDonemNo As String
    ''' <summary>
    ''' Price type names passed on to the stock list dialog; sFiyat1 is also written into each new
    ''' line's sFiyatTipi column.
    ''' </summary>
    Public sFiyat1 As String
    Public sFiyat2 As String
    Public sFiyat3 As String
    Public sFiyatA As String
    Public sFiyatM As String
    ''' <summary>
    ''' Header row of the document: TDEPO fills DEPO on every new line, and an IND of 0 makes
    ''' toplam_hesapla show the new-document prompt.
    ''' </summary>
    Dim dr_baslik As System.Data.DataRow
    Dim ds_stok As DataSet
    Dim ds_hareket As DataSet

    ''' <summary>
    ''' Sum of MIKTAR over all ds_hareket rows, reset to zero and rebuilt on each toplam_hesapla
    ''' call.
    ''' </summary>
    Dim miktar As Decimal
    Dim detay_miktar As Decimal
    ''' <summary>
    ''' Quantity that satir_ekle_stok_tek adds or merges for the ds_stok row.
    ''' </summary>
    Dim mevcut As Decimal

    Friend WithEvents lbl_info As System.Windows.Forms.Label
    Friend WithEvents btn_degistir As System.Windows.Forms.Button
    Friend WithEvents sec_sKod As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_sAra As System.Windows.Forms.TextBox
    Friend WithEvents dg As System.Windows.Forms.DataGrid
    Friend WithEvents sec_sIslem As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl_Saat As System.Windows.Forms.Label
    Friend WithEvents sec_bBirlestir As System.Windows.Forms.CheckBox

#Region "Sorgular"

    ''' <summary>
    ''' Returns the BELGENO of the header with the highest IND. Outcomes by case: no header rows
    ''' make ExecuteScalar return Nothing, so sorgu_sayi throws and the result is "000000". A NULL
    ''' BELGENO becomes 1, giving "1". A value of 12 comes back as "12", with no leading zeros. The
    ''' connection is opened outside the Try, so an open failure propagates to the caller.
    ''' </summary>
    Private Function dataload_belgeno() As String
        Dim dcon As New SqlCeConnection(KeyCode.sDatabase)
        Dim dcmd As New SqlCeCommand
        Dim sBelgeNo As Object

        dcmd.CommandTimeout = 0
        dcmd.Connection = dcon

        If dcon.State = ConnectionState.Closed Then
            dcon.Open()
        End If
        Try
            dcmd.CommandText = sorgu_query("SELECT BELGENO AS BELGENO FROM    ASTOKETIKETTALEPBASLIK WHERE IND = (SELECT MAX(IND) FROM    ASTOKETIKETTALEPBASLIK  )")
            sBelgeNo = sorgu_sayi(dcmd.ExecuteScalar, 1)
            dcon.Close()
            If CStr(sBelgeNo) = "" Then
                sBelgeNo = "000000"
            End If
        Catch ex As Exception
            sBelgeNo = "000000"
        End Try
        If dcon.State = ConnectionState.Open Then
            dcon.Close()
        End If
        Return CStr(sBelgeNo)
    End Function
    ''' <summary>
    ''' Runs the query on a connection of its own and returns a new DataSet holding the result in a
    ''' table named "TABLE1". Exceptions from Open or Fill reach the caller.
    ''' </summary>
    Private Function sorgu_s(ByVal query As String) As DataSet
        Dim dcmd As SqlCeCommand = New SqlCeCommand
        Dim da As SqlCeDataAdapter = New SqlCeDataAdapter
        Dim dcon As New SqlCeConnection(KeyCode.sDatabase)
        da.SelectCommand = dcmd
        dcmd.CommandTimeout = 0
        dcmd.Connection = dcon
        dcmd.CommandText = query
        If dcon.State = ConnectionState.Closed Then
            dcon.Open()
        End If
        Dim ds As New DataSet()
        da.Fill(ds, "TABLE1")
        dcon.Close()
        dcmd = Nothing
        dcon = Nothing
        da = Nothing
        Return ds
    End Function

#End Region

#Region "Satır Ekle Stok"
    ''' <summary>
    ''' Returns 1 if any ds_hareket row has BARCODE equal to stokkodu, and 0 otherwise. The whole table
    ''' is scanned every time.
    ''' </summary>
    Private Function stok_kontrol(ByVal stokkodu As String) As Integer
        Dim durum As Integer = 0
        For Each dr As DataRow In ds_hareket.Tables(0).Rows
            If dr("BARCODE") = stokkodu Then
                durum = 1
            End If
        Next


        Return durum
    End Function

    ''' <summary>
    ''' Shows the stock list dialog with this form's connection, firm, period, user and price types.
    ''' A non-empty ara prefills the search text and barcode and switches the criterion to
    ''' "Gelişmiş". On OK, each chosen row is merged or added. If the dialog sets yeni, the method
    ''' calls itself with no search text, so the dialog reopens until the user stops asking for a
    ''' new pick or cancels.
    ''' </summary>
    Private Sub satir_ekle_stok(ByVal yeni As Boolean, Optional ByVal ara As String = "", Optional ByVal miktarsec As Boolean = False)
        Dim form As New frm_Stok_Liste()
        Dim yenikayit As System.Data.DataRow
        Dim dr As DataRow
        Dim BIRIM As Decimal
        form.islemstatus = True
        form.sConnection = sConnection
        form.nFirmaNo = nFirmaNo
        form.nDonemNo = nDonemNo
        form.islemstatus = True
        form.sKullanici = sKullanici

        If Trim(ara.ToString) <> "" Then
            form.txt_sAra.Text = ara
            form.sBarkod = ara
            form.sec_sKriter.Text = "Gelişmiş"
        End If
        BIRIM = 0
        form.sFiyatTipi1 = sFiyat1
        form.sFiyatTipi2 = sFiyat2
        form.sFiyatTipi3 = sFiyat3
        form.sFiyatA = sFiyatA
        form.sFiyatM = sFiyatM
        If form.ShowDialog() = Windows.Forms.DialogResult.OK Then

            If sFisTipi = 2 Then
                BIRIM = 99999
            Else
                BIRIM = 99999
            End If


            If BIRIM >= 1 Then

                For Each dr In form.dataset1.Tables(0).Rows
                    ' Rows left at quantity 0 are skipped; form.mevcut carries the row's quantity
                    ' into the merge and the new line.
                    If dr("lMiktar") <> 0 Then
                        form.mevcut = dr("lMiktar")
                        ' A True result means the quantity already went into an existing line, so
                        ' no new row is created.
                        If satir_ekle_miktar(dr("sKodu"), form.mevcut) = False Then


                            yenikayit = ds_hareket.Tables(0).NewRow
                            yenikayit("EVRAKNO") = belgeind
                            yenikayit("STOKNO") = dr("nStokId")
                            yenikayit("STOKKODU") = dr("sKodu").ToString.Trim()
                            ' The description is cut to its first 50 characters; the barcode and
                            ' sBirimCinsi1 (stored as RENK) are cut to 20.
                            yenikayit("MALINCINSI") = Strings.Left(Trim(dr("sAciklama")), 50)
                            yenikayit("BARCODE") = Strings.Left((dr("sBarkod").ToString.Trim()), 20)
                            yenikayit("MODEL") = dr("sModel").ToString.Trim()
                            yenikayit("RENK") = Strings.Left((dr("sBirimCinsi1").ToString.Trim()), 20)
                            yenikayit("BEDEN") = dr("sBeden").ToString.Trim()
                            ' If a price cannot be converted, for example non-numeric text or a
                            ' null cell that makes sorgu_sayi throw, the price falls back to 0.
                            Try
                                yenikayit("FIYAT1") = sorgu_sayi(dr("lFiyat1"), 0)
                            Catch ex As Exception
                                yenikayit("FIYAT1") = 0
                            End Try
                            Try
                                yenikayit("FIYAT2") = sorgu_sayi(dr("lFiyat2"), 0)
                            Catch ex As Exception
                                yenikayit("FIYAT2") = 0
                            End Try
                            Try
                                yenikayit("FIYAT3") = sorgu_sayi(dr("lFiyat3"), 0)
                            Catch ex As Exception
                                yenikayit("FIYAT3") = 0
                            End Try

                            ' With miktarsec and a nonzero lMevcut, the quantity is taken from the
                            ' separate Mevcut column; otherwise it is the dialog quantity.
                            If miktarsec Then
                                If dr("lMevcut") <> 0 Then
                                    yenikayit("MIKTAR") = dr("Mevcut")
                                Else
                                    yenikayit("MIKTAR") = form.mevcut

                                End If
                            Else
                                yenikayit("MIKTAR") = form.mevcut
                            End If


                            ' In counting mode, the prices just set are replaced: FIYAT2 becomes
                            ' the on-hand stock and FIYAT3 the counted minus on-hand. For example,
                            ' MIKTAR 5 with stock 8 gives FIYAT3 = -3.
                            If sIslem = "Sayım..." Then
                                yenikayit("FIYAT2") = sorgu_envanter(KeyCode.sDepo, dr("nStokID"))
                                yenikayit("FIYAT3") = yenikayit("MIKTAR") - yenikayit("FIYAT2")
                            End If

                            yenikayit("sFiyatTipi") = sFiyat1
                            yenikayit("DEPO") = dr_baslik("TDEPO").ToString
                            yenikayit("ACIKLAMA") = ""
                            yenikayit("ETIKET") = 1
                            ' The line is saved first, and the value returned is kept as IND
                            ' before the row joins the in-memory table.
                            yenikayit("IND") = hareket_kaydet_yeni(yenikayit("EVRAKNO"), yenikayit("STOKNO"), yenikayit("STOKKODU"), yenikayit("MALINCINSI"), yenikayit("BARCODE"), yenikayit("RENK"), yenikayit("BEDEN"), yenikayit("MODEL"), yenikayit("ETIKET"), yenikayit("ACIKLAMA"), yenikayit("DEPO"), yenikayit("MIKTAR"), yenikayit("sFiyatTipi"), yenikayit("FIYAT1"), yenikayit("FIYAT2"), yenikayit("FIYAT3"))
                            ds_hareket.Tables(0).Rows.Add(yenikayit)
                        End If
                    End If
                Next
            Else
                MsgBox("Envanter Eksi(-) Olamaz...!", vbOKOnly + vbCritical, Nothing)

            End If
            Me.Refresh()

            yeni = form.yeni

            ' The dialog's dataset is cleared and released before the dialog itself is closed and
            ' disposed.
            form.dataset1.Clear()
            form.dataset1.Dispose()
            form.dataset1 = Nothing
            form.Close()
            form.Dispose()
            form = Nothing

            BIRIM = 0



            If yeni Then
                satir_ekle_stok(False)
            End If

            yenikayit = Nothing
            dr = Nothing
            ' Moves the grid to the last row, then refreshes the totals and resets the input box
            ' for the next scan.
            dg.CurrentRowIndex = ds_hareket.Tables(0).Rows _
           .Count - 1
            toplam_hesapla()
            lbl_info.Text = "Ekle"
            btn_degistir.Enabled = False
            txt_sAra.Enabled = True
            sec_sKod.Visible = False
            txt_sAra.Visible = True
            txt_sAra.Text = ""
            txt_sAra.Focus()
        Else
            ' On cancel, only the dialog is disposed; the grid, totals and labels are left as they
            ' were.
            form.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Single-item counterpart of satir_ekle_stok: it uses ds_stok's first row, which must exist or
    ''' Rows(0) throws, and the field mevcut as quantity. The column mapping is the same, but DEPO
    ''' is assigned without ToString. toplam_hesapla is not called here.
    ''' </summary>
    Private Sub satir_ekle_stok_tek(ByVal yeni As Boolean, Optional ByVal miktarsec As Boolean = False)

        Dim yenikayit As DataRow
        Dim BIRIM As Decimal
        BIRIM = 0
        Dim kayit As DataRow
        kayit = ds_stok.Tables(0).Rows(0)


        If sFisTipi = 2 Then
            BIRIM = 99999
        Else
            BIRIM = 99999
        End If


        If BIRIM >= 1 Then
            If satir_ekle_miktar(kayit("sKodu"), mevcut) = False Then
                yenikayit = ds_hareket.Tables(0).NewRow
                yenikayit("EVRAKNO") = belgeind
                yenikayit("STOKNO") = kayit("nStokId")
                yenikayit("STOKKODU") = kayit("sKodu").ToString.Trim()
                yenikayit("MALINCINSI") = Strings.Left(Trim(kayit("sAciklama")), 50)
                yenikayit("BARCODE") = Strings.Left((kayit("sBarkod").ToString.Trim()), 20)
                yenikayit("MODEL") = kayit("sModel").ToString.Trim()
                yenikayit("RENK") = Strings.Left((kayit("sBirimCinsi1").ToString.Trim()), 20)
                yenikayit("BEDEN") = kayit("sBeden").ToString.Trim()
                Try
                    yenikayit("FIYAT1") = sorgu_sayi(kayit("lFiyat1"), 0)
                Catch ex As Exception
                    yenikayit("FIYAT1") = 0
                End Try
                Try
                    yenikayit("FIYAT2") = sorgu_sayi(kayit("lFiyat2"), 0)
                Catch ex As Exception
                    yenikayit("FIYAT2") = 0
                End Try
                Try
                    yenikayit("FIYAT3") = sorgu_sayi(kayit("lFiyat3"), 0)
                Catch ex As Exception
                    yenikayit("FIYAT3") = 0
                End Try

                If miktarsec Then

                    If kayit("lMevcut") <> 0 Then
                        yenikayit("MIKTAR") = kayit("Mevcut")
                    Else
                        yenikayit("MIKTAR") = mevcut

                    End If
                Else
                    yenikayit("MIKTAR") = mevcut

                End If


                If sIslem = "Sayım..." Then
                    yenikayit("FIYAT2") = sorgu_envanter(KeyCode.sDepo, kayit("nStokID"))
                    yenikayit("FIYAT3") = yenikayit("MIKTAR") - yenikayit("FIYAT2")
                End If
                yenikayit("sFiyatTipi") = sFiyat1
                yenikayit("DEPO") = dr_baslik("TDEPO")
                yenikayit("ACIKLAMA") = ""
                yenikayit("ETIKET") = 1
                yenikayit("IND") = hareket_kaydet_yeni(yenikayit("EVRAKNO"), yenikayit("STOKNO"), yenikayit("STOKKODU"), yenikayit("MALINCINSI"), yenikayit("BARCODE"), yenikayit("RENK"), yenikayit("BEDEN"), yenikayit("MODEL"), yenikayit("ETIKET"), yenikayit("ACIKLAMA"), yenikayit("DEPO"), yenikayit("MIKTAR"), yenikayit("sFiyatTipi"), yenikayit("FIYAT1"), yenikayit("FIYAT2"), yenikayit("FIYAT3"))
                ds_hareket.Tables(0).Rows.Add(yenikayit)

                ' This prompt appears only when a new row was added, not when the quantity was
                ' merged.
                Label2.Text = "Stok İşlendi...Yeni Ürün Okutun..."
                Label2.Refresh()
            End If
        Else
            MsgBox("Envanter Eksi(-) Olamaz...!" & vbCrLf & kayit("sKodu") & Chr(9) & kayit("sAciklama"), vbOKOnly + vbCritical, "Uyarı")

        End If

        Me.Refresh()

        yenikayit = Nothing
        kayit = Nothing
        BIRIM = 0

        dg.CurrentRowIndex = ds_hareket.Tables(0).Rows _
       .Count - 1
        lbl_info.Text = "Ekle"
        btn_degistir.Enabled = False
        txt_sAra.Enabled = True
        sec_sKod.Visible = False
        txt_sAra.Visible = True
        txt_sAra.Text = ""
        txt_sAra.Focus()

    End Sub

    ''' <summary>
    ''' When sec_bBirlestir is checked, every line whose trimmed STOKKODU equals the trimmed sKodu
    ''' gets lMiktar added and ETIKET raised by one. For example, a line "A1 " with MIKTAR 2 and
    ''' ETIKET 1, plus 3, becomes 5 and 2. Returns True if any line matched; when unchecked it
    ''' returns False, so the caller always adds a new row.
    ''' </summary>
    Private Function satir_ekle_miktar(ByVal sKodu As String, ByVal lMiktar As Decimal) As Boolean
        Dim sonuc As Boolean
        sonuc = False
        Dim satir As DataRow


        If sec_bBirlestir.Checked Then
            Dim sayac As Integer
            sayac = -1
            For Each satir In ds_hareket.Tables(0).Rows
                ' sayac follows the position of satir so that tutar_hesapla receives the index of
                ' each changed row.
                sayac += 1
                If Trim(satir("STOKKODU")) = Trim(sKodu) Then
                    satir("MIKTAR") += lMiktar
                    satir("ETIKET") += 1
                    sonuc = True
                    tutar_hesapla(sayac)
                End If
            Next

        End If
        satir = Nothing

        Return sonuc
    End Function
#End Region

#Region "Sorgular"
    ''' <summary>
    ''' Returns the sum of lGirisMiktar1 - lCikisMiktar1 in tbStokFisiDetayi for one depot and stock
    ''' id. Null arguments are sent as "". With no matching rows, SUM is NULL, which sorgu_sayi
    ''' turns into 0.
    ''' </summary>
    Public Function sorgu_envanter(ByVal depo As String, ByVal nStokID As String) As Decimal
        Dim dcon As SqlCeConnection
        Dim sorgu_str As String
        Dim rslt As Decimal
        Dim dcmd As SqlCeCommand
        ' The values go in through @depo and @nStokID parameters rather than being concatenated
        ' into the SQL text.
        sorgu_str = _
        "WHERE (sDepo = @depo) " _
        & " and (nStokID = @nStokID) "
        dcon = New SqlCeConnection(KeyCode.sDatabase)
        dcmd = New SqlCeCommand
        dcmd.CommandTimeout = 0
        dcmd.Connection = dcon
        dcmd.Parameters.Add(New SqlCeParameter("@depo", If(depo, "")))
        dcmd.Parameters.Add(New SqlCeParameter("@nStokID", If(nStokID, "")))
        If dcon.State = ConnectionState.Closed Then
            dcon.Open()
        End If

        dcmd.CommandText = sorgu_query("   SELECT    SUM(lGirisMiktar1 - lCikisMiktar1) AS Mevcut " _
                   & "FROM         tbStokFisiDetayi " & sorgu_str & "")
        rslt = sorgu_sayi(dcmd.ExecuteScalar(), 0)

        dcon.Close()

        dcmd = Nothing
        dcon = Nothing

        Return rslt
    End Function

    ''' <summary>
    ''' Converts a scalar to Decimal: a value whose text is empty, such as DBNull, yields sonuc, and
    ''' anything else goes through CDec. For example, DBNull with sonuc 0 gives 0 and "7" gives 7.
    ''' Non-numeric text makes CDec throw, and Nothing throws on ToString.
    ''' </summary>
    Private Function sorgu_sayi(ByVal deger As Object, ByVal sonuc As Long) As Decimal

        If deger.ToString = "" Then
            deger = sonuc
        End If
        Return CDec(deger)

    End Function
#End Region

    ''' <summary>
    ''' Recomputes miktar from all lines, then updates the labels. The summing runs outside the Try,
    ''' so a bad MIKTAR value throws to the caller, while any failure in the label part is
    ''' swallowed.
    ''' </summary>
    Private Sub toplam_hesapla()
        miktar = 0
        detay_miktar = 0


        Dim oData As DataRow
        For Each oData In ds_hareket.Tables(0).Rows
            miktar += oData("MIKTAR")
        Next

        Try
            ' An IND of 0 on the header shows the new-document prompt in red on white.
            If dr_baslik("IND") = 0 Then
                Me.Label1.Text = "Yeni Paket Fişi" & vbCrLf & "Lütfen Teslim Fişi Bilgilerini Girin...!"
                Me.Label1.ForeColor = Color.Red
                Me.Label1.BackColor = Color.White
            Else

            End If
            lbl_Saat.Text = Now.ToLongTimeString

            ' Counting mode locks sec_sIslem; any other mode unlocks it and shows the form caption
            ' in Label1.
            If sIslem = "Sayım..." Then
                Me.Label1.Text = "Sayım Fişi"
                Me.sec_sIslem.Enabled = False
            Else
                Me.sec_sIslem.Enabled = True
                Me.Label1.Text = Me.Text
            End If

            ' Label1's visibility flips on each call, so repeated calls make it blink.
            If Me.Label1.Visible = False Then
                Me.Label1.Visible = True
            Else
                Me.Label1.Visible = False
            End If
            ' The row shown is CurrentRowIndex + 1: with 3 lines and index 2 selected, the label
            ' reads "Kayıt Sayısı :3/Satır :3".
            Label2.Text = "Kayıt Sayısı :" & ds_hareket.Tables(0).Rows.Count & "/Satır :" & dg.CurrentRowIndex + 1 & "/Miktar: " & miktar
        Catch ex As Exception

        End Try

    End Sub


End Class
