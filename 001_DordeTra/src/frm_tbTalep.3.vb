' Holds the data-entry logic behind a form with a header and a detail grid, plus helpers that each
' insert one row into a SQL Server Compact table. The insert helpers share one pattern: open a
' fresh connection from sDatabase, pass the INSERT text through sorgu_query, bind every value
' through parametre_ekle, run ExecuteNonQuery, then close. baslik_degistir copies the header
' controls into dr_baslik and saves the row with baslik_kaydet_degistir, but only once yuklendi is
' set. satir_degistir writes the shared editor's value into the current grid cell's column of
' ds_hareket and sets up the editor for that column. bSayisal carries the numeric-input decision
' from one satir_degistir call to the next.
Partial Public Class frm_tbTalep
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Header inputs read by baslik_degistir: the date goes to TARIH, the number to BELGENO,
    ''' txt_sNot to ACIKLAMA, txt_sNot1 to txt_sNot5 to KOD1 to KOD5, and the two combo boxes'
    ''' SelectedValue to DEPO and TDEPO.
    ''' </summary>
    Friend WithEvents txt_dteFisTarihi As System.Windows.Forms.DateTimePicker
    Friend WithEvents txt_lFisNo As System.Windows.Forms.NumericUpDown
    Friend WithEvents txt_sNot5 As System.Windows.Forms.TextBox
    Friend WithEvents txt_sNot3 As System.Windows.Forms.TextBox
    Friend WithEvents txt_sNot4 As System.Windows.Forms.TextBox
    Friend WithEvents txt_sNot1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_sNot2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' satir_degistir only ever hides this picker; no branch shown here makes it visible.
    ''' </summary>
    Friend WithEvents txt_dteTarih1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents sec_sDepo As System.Windows.Forms.ComboBox
    Friend WithEvents sec_sTDepo As System.Windows.Forms.ComboBox
    Friend WithEvents txt_sNot As System.Windows.Forms.TextBox
    ''' <summary>
    ''' satir_degistir addresses DataRow fields through these columns' MappingName, so changing a
    ''' mapping changes which field of the row gets written for that grid column.
    ''' </summary>
    Friend WithEvents colMIKTAR As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colFIYAT1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colFIYAT2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colFIYAT3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colETIKET As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colACIKLAMA As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colDEPO As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colsFiyatTipi As System.Windows.Forms.DataGridTextBoxColumn

    ''' <summary>
    ''' Row source that satir_degistir binds to sec_sKod when grid column 9 is current.
    ''' </summary>
    Dim ds_depo As DataSet
    ''' <summary>
    ''' Row source that satir_degistir binds to sec_sKod when grid column 10 is current.
    ''' </summary>
    Dim ds_FiyatTipi As DataSet
    ''' <summary>
    ''' True after satir_degistir has handled a numeric column (3 to 6). The next call then refuses
    ''' non-numeric text in txt_sAra.
    ''' </summary>
    Dim bSayisal As Boolean
    ''' <summary>
    ''' baslik_degistir does nothing while this is False, so header control changes before it is set
    ''' never reach dr_baslik or the database.
    ''' </summary>
    Dim yuklendi As Boolean

    ''' <summary>
    ''' Replaces Nothing with String.Empty before AddWithValue, so a null argument is bound as an
    ''' empty string instead of a parameter with no value. AddWithValue infers the parameter type
    ''' from the runtime type of deger, so a Decimal goes in as a number and a CStr result goes in
    ''' as text.
    ''' </summary>
    Private Shared Sub parametre_ekle(ByVal komut As SqlServerCe.SqlCeCommand, ByVal ad As String, ByVal deger As Object)
        If deger Is Nothing Then deger = String.Empty
        komut.Parameters.AddWithValue(ad, deger)
    End Sub
    ''' <summary>
    ''' Inserts one row into tbStokFisiOdemePlani. Both ID arguments arrive as strings and are bound
    ''' as text.
    ''' </summary>
    Private Sub odemeplani_kaydet_yeni(ByVal nStokFisiID As String, ByVal dteVadeTarihi As Date, ByVal lTutari As Decimal, ByVal sCariIslem As String, ByVal nCariHareketID As String)
        Dim baglanti As New SqlServerCe.SqlCeConnection(sDatabase)
        Dim komut As New SqlServerCe.SqlCeCommand

        ' In ADO.NET, 0 means no limit on how long the command may wait.
        komut.CommandTimeout = 0
        komut.Connection = baglanti

        ' A newly constructed connection starts Closed, so this check always opens it here.
        If baglanti.State = ConnectionState.Closed Then baglanti.Open()

        ' Each @name in the VALUES list must match a name given to parametre_ekle below, or the
        ' insert fails for an unbound parameter.
        komut.CommandText = sorgu_query("   INSERT INTO tbStokFisiOdemePlani  " & _
                                    "                      (nStokFisiID, dteVadeTarihi, lTutari, sCariIslem, nCariHareketID)" & _
                                    " VALUES    " & _
                                    " (@nStokFisiID, @dteVadeTarihi, @lTutari, @sCariIslem, @nCariHareketID)")
        parametre_ekle(komut, "@nStokFisiID", nStokFisiID)
        ' CStr turns the date into text using the current culture's format, so the stored text
        ' depends on the device's regional settings.
        parametre_ekle(komut, "@dteVadeTarihi", CStr(dteVadeTarihi))
        parametre_ekle(komut, "@lTutari", lTutari)
        parametre_ekle(komut, "@sCariIslem", sCariIslem)
        parametre_ekle(komut, "@nCariHareketID", nCariHareketID)
        komut.ExecuteNonQuery()
        ' Setting the locals to Nothing afterwards only drops the references. Closing the
        ' connection is the step that releases it.
        baglanti.Close()
        baglanti = Nothing
        komut = Nothing
    End Sub
    ''' <summary>
    ''' Inserts one tbFirmaHareketi row, with all 22 arguments bound one to one to the 22 columns in
    ''' the statement.
    ''' </summary>
    Private Sub firmahareketi_kaydet_yeni(ByVal nHareketID As Long, ByVal nFirmaID As Long, ByVal dteIslemTarihi As Date, ByVal dteValorTarihi As Date, ByVal sCariIslem As String, ByVal sAciklama As String, ByVal lBorcTutar As Decimal, ByVal lAlacakTutar As Decimal, ByVal sEvrakNo As String, ByVal lVadeFarki As Decimal, ByVal sHangiUygulama As String, ByVal sHareketTipi As String, ByVal sKullaniciAdi As String, ByVal dteKayitTarihi As Date, ByVal sDovizCinsi1 As String, ByVal lDovizMiktari1 As Decimal, ByVal lDovizKuru1 As Decimal, ByVal sDovizCinsi2 As String, ByVal lDovizMiktari2 As Decimal, ByVal lDovizKuru2 As Decimal, ByVal sSonKullaniciAdi As String, ByVal dteSonUpdateTarihi As Date)
        Dim baglanti As New SqlServerCe.SqlCeConnection(sDatabase)
        Dim komut As New SqlServerCe.SqlCeCommand
        komut.CommandTimeout = 0
        komut.Connection = baglanti


        If baglanti.State = ConnectionState.Closed Then baglanti.Open()

        komut.CommandText = sorgu_query("   INSERT INTO tbFirmaHareketi  " & _
                                        "                      (nHareketID,nFirmaID, dteIslemTarihi, dteValorTarihi, sCariIslem, sAciklama, lBorcTutar, lAlacakTutar, sEvrakNo, lVadeFarki, sHangiUygulama, sHareketTipi, sKullaniciAdi, dteKayitTarihi, sDovizCinsi1, lDovizMiktari1, lDovizKuru1, sDovizCinsi2, lDovizMiktari2, lDovizKuru2, sSonKullaniciAdi, dteSonUpdateTarihi)" & _
                                        " VALUES    " & _
                                        " (@nHareketID, @nFirmaID, @dteIslemTarihi, @dteValorTarihi, @sCariIslem, @sAciklama, @lBorcTutar, @lAlacakTutar, @sEvrakNo, @lVadeFarki, @sHangiUygulama, @sHareketTipi, @sKullaniciAdi, @dteKayitTarihi, @sDovizCinsi1, @lDovizMiktari1, @lDovizKuru1, @sDovizCinsi2, @lDovizMiktari2, @lDovizKuru2, @sSonKullaniciAdi, @dteSonUpdateTarihi)")
        ' nHareketID is bound as a Long, while nFirmaID below is converted to text first, so the
        ' two IDs reach the provider with different inferred types.
        parametre_ekle(komut, "@nHareketID", nHareketID)
        parametre_ekle(komut, "@nFirmaID", CStr(nFirmaID))
        ' All four date arguments (islem, valor, kayit, son update) go in as culture-formatted
        ' text via CStr.
        parametre_ekle(komut, "@dteIslemTarihi", CStr(dteIslemTarihi))
        parametre_ekle(komut, "@dteValorTarihi", CStr(dteValorTarihi))
        parametre_ekle(komut, "@sCariIslem", sCariIslem)
        parametre_ekle(komut, "@sAciklama", sAciklama)
        parametre_ekle(komut, "@lBorcTutar", lBorcTutar)
        parametre_ekle(komut, "@lAlacakTutar", lAlacakTutar)
        parametre_ekle(komut, "@sEvrakNo", sEvrakNo)
        parametre_ekle(komut, "@lVadeFarki", lVadeFarki)
        parametre_ekle(komut, "@sHangiUygulama", sHangiUygulama)
        parametre_ekle(komut, "@sHareketTipi", sHareketTipi)
        parametre_ekle(komut, "@sKullaniciAdi", sKullaniciAdi)
        parametre_ekle(komut, "@dteKayitTarihi", CStr(dteKayitTarihi))
        parametre_ekle(komut, "@sDovizCinsi1", sDovizCinsi1)
        parametre_ekle(komut, "@lDovizMiktari1", lDovizMiktari1)
        parametre_ekle(komut, "@lDovizKuru1", lDovizKuru1)
        parametre_ekle(komut, "@sDovizCinsi2", sDovizCinsi2)
        parametre_ekle(komut, "@lDovizMiktari2", lDovizMiktari2)
        parametre_ekle(komut, "@lDovizKuru2", lDovizKuru2)
        parametre_ekle(komut, "@sSonKullaniciAdi", sSonKullaniciAdi)
        parametre_ekle(komut, "@dteSonUpdateTarihi", CStr(dteSonUpdateTarihi))
        komut.ExecuteNonQuery()
        baglanti.Close()
        komut = Nothing
        baglanti = Nothing

    End Sub
    ''' <summary>
    ''' Inserts one tbRenk row. lRenkNo is taken and bound as a string despite the numeric-looking
    ''' column name.
    ''' </summary>
    Private Sub stok_renk_kaydet_yeni(ByVal sRenk As String, ByVal sRenkAdi As String, ByVal lRenkNo As String)
        Dim baglanti As New SqlServerCe.SqlCeConnection(sDatabase)
        Dim komut As New SqlServerCe.SqlCeCommand
        komut.CommandTimeout = 0
        komut.Connection = baglanti

        If baglanti.State = ConnectionState.Closed Then baglanti.Open()

        komut.CommandText = sorgu_query("INSERT INTO tbRenk  " & _
                                        "                      (sRenk, sRenkAdi, lRenkNo)" & _
                                        " VALUES    " & _
                                        " (@sRenk, @sRenkAdi, @lRenkNo)")
        parametre_ekle(komut, "@sRenk", sRenk)
        parametre_ekle(komut, "@sRenkAdi", sRenkAdi)
        parametre_ekle(komut, "@lRenkNo", lRenkNo)
        komut.ExecuteNonQuery()
        baglanti.Close()

        komut = Nothing
        baglanti = Nothing
    End Sub
    ''' <summary>
    ''' Inserts one class code into one of several numbered class tables chosen by sinifno.
    ''' </summary>
    Private Sub stok_sinif_kaydet_yeni(ByVal sSinifKodu As String, ByVal sAciklama As String, ByVal sinifno As Integer)
        Dim baglanti As New SqlServerCe.SqlCeConnection(sDatabase)
        Dim komut As New SqlServerCe.SqlCeCommand
        komut.CommandTimeout = 0
        komut.Connection = baglanti

        If baglanti.State = ConnectionState.Closed Then baglanti.Open()

        ' Table names cannot be bound as parameters, so the number is joined into the SQL text.
        ' For example, sinifno = 3 produces "INSERT INTO tbSSinif3 ...".
        komut.CommandText = sorgu_query("INSERT INTO tbSSinif" & sinifno & "  " & _
                                        "                      (sSinifKodu, sAciklama)" & _
                                        " VALUES    " & _
                                        " (@sSinifKodu, @sAciklama)")
        parametre_ekle(komut, "@sSinifKodu", sSinifKodu)
        parametre_ekle(komut, "@sAciklama", sAciklama)
        komut.ExecuteNonQuery()
        baglanti.Close()
        komut = Nothing
        baglanti = Nothing
    End Sub
    ''' <summary>
    ''' Inserts one tbStokBarkodu row. nStokID and nKisim arrive as Long and are converted to text,
    ''' while nFirmaID already arrives as a string.
    ''' </summary>
    Private Sub stok_barkod_kaydet_yeni(ByVal nStokID As Long, ByVal sBarkod As String, ByVal nKisim As Long, ByVal nFirmaID As String, ByVal sKarsiStokKodu As String, ByVal sKarsiStokAciklama As String)
        Dim baglanti As New SqlServerCe.SqlCeConnection(sDatabase)
        Dim komut As New SqlServerCe.SqlCeCommand
        komut.CommandTimeout = 0
        komut.Connection = baglanti

        If baglanti.State = ConnectionState.Closed Then baglanti.Open()

        komut.CommandText = sorgu_query("INSERT INTO tbStokBarkodu  " & _
                                        "                      (nStokID, sBarkod, nKisim, nFirmaID, sKarsiStokKodu, sKarsiStokAciklama)" & _
                                        " VALUES    " & _
                                        " (@nStokID, @sBarkod, @nKisim, @nFirmaID, @sKarsiStokKodu, @sKarsiStokAciklama)")
        parametre_ekle(komut, "@nStokID", CStr(nStokID))
        parametre_ekle(komut, "@sBarkod", sBarkod)
        parametre_ekle(komut, "@nKisim", CStr(nKisim))
        parametre_ekle(komut, "@nFirmaID", nFirmaID)
        parametre_ekle(komut, "@sKarsiStokKodu", sKarsiStokKodu)
        parametre_ekle(komut, "@sKarsiStokAciklama", sKarsiStokAciklama)
        komut.ExecuteNonQuery()
        baglanti.Close()
        komut = Nothing
        baglanti = Nothing
    End Sub
    ''' <summary>
    ''' Inserts one tbStokSinifi row holding the stock ID and 15 class codes in order. A Nothing
    ''' code is stored as an empty string by parametre_ekle.
    ''' </summary>
    Private Sub stok_siniflari_kaydet_yeni(ByVal nStokID As String, ByVal sSinifKodu1 As String, ByVal sSinifKodu2 As String, ByVal sSinifKodu3 As String, ByVal sSinifKodu4 As String, ByVal sSinifKodu5 As String, ByVal sSinifKodu6 As String, ByVal sSinifKodu7 As String, ByVal sSinifKodu8 As String, ByVal sSinifKodu9 As String, ByVal sSinifKodu10 As String, ByVal sSinifKodu11 As String, ByVal sSinifKodu12 As String, ByVal sSinifKodu13 As String, ByVal sSinifKodu14 As String, ByVal sSinifKodu15 As String)
        Dim baglanti As New SqlServerCe.SqlCeConnection(sDatabase)
        Dim komut As New SqlServerCe.SqlCeCommand
        komut.CommandTimeout = 0
        komut.Connection = baglanti

        If baglanti.State = ConnectionState.Closed Then baglanti.Open()

        komut.CommandText = sorgu_query("INSERT INTO tbStokSinifi  " & _
                    "                      (nStokID, sSinifKodu1, sSinifKodu2, sSinifKodu3, sSinifKodu4, sSinifKodu5, sSinifKodu6, sSinifKodu7, sSinifKodu8, sSinifKodu9, sSinifKodu10, sSinifKodu11, sSinifKodu12, sSinifKodu13, sSinifKodu14, sSinifKodu15)" & _
                    " VALUES    " & _
                    " (@nStokID, @sSinifKodu1, @sSinifKodu2, @sSinifKodu3, @sSinifKodu4, @sSinifKodu5, @sSinifKodu6, @sSinifKodu7, @sSinifKodu8, @sSinifKodu9, @sSinifKodu10, @sSinifKodu11, @sSinifKodu12, @sSinifKodu13, @sSinifKodu14, @sSinifKodu15)")
        parametre_ekle(komut, "@nStokID", nStokID)
        parametre_ekle(komut, "@sSinifKodu1", sSinifKodu1)
        parametre_ekle(komut, "@sSinifKodu2", sSinifKodu2)
        parametre_ekle(komut, "@sSinifKodu3", sSinifKodu3)
        parametre_ekle(komut, "@sSinifKodu4", sSinifKodu4)
        parametre_ekle(komut, "@sSinifKodu5", sSinifKodu5)
        parametre_ekle(komut, "@sSinifKodu6", sSinifKodu6)
        parametre_ekle(komut, "@sSinifKodu7", sSinifKodu7)
        parametre_ekle(komut, "@sSinifKodu8", sSinifKodu8)
        parametre_ekle(komut, "@sSinifKodu9", sSinifKodu9)
        parametre_ekle(komut, "@sSinifKodu10", sSinifKodu10)
        parametre_ekle(komut, "@sSinifKodu11", sSinifKodu11)
        parametre_ekle(komut, "@sSinifKodu12", sSinifKodu12)
        parametre_ekle(komut, "@sSinifKodu13", sSinifKodu13)
        parametre_ekle(komut, "@sSinifKodu14", sSinifKodu14)
        parametre_ekle(komut, "@sSinifKodu15", sSinifKodu15)
        komut.ExecuteNonQuery()
        baglanti.Close()
        komut = Nothing
        baglanti = Nothing
    End Sub
    ''' <summary>
    ''' Same pattern as the stock version, but for tbFirmaSinifi with five class codes.
    ''' </summary>
    Private Sub firma_siniflari_kaydet_yeni(ByVal nFirmaID As String, ByVal sSinifKodu1 As String, ByVal sSinifKodu2 As String, ByVal sSinifKodu3 As String, ByVal sSinifKodu4 As String, ByVal sSinifKodu5 As String)
        Dim baglanti As New SqlServerCe.SqlCeConnection(sDatabase)
        Dim komut As New SqlServerCe.SqlCeCommand
        komut.CommandTimeout = 0
        komut.Connection = baglanti

        If baglanti.State = ConnectionState.Closed Then baglanti.Open()

        komut.CommandText = sorgu_query("INSERT INTO tbFirmaSinifi  " & _
                    "                      (nFirmaID, sSinifKodu1, sSinifKodu2, sSinifKodu3, sSinifKodu4, sSinifKodu5)" & _
                    " VALUES    " & _
                    " (@nFirmaID, @sSinifKodu1, @sSinifKodu2, @sSinifKodu3, @sSinifKodu4, @sSinifKodu5)")
        parametre_ekle(komut, "@nFirmaID", nFirmaID)
        parametre_ekle(komut, "@sSinifKodu1", sSinifKodu1)
        parametre_ekle(komut, "@sSinifKodu2", sSinifKodu2)
        parametre_ekle(komut, "@sSinifKodu3", sSinifKodu3)
        parametre_ekle(komut, "@sSinifKodu4", sSinifKodu4)
        parametre_ekle(komut, "@sSinifKodu5", sSinifKodu5)
        komut.ExecuteNonQuery()
        baglanti.Close()
        komut = Nothing
        baglanti = Nothing
    End Sub
    ''' <summary>
    ''' Pushes the header controls into dr_baslik, then saves the whole header through
    ''' baslik_kaydet_degistir.
    ''' </summary>
    Private Sub baslik_degistir()
        If Not yuklendi Then Exit Sub
        ' Any failure in this block is shown: fields already assigned stay changed in
        ' dr_baslik, but nothing is saved.
        Try
            ' Values are assigned to the row first and then read back from it below, so the save
            ' call sees exactly what the DataRow accepted after its own type conversion.
            dr_baslik("TARIH") = txt_dteFisTarihi.Value
            dr_baslik("BELGENO") = txt_lFisNo.Value
            dr_baslik("ACIKLAMA") = txt_sNot.Text
            dr_baslik("SONUC") = sec_sIslem.Text

            dr_baslik("KOD1") = txt_sNot1.Text
            dr_baslik("KOD2") = txt_sNot2.Text
            dr_baslik("KOD3") = txt_sNot3.Text
            dr_baslik("KOD4") = txt_sNot4.Text
            dr_baslik("KOD5") = txt_sNot5.Text

            ' If nothing is selected in either combo box, SelectedValue is Nothing. Whatever the
            ' row then stores is what the CStr calls below convert.
            dr_baslik("DEPO") = sec_sDepo.SelectedValue
            dr_baslik("TDEPO") = sec_sTDepo.SelectedValue

            ' TRANSFER, HESAPNO and HESAPADI are not edited here and are passed on as the row
            ' already holds them. A literal 0 is passed in the 13th position. HESAPADI uses
            ' ToString, so a DBNull there becomes an empty string, but a DBNull in a field passed
            ' through CStr, CLng or CByte makes the conversion throw and ends in the Catch below.
            baslik_kaydet_degistir(CLng(dr_baslik("IND")), CStr(dr_baslik("TARIH")), CStr(dr_baslik("BELGENO")), CStr(dr_baslik("ACIKLAMA")), CStr(dr_baslik("KOD1")), CStr(dr_baslik("KOD2")), CStr(dr_baslik("KOD3")), CStr(dr_baslik("KOD4")), CStr(dr_baslik("KOD5")), CStr(dr_baslik("SONUC")), CStr(dr_baslik("DEPO")), CStr(dr_baslik("TDEPO")), 0, CByte(dr_baslik("TRANSFER")), CLng(dr_baslik("HESAPNO")), dr_baslik("HESAPADI").ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Uyarı")
        End Try
    End Sub
    ''' <summary>
    ''' Writes the shared editor's value into the current grid cell and configures the editor for
    ''' that column. The bSayisal check at the top uses the flag left by the previous call, so
    ''' validation follows the column handled last.
    ''' </summary>
    Private Sub satir_degistir()
        ' The naming is inverted: sayi = True means the input was rejected, and only sayi = False
        ' lets the write go ahead. When bSayisal is False, any text is accepted.
        Dim sayi As Boolean
        If bSayisal Then
            If IsNumeric(txt_sAra.Text) Then
                sayi = False
            Else
                sayi = True
                ' Example: after column 4 (Fiyat1) sets bSayisal to True, entering "abc" fails
                ' IsNumeric, this message appears, and no field is written.
                MsgBox("Lütfen Sayısal Veri Giriniz...!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Uyarı")
            End If
        Else
            sayi = False
        End If

        If sayi = False Then


            ' With no detail rows there is nothing to edit, so the call falls through silently.
            If ds_hareket.Tables(0).Rows.Count > 0 Then
                ' The grid's current row index is used directly as the table row index, so this
                ' holds only while the grid shows ds_hareket's first table in its stored row
                ' order.
                Dim dr_hareket As DataRow = ds_hareket.Tables(0).Rows(dg.CurrentRowIndex)
                ' Each branch writes one field and then sets the editor state: label text, which
                ' input control is visible and enabled, whether the change button is enabled, and
                ' bSayisal for the next call.
                If dg.CurrentCell.ColumnNumber = 0 Then
                    lbl_info.Text = "Kodu:"
                    ' Columns 0 to 2 and 11 (code, name, colour, barcode) still write txt_sAra's
                    ' text, but then disable txt_sAra and the change button.
                    dr_hareket("STOKKODU") = txt_sAra.Text
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = False
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 1 Then
                    lbl_info.Text = "Adı:"
                    dr_hareket("MALINCINSI") = txt_sAra.Text
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = False
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 2 Then
                    lbl_info.Text = "Renk:"
                    dr_hareket("RENK") = txt_sAra.Text
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = False
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 3 Then
                    ' Columns 3 to 6 are the numeric ones: the text box stays enabled and bSayisal
                    ' becomes True, so the next call requires numeric input.
                    lbl_info.Text = "Miktar:"
                    dr_hareket(colMIKTAR.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 4 Then
                    lbl_info.Text = "Fiyat1:"
                    dr_hareket(colFIYAT1.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 5 Then
                    lbl_info.Text = "Fiyat2:"
                    dr_hareket(colFIYAT2.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 6 Then
                    lbl_info.Text = "Fiyat3:"
                    dr_hareket(colFIYAT3.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 7 Then
                    lbl_info.Text = "Etiket:"
                    ' Column 7 reads SelectedValue from whatever source sec_sKod is bound to at
                    ' that moment, because this branch does not rebind it.
                    dr_hareket(colETIKET.MappingName) = sec_sKod.SelectedValue
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = True
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = False
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 8 Then
                    lbl_info.Text = "Not:"
                    dr_hareket(colACIKLAMA.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 9 Then
                    lbl_info.Text = "Depo:"
                    ' The combo box is rebound to the depot table before the value is read. The
                    ' value written is therefore whatever item it reports right after rebinding.
                    sec_sKod.DataSource = ds_depo.Tables(0)
                    sec_sKod.ValueMember = "sDepo"
                    sec_sKod.DisplayMember = "sDEPO"
                    ' This branch stores the combo box's display Text, while columns 7 and 10
                    ' store SelectedValue.
                    dr_hareket(colDEPO.MappingName) = sec_sKod.Text
                    sec_sKod.Visible = True
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = False
                    txt_sAra.Enabled = True

                    btn_degistir.Enabled = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 10 Then
                    lbl_info.Text = "FiyatTipi:"
                    sec_sKod.DataSource = ds_FiyatTipi.Tables(0)
                    sec_sKod.ValueMember = "sFiyatTipi"
                    sec_sKod.DisplayMember = "sFiyatTipi"
                    ' Both value and display use sFiyatTipi, so SelectedValue and Text carry the
                    ' same price type here.
                    dr_hareket(colsFiyatTipi.MappingName) = sec_sKod.SelectedValue
                    sec_sKod.Visible = True
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = False
                    txt_sAra.Enabled = True

                    btn_degistir.Enabled = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 11 Then
                    lbl_info.Text = "Barkod:"
                    dr_hareket("BARCODE") = txt_sAra.Text
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = False
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = False
                End If

                ' The row's edit is committed before tutar_hesapla is called with -1, so that call
                ' sees the field just written.
                dr_hareket.EndEdit()
                tutar_hesapla(-1)

            End If


        End If

    End Sub

End Class
