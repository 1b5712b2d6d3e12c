' Edits a sales order on a mobile form, covering both its item lines in the grid dg and its header
' fields. satir_degistir takes one typed or picked value from txt_sAra, sec_sKod or txt_dteTarih1
' and writes it into the current row of ds_tbSiparis, choosing the target column by the grid's
' current column number. It then recomputes amounts through tutar_hesapla, which degeryay also
' calls row by row when it copies one column's value down the grid. baslik_degistir copies the
' header controls into dr_baslik, saves the notes and the header, and reloads the lines while
' keeping the grid position. The Yuklendi flag keeps header saving and the status line idle until
' it is True, and the on-screen keyboard is shown and hidden as text boxes gain and lose focus.
Imports System.Data.SqlServerCe
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class frm_tbSiparis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Header row that baslik_degistir fills from the header controls and reads the firm, order
    ''' type and number keys from; it is only touched while Yuklendi is True.
    ''' </summary>
    Private dr_baslik As DataRow
    ''' <summary>
    ''' While False, baslik_degistir and Timer1_Tick do nothing, so Validating events and timer
    ''' ticks during loading neither save the header nor read the grid.
    ''' </summary>
    Private Yuklendi As Boolean

    Friend WithEvents txt_sNot5 As System.Windows.Forms.TextBox
    Friend WithEvents txt_sNot3 As System.Windows.Forms.TextBox
    Friend WithEvents txt_sNot4 As System.Windows.Forms.TextBox
    Friend WithEvents txt_sNot1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_sNot2 As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_dteFisTarihi As System.Windows.Forms.DateTimePicker
    Friend WithEvents txt_lFisNo As System.Windows.Forms.NumericUpDown
    Friend WithEvents txt_sSiparisiAlan As System.Windows.Forms.TextBox
    Friend WithEvents txt_sSiparisiVeren As System.Windows.Forms.TextBox
    Friend WithEvents btn_Kaydet As System.Windows.Forms.Button
    ''' <summary>
    ''' On-screen keyboard, shown by each header text box's GotFocus handler and hidden by their
    ''' LostFocus or Validating handlers and by a click on lbl_input.
    ''' </summary>
    Friend WithEvents ınputPanel1 As Resco.Controls.KeyboardPro.KeyboardPro

    ''' <summary>
    ''' Writes the pending input into the current grid cell's column, then sets which input control
    ''' and buttons are active and sets bSayisal for that column, so the flag left by one call
    ''' decides whether the next call demands a numeric value.
    ''' </summary>
    Private Sub satir_degistir()
        Dim bHataVar As Boolean = False
        ' When the last edited column was numeric, non-numeric text is rejected with a message and
        ' nothing is written to the row.
        If bSayisal = True Then
            If IsNumeric(txt_sAra.Text) = False Then
                bHataVar = True
                MsgBox("Lütfen Sayısal Veri Giriniz...!", MsgBoxStyle.Critical, "Uyarı")
            Else
                bHataVar = False
            End If
        End If

        If bHataVar = False Then

            ' With an empty table there is no row for the grid index to address, so the whole edit
            ' is skipped.
            If ds_tbSiparis.Tables(0).Rows.Count > 0 Then
                Dim drStok As DataRow
                ' The grid's current row index is used directly as the table row index, so this
                ' matches only while the grid shows the table's rows in their table order.
                drStok = ds_tbSiparis.Tables(0).Rows.Item(dg.CurrentRowIndex)
                ' Each branch handles one grid column position from 0 to 17, and a column number
                ' with no branch still reaches EndEdit and the recalculation below without
                ' changing any value.
                If dg.CurrentCell.ColumnNumber = 0 Then 'Stok Kodu
                    lbl_info.Text = "Kodu:"
                    drStok.Item("sKodu") = txt_sAra.Text
                    ' Code and name columns disable the edit box and button after the write, so
                    ' they accept no further edits until a branch for another column enables them
                    ' again.
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = False
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 1 Then  'Stok Adı
                    lbl_info.Text = "Adı:"
                    drStok.Item("sAciklama") = txt_sAra.Text
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = False
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 2 Then 'Miktar 
                    lbl_info.Text = "Miktar:"
                    drStok.Item(collMiktari.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 3 Then 'Birim
                    lbl_info.Text = "BirimCinsi:"
                    ' Unit change: the stored unit multiplier comes from the combo's SelectedValue
                    ' and the unit name from its Text, and the line price ends as lBrutFiyat times
                    ' the new multiplier, e.g. lBrutFiyat 10 with a new lBirimMiktar of 12 gives
                    ' lFiyat 120.
                    drStok.Item("lFiyat") = drStok.Item("lBrutFiyat") / drStok.Item("lBirimMiktar")
                    drStok.Item("lBirimMiktar") = sec_sKod.SelectedValue
                    drStok.Item("sBirimCinsi") = sec_sKod.Text
                    drStok.Item("lFiyat") = drStok.Item("lBrutFiyat") * drStok.Item("lBirimMiktar")
                    ' Copies the unit name into the hidden text box so txt_sAra holds the row's
                    ' current unit.
                    txt_sAra.Text = drStok.Item(colsBirimCinsi.MappingName)
                    sec_sKod.Visible = True
                    txt_sAra.Visible = False
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 4 Then 'Fiyat Tipi
                    lbl_info.Text = "FiyatTipi:"
                    drStok.Item(colsFiyatTipi.MappingName) = sec_sKod.SelectedValue
                    ' Looks up the price for the chosen price type and stock; a result of 0 leaves
                    ' the row's prices and amounts unchanged.
                    Dim lFiyat As Decimal = sorgu_stok_fiyat(drStok.Item("sFiyatTipi"), drStok.Item("nStokID"))
                    Dim _BrutMiktar As Decimal = 1
                    If lFiyat <> 0 Then
                        ' With a price of 5 and lBirimMiktar 6, lFiyat becomes 30; lBrutTutar is
                        ' then lMiktari times the row's existing lBrutFiyat, e.g. 4 × 5 = 20.
                        drStok.Item("lFiyat") = lFiyat * drStok.Item("lBirimMiktar")
                        _BrutMiktar = drStok.Item("lMiktari")
                        drStok.Item("lBrutTutar") = _BrutMiktar * drStok.Item("lBrutFiyat")
                    End If
                    sec_sKod.Visible = True
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = False
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 5 Then 'KdvOrani
                    lbl_info.Text = "Kdv:"
                    drStok.Item(colnKdvOrani.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 6 Then 'Fiyat
                    lbl_info.Text = "Fiyat:"
                    drStok.Item(collFiyati.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 7 Then 'Tutar(Birimfiyat*Miktar)
                    lbl_info.Text = "Tutar:"
                    drStok.Item(collIskontosuzTutari.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 8 Then 'lIskonto1
                    lbl_info.Text = "Isk1:"
                    drStok.Item(colISK1.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 9 Then 'Iskonto2
                    lbl_info.Text = "Isk2:"
                    drStok.Item(colISK2.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 10 Then 'Iskonto3
                    lbl_info.Text = "Isk3:"
                    drStok.Item(colISK3.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 11 Then 'Iskonto4
                    lbl_info.Text = "Isk4:"
                    drStok.Item(colISK4.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 12 Then 'lToplamIskonto
                    lbl_info.Text = "Iskonto:"
                    drStok.Item(collIskontoTutari.MappingName) = txt_sAra.Text
                    ' For discount total, net amount, currency price and rate, the value is
                    ' written once and then the edit box and button are disabled.
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = False
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 13 Then 'Tutar
                    lbl_info.Text = "Net:"
                    drStok.Item(collTutari.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = False
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 14 Then 'dteTeslimTarihi
                    lbl_info.Text = "Teslimat:"
                    ' The date column takes its value from the date picker, not from the text box,
                    ' though both stay visible afterward.
                    drStok.Item(coldteTeslimTarihi.MappingName) = txt_dteTarih1.Value
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = True
                    txt_sAra.Visible = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 15 Then 'sDovizCinsi
                    lbl_info.Text = "ParaBirimi:"
                    ' Shows the row's current currency in the text box before the combo is
                    ' rebound.
                    txt_sAra.Text = drStok.Item(colsDovizCinsi.MappingName)

                    ' The combo is bound to the currency table just before its SelectedValue is
                    ' stored, so the value written is whatever the combo holds after this binding.
                    sec_sKod.DataSource = ds_tbDovizCinsi.Tables(0)
                    sec_sKod.ValueMember = "sDovizCinsi"
                    sec_sKod.DisplayMember = "sDovizCinsi"
                    drStok.Item(colsDovizCinsi.MappingName) = sec_sKod.SelectedValue
                    sec_sKod.Visible = True
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = False
                    txt_sAra.Enabled = True
                    btn_degistir.Enabled = True
                    bSayisal = False
                ElseIf dg.CurrentCell.ColumnNumber = 16 Then 'DövizFiyati
                    lbl_info.Text = "D.Fiyati:"
                    drStok.Item(collDovizFiyati.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = False
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                ElseIf dg.CurrentCell.ColumnNumber = 17 Then 'DövizKuru
                    lbl_info.Text = "Kur:"
                    drStok.Item(collDovizKuru.MappingName) = txt_sAra.Text
                    txt_sAra.Enabled = False
                    btn_degistir.Enabled = False
                    sec_sKod.Visible = False
                    txt_dteTarih1.Visible = False
                    txt_sAra.Visible = True
                    bSayisal = True
                End If
                ' Ends the row edit so the new values are in place before the amounts are
                ' recalculated.
                drStok.EndEdit()

                ' Passes -1 instead of a row index, unlike degeryay, which passes each row's own
                ' index.
                tutar_hesapla(-1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rewrites keypad characters as they are typed: when editing a line, '*' and '(' become '.',
    ''' so "12*5" becomes "12.5"; when lbl_info reads "Ekle", '#' becomes '-' and '.' and '(' become
    ''' '*'. Each changing assignment raises this event again, and that inner pass finds nothing
    ''' left to replace, so the rewriting ends.
    ''' </summary>
    Private Sub txt_sAra_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Not txt_sAra.Text = "" Then
            If lbl_info.Text <> "Ekle" Then

                txt_sAra.Text = Replace(txt_sAra.Text, "*", ".")
                txt_sAra.Text = Replace(txt_sAra.Text, "(", ".")
                ' Puts the caret at the end after the text is replaced, so typing continues after
                ' the last character.
                txt_sAra.Select(Len(txt_sAra.Text), 1)
                txt_sAra.ScrollToCaret()
            ElseIf lbl_info.Text = "Ekle" Then


                txt_sAra.Text = Replace(txt_sAra.Text, "#", "-")
                txt_sAra.Text = Replace(txt_sAra.Text, ".", "*")
                txt_sAra.Text = Replace(txt_sAra.Text, "(", "*")
                txt_sAra.Select(Len(txt_sAra.Text), 1)
                txt_sAra.ScrollToCaret()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Focuses whichever input is visible, checking the text box first, then the combo, then the
    ''' date picker; on the date column both the text box and the picker are visible, so the text
    ''' box gets focus.
    ''' </summary>
    Private Sub dg_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If txt_sAra.Visible = True Then
            txt_sAra.Focus()
            txt_sAra.SelectAll()
        ElseIf sec_sKod.Visible = True Then
            sec_sKod.Focus()
        ElseIf txt_dteTarih1.Visible = True Then
            txt_dteTarih1.Focus()
        End If

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Stok_Fiyatlandir()
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Stok_hareketleri()
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Stok_Envanter()
    End Sub
    ''' <summary>
    ''' Saves the header. The notes are saved first, then the header, which gets both the new values
    ''' from dr_baslik and the form's nSiparisTipi, lSiparisNo and dteSiparisTarihi as they were
    ''' before this edit. Only after that save are the form's date and number moved to the new
    ''' values.
    ''' </summary>
    Private Sub baslik_degistir()
        If Yuklendi = True Then
            Try
                dr_baslik.Item("dteSiparisTarihi") = txt_dteFisTarihi.Value
                dr_baslik.Item("lSiparisNo") = txt_lFisNo.Value
                dr_baslik.Item("sSiparisiAlan") = txt_sSiparisiAlan.Text
                dr_baslik.Item("sSiparisiVeren") = txt_sSiparisiVeren.Text
                dr_baslik.Item("sAciklama1") = txt_sNot1.Text
                dr_baslik.Item("sAciklama2") = txt_sNot2.Text
                dr_baslik.Item("sAciklama3") = txt_sNot3.Text
                dr_baslik.Item("sAciklama4") = txt_sNot4.Text
                dr_baslik.Item("sAciklama5") = txt_sNot5.Text
                tbSiparis_aciklamasi_kaydet_duzelt(dr_baslik.Item("nFirmaID"), dr_baslik.Item("nSiparisTipi"), dr_baslik.Item("lSiparisNo"), dr_baslik.Item("sAciklama1"), dr_baslik.Item("sAciklama2"), dr_baslik.Item("sAciklama3"), dr_baslik.Item("sAciklama4"), dr_baslik.Item("sAciklama5"))
                tbSiparis_baslik_kaydet_duzelt(dr_baslik.Item("nFirmaID"), dr_baslik.Item("nSiparisTipi"), dr_baslik.Item("lSiparisNo"), dr_baslik.Item("dteSiparisTarihi"), dr_baslik.Item("sSiparisiAlan"), dr_baslik.Item("sSiparisiVeren"), nSiparisTipi, lSiparisNo, dteSiparisTarihi)
                dteSiparisTarihi = dr_baslik.Item("dteSiparisTarihi")
                lSiparisNo = dr_baslik.Item("lSiparisNo")
                Dim nSatir As Integer
                ' Reloading the lines rebinds the grid, so the current row is saved here and
                ' restored after Dataload_tbSiparis.
                nSatir = dg.CurrentRowIndex
                Dataload_tbSiparis(dr_baslik.Item("dteSiparisTarihi"), dr_baslik.Item("nSiparisTipi"), dr_baslik.Item("lSiparisNo"), dr_baslik.Item("nFirmaID"))
                dg.CurrentRowIndex = nSatir
                nSatir = 0
            Catch ex As Exception
                MsgBox("İşlem Hatası Lütfen Bilgileri Kontrol Edip Tekrar Deneyiniz...!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Uyarı")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Saves the header and returns to the first tab.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        baslik_degistir()
        TabControl1.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Saves the header every time the date or number field validates; e.Cancel is never set, so
    ''' focus always moves on, even when the save fails.
    ''' </summary>
    Private Sub txt_dteFisTarihi_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        baslik_degistir()
    End Sub
    Private Sub txt_lFisNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        baslik_degistir()
    End Sub
    ''' <summary>
    ''' The keyboard handlers below share one pattern: show it on GotFocus and hide it on
    ''' Validating; txt_sSiparisiAlan also hides it on LostFocus.
    ''' </summary>
    Private Sub txt_sSiparisiAlan_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ınputPanel1.Visible = True
    End Sub
    Private Sub txt_sSiparisiAlan_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ınputPanel1.Visible = False
    End Sub
    Private Sub txt_sSiparisiAlan_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ınputPanel1.Visible = False
    End Sub
    Private Sub txt_sSiparisiVeren_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ınputPanel1.Visible = True
    End Sub
    Private Sub txt_sSiparisiVeren_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ınputPanel1.Visible = False
    End Sub

    Private Sub txt_sNot5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ınputPanel1.Visible = True
    End Sub
    Private Sub txt_sNot5_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ınputPanel1.Visible = False
    End Sub
    Private Sub txt_sNot1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ınputPanel1.Visible = True
    End Sub
    Private Sub txt_sNot1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ınputPanel1.Visible = False
    End Sub
    Private Sub txt_sNot2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ınputPanel1.Visible = True
    End Sub
    Private Sub txt_sNot2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ınputPanel1.Visible = False
    End Sub
    Private Sub txt_sNot3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ınputPanel1.Visible = True
    End Sub
    Private Sub txt_sNot3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ınputPanel1.Visible = False
    End Sub
    Private Sub txt_sNot4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ınputPanel1.Visible = True
    End Sub
    Private Sub txt_sNot4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ınputPanel1.Visible = False
    End Sub
    ''' <summary>
    ''' Refreshes the status line with the record count, the 1-based row (grid index 0 shows as
    ''' "Satır :1") and the total quantity text, but only after loading is marked done.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Yuklendi = True Then
            Label2.Text = "Kayıt Sayısı :" & ds_tbSiparis.Tables(0).Rows.Count & "/Satır :" & dg.CurrentRowIndex + 1 & "/Miktar: " & txt_lToplamMiktar.Text
        End If
    End Sub
    Private Sub lbl_input_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ınputPanel1.Visible = False
    End Sub
    Private Sub btn_degistir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        satir_degistir()
    End Sub
    ''' <summary>
    ''' Leaves the edit tab and disables saving; values already written into rows by satir_degistir
    ''' stay as they are.
    ''' </summary>
    Private Sub btn_Vazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TabControl1.SelectedIndex = 0
        btn_Kaydet.Enabled = False
        dg.Focus()
    End Sub
    ''' <summary>
    ''' Copies the current row's value of columnkriter into that row and every row below it,
    ''' recalculating each row's amounts; with bSatirDegistir False nothing is copied, and only the
    ''' amounts of those rows are recalculated.
    ''' </summary>
    Private Sub degeryay(ByVal columnkriter As String, Optional ByVal bSatirDegistir As Boolean = True)
        Dim drStok As DataRow
        Dim deger As Object
        Dim rowcount As Integer = ds_tbSiparis.Tables(0).Rows.Count
        Dim yenirowindex As Integer = dg.CurrentRowIndex
        ' Number of rows from the current one to the last, e.g. 5 rows with current index 2 gives
        ' 3, covering rows 2, 3 and 4.
        Dim fark As Integer = rowcount - dg.CurrentRowIndex

        Dim I As Integer = 0
        ' The value is read once from the starting row, so every later row receives that same
        ' value.
        drStok = ds_tbSiparis.Tables(0).Rows.Item(dg.CurrentRowIndex)
        deger = drStok.Item(columnkriter)

        For I = 1 To fark
            If bSatirDegistir Then
                drStok = ds_tbSiparis.Tables(0).Rows.Item(yenirowindex)
                drStok.BeginEdit()
                drStok.Item(columnkriter) = deger
                drStok.EndEdit()
            End If
            ' Recalculates each row after its value is set, passing that row's index rather than
            ' -1.
            tutar_hesapla(yenirowindex)

            yenirowindex = yenirowindex + 1
        Next
        deger = Nothing
        rowcount = Nothing
        I = Nothing
    End Sub

End Class
