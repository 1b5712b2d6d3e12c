' Lets the user edit one line of an order shown in grid dg. duzelt copies the row at
' dg.CurrentRowIndex of ds_tbSiparis.Tables(0) into the edit boxes. duzelt_hesapla recomputes the
' gross amount, the chained discounts and the net values from those boxes, and btn_Kaydet_Click
' writes the boxes back into the same row before calling tutar_hesapla(-1). Enter moves focus from
' field to field, and each Validating handler resets non-numeric input and reruns the calculation.
' All of them read the row at dg.CurrentRowIndex, so the grid row must stay on the edited line
' from loading to saving.
Imports Resco.Data.SQLiteClient
Imports System.Data.SqlServerCe
Imports Resco
Imports Resco.Controls.AdvancedList
Imports Resco.Controls.OutlookControls
Imports Resco.Controls.KeyboardPro
Imports System.ComponentModel
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlClient
Imports Resco.Printing
Partial Public Class frm_tbSiparis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These edit boxes hold numbers as text. duzelt_hesapla and the Validating handlers multiply
    ''' and divide them through implicit string-to-number conversion, so they must hold numeric text
    ''' whenever a calculation runs.
    ''' </summary>
    Friend WithEvents l_NetFiyat As System.Windows.Forms.TextBox
    Friend WithEvents l_NetTutar As System.Windows.Forms.TextBox
    Friend WithEvents l_Isk_Net As System.Windows.Forms.TextBox
    Friend WithEvents l_Isk5 As System.Windows.Forms.TextBox
    Friend WithEvents l_Isk4 As System.Windows.Forms.TextBox
    Friend WithEvents l_Isk3 As System.Windows.Forms.TextBox
    Friend WithEvents l_Isk2 As System.Windows.Forms.TextBox
    Friend WithEvents l_Isk1 As System.Windows.Forms.TextBox
    Friend WithEvents l_KdvOrani As System.Windows.Forms.TextBox
    Friend WithEvents l_Tutar As System.Windows.Forms.TextBox
    Friend WithEvents l_Fiyat As System.Windows.Forms.TextBox
    Friend WithEvents l_Miktar As System.Windows.Forms.TextBox
    Friend WithEvents l_Birim As System.Windows.Forms.ComboBox
    Friend WithEvents l_sKodu As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Holds the multiplier of the selected unit, taken from l_Birim.SelectedValue, which is bound
    ''' to the nBirimCarpan column.
    ''' </summary>
    Friend WithEvents l_BirimMiktar As System.Windows.Forms.TextBox

#Region "  Düzelt Sub  "
    ''' <summary>
    ''' Does nothing on an empty table. Otherwise it loads the current grid row into the edit boxes,
    ''' shows the edit tab and enables saving.
    ''' </summary>
    Private Sub duzelt()
        If ds_tbSiparis.Tables(0).Rows.Count > 0 Then
            Dim dr As DataRow
            Select Case dg.CurrentRowIndex
                Case 1
            End Select
            dr = ds_tbSiparis.Tables(0).Rows(dg.CurrentRowIndex)


            l_Isk1.Enabled = True
            l_Isk2.Enabled = True
            l_Isk3.Enabled = True
            l_Isk4.Enabled = True
            l_Isk5.Enabled = True


            l_Fiyat.Enabled = True
            dg.Focus()
            l_sKodu.Text = CType(dr("sKodu"), String)

            ' Shows the quantity with digit grouping and at most three decimals, for example
            ' 1234.5 becomes 1,234.5 under a culture that uses comma grouping.
            l_Miktar.Text = Format(dr.Item(collMiktari.MappingName), "#,0.###")

            ' Runs before l_Birim is bound to ds_BirimSet.Tables(0), and receives the row's
            ' nStokID.
            dataload_tbFiyatTipi(CInt(dr("nStokID")))
            l_Birim.DataSource = ds_BirimSet.Tables(0)
            ' With nBirimCarpan as the value member, SelectedValue is the unit multiplier that
            ' l_Birim_Validating and btn_Kaydet_Click copy into lBirimMiktar.
            l_Birim.ValueMember = "nBirimCarpan"
            l_Birim.DisplayMember = "sBirimCinsi"
            l_Birim.Text = CType(dr("sBirimCinsi"), String)
            l_BirimMiktar.Text = CType(dr("lBirimMiktar"), String)
            l_Fiyat.Text = Format(dr.Item("lFiyat"), "#,0.##")
            l_Tutar.Text = FormatNumber(dr.Item("lBrutTutar"), 2)
            l_Isk1.Text = Format(sorgu_sayi(dr.Item("ISK1"), 0), "#,0.##")
            l_Isk2.Text = Format(sorgu_sayi(dr.Item("ISK2"), 0), "#,0.##")
            l_Isk3.Text = Format(sorgu_sayi(dr.Item("ISK3"), 0), "#,0.##")
            l_Isk4.Text = Format(sorgu_sayi(dr.Item("ISK4"), 0), "#,0.##")
            ' The row holds four discounts, so the fifth starts at 0 for each row.
            l_Isk5.Text = 0
            l_KdvOrani.Text = Format(dr.Item("nKdvOrani"), "#,0.##")
            l_Isk_Net.Text = Format(dr.Item("nIskontoYuzdesi"), "#,0.##")

            ' The net unit price is the line total divided by the quantity: lTutari 250 with
            ' lMiktari 10 gives 25. duzelt_hesapla, called at the end, overwrites both net boxes
            ' with freshly calculated values.
            l_NetFiyat.Text = dr("lTutari") / dr("lMiktari")
            l_NetTutar.Text = dr("lTutari")


            l_NetFiyat.Text = Format(l_NetFiyat.Text, "#,0.##")
            l_NetTutar.Text = Format(l_NetTutar.Text, "#,0.##")


            ' Switches to the fourth tab so that the quantity box can take focus with its text
            ' selected.
            TabControl1.SelectedIndex = 3
            l_Miktar.Focus()
            l_Miktar.SelectAll()
            btn_Kaydet.Enabled = True
            duzelt_hesapla()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes all derived boxes from the current box contents, not from the stored row. The
    ''' discounts are applied one after another, each to the already discounted price. Example:
    ''' price 100 with discounts 10 and 5 gives 100 × 0.90 = 90 and then 90 × 0.95 = 85.5.
    ''' </summary>
    Private Sub duzelt_hesapla()
        Dim dr As DataRow = ds_tbSiparis.Tables(0).Rows(dg.CurrentRowIndex)
        Dim iskonto_ As Decimal = 0
        Dim iskonto1 As Decimal = 0
        Dim iskonto2 As Decimal = 0
        Dim iskonto3 As Decimal = 0
        Dim iskonto4 As Decimal = 0
        Dim BirimFiyatiIskontolu As Decimal = 0
        Dim lFiyat, fiyatXmiktar, Miktar As Decimal
        lFiyat = 0
        fiyatXmiktar = 0
        Miktar = 0
        l_Isk1.Enabled = True
        l_Isk2.Enabled = True
        l_Isk3.Enabled = True
        l_Isk4.Enabled = True
        l_Isk5.Enabled = True

        ' The gross amount is price times quantity, before any discount or tax.
        l_Tutar.Text = l_Fiyat.Text * l_Miktar.Text

        lFiyat = l_Fiyat.Text
        Miktar = l_Miktar.Text



        iskonto_ = (lFiyat) * ((100 - l_Isk1.Text) / 100)
        iskonto1 = (iskonto_) * ((100 - l_Isk2.Text) / 100)
        iskonto2 = (iskonto1) * ((100 - l_Isk3.Text) / 100)
        iskonto3 = (iskonto2) * ((100 - l_Isk4.Text) / 100)
        ' Of the five discount boxes, only the fifth goes through sorgu_sayi before use.
        iskonto4 = (iskonto3) * ((100 - sorgu_sayi(l_Isk5.Text, 0)) / 100)

        ' The overall discount percentage compares the discounted price with the list price: 100
        ' reduced to 85.5 shows 14.50. If this computation throws, 0 is shown instead.
        Try
            l_Isk_Net.Text = Format(((l_Fiyat.Text - iskonto4) / l_Fiyat.Text) * 100, "#,0.00")
        Catch ex As Exception
            l_Isk_Net.Text = 0
        End Try


        BirimFiyatiIskontolu = iskonto4
        fiyatXmiktar = iskonto4 * Miktar

        ' Adds the l_KdvOrani percentage to the discounted values. With a rate of 8, a unit price
        ' of 85.5 becomes 92.34, and with quantity 3 the total of 256.5 becomes 277.02.
        l_NetFiyat.Text = Format(BirimFiyatiIskontolu * ((l_KdvOrani.Text + 100) / 100), "#,0.##")
        l_NetTutar.Text = Format(fiyatXmiktar * ((l_KdvOrani.Text + 100) / 100), "#,0.##")

    End Sub
#End Region

#Region "  Kaydet Sub  "
    ''' <summary>
    ''' Returns to the first tab and disables saving, then copies the edit boxes into the current
    ''' row.
    ''' </summary>
    Private Sub btn_Kaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dr As DataRow
        TabControl1.SelectedIndex = 0
        btn_Kaydet.Enabled = False

        If ds_tbSiparis.Tables(0).Rows.Count > 0 Then
            dr = ds_tbSiparis.Tables(0).Rows(dg.CurrentRowIndex)
            dg.Focus()
            dr.Item(collMiktari.MappingName) = l_Miktar.Text
            dr.Item("lFiyat") = dr("lBrutFiyat") / dr("lBirimMiktar")
            ' After lBirimMiktar takes the selected unit's multiplier, lFiyat is recomputed as
            ' lBrutFiyat times it: 12 × 6 gives 72.
            dr.Item("lBirimMiktar") = l_Birim.SelectedValue
            dr.Item("sBirimCinsi") = CType(l_Birim.Text, String)
            dr.Item("lFiyat") = dr("lBrutFiyat") * dr("lBirimMiktar")
            ' The typed price goes into the column mapped by collFiyati.
            dr.Item(collFiyati.MappingName) = l_Fiyat.Text
            dr.Item("nKdvOrani") = l_KdvOrani.Text
            dr.Item("ISK1") = l_Isk1.Text
            dr.Item("ISK2") = l_Isk2.Text
            dr.Item("ISK3") = l_Isk3.Text
            dr.Item("ISK4") = l_Isk4.Text
            ' Runs only after every edited field has been written, so the totals it produces use
            ' the new values.
            tutar_hesapla(-1)

        End If
        dg.Focus()
    End Sub
#End Region

#Region "  KeyDown Siparisi  "

    ''' <summary>
    ''' Enter moves focus from quantity to price to the discounts and then to the save button,
    ''' skipping a box that is disabled.
    ''' </summary>
    Private Sub l_Miktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If l_Fiyat.Enabled = True Then
                l_Fiyat.Focus()
                l_Fiyat.SelectAll()
            Else
                l_Isk1.Focus()
                l_Isk1.SelectAll()
            End If
        End If
    End Sub

    Private Sub l_Fiyat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            l_Isk1.Focus()
            l_Isk1.SelectAll()
        End If
    End Sub
    Private Sub l_Isk1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If l_Isk2.Enabled = True Then
                l_Isk2.Focus()
                l_Isk2.SelectAll()
            Else
                l_Isk3.Focus()
                l_Isk3.SelectAll()
            End If
        End If
    End Sub
    ''' <summary>
    ''' When l_Isk3 is disabled, focus jumps straight to the save button and l_Isk4 is never
    ''' reached.
    ''' </summary>
    Private Sub l_Isk2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If l_Isk3.Enabled = True Then
                l_Isk3.Focus()
                l_Isk3.SelectAll()
            Else
                btn_Kaydet.Focus()
            End If
        End If
    End Sub
    Private Sub l_Isk3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            l_Isk4.Focus()
            l_Isk4.SelectAll()
        End If
    End Sub
    Private Sub l_Isk4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            btn_Kaydet.Focus()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' On non-numeric input the quantity resets to 1 and the gross amount is recomputed. Setting
    ''' e.Cancel keeps focus in the box, and the recalculation runs in either case.
    ''' </summary>
    Private Sub l_Miktar_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If IsNumeric(l_Miktar.Text) = True Then
            l_Tutar.Text = l_Fiyat.Text * l_Miktar.Text
        Else
            l_Miktar.Text = 1
            l_Tutar.Text = l_Fiyat.Text * l_Miktar.Text
            e.Cancel = True
            MsgBox("Lütfen Sayısal Veri Giriniz...!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Uyarı")
        End If
        duzelt_hesapla()
    End Sub
    ''' <summary>
    ''' Lets * or + be typed as the decimal point and # as the minus sign. Setting Text here raises
    ''' TextChanged again, and that second pass finds nothing left to replace.
    ''' </summary>
    Private Sub l_Fiyat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If l_Fiyat.Text <> "" Then
            l_Fiyat.Text = Replace(l_Fiyat.Text, "*", ".")
            l_Fiyat.Text = Replace(l_Fiyat.Text, "+", ".")
            l_Fiyat.Text = Replace(l_Fiyat.Text, "#", "-")

            ' Assigning Text moves the caret, so it is put back at the end so typing can continue.
            l_Fiyat.Select(Len(l_Fiyat.Text), 1)
            l_Fiyat.ScrollToCaret()

        End If
    End Sub
    Private Sub l_Fiyat_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If IsNumeric(l_Fiyat.Text) = True Then
            l_Tutar.Text = l_Fiyat.Text * l_Miktar.Text
        Else
            l_Fiyat.Text = 1
            l_Tutar.Text = l_Fiyat.Text * l_Miktar.Text
            e.Cancel = True
            MsgBox("Lütfen Sayısal Veri Giriniz...!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Uyarı")
        End If

        duzelt_hesapla()
        ' Hides the input panel once price entry is finished.
        ınputPanel1.Visible = False
    End Sub
    ''' <summary>
    ''' Each discount box resets to 0 on non-numeric input, so a bad entry adds no discount.
    ''' </summary>
    Private Sub l_Isk1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If IsNumeric(l_Isk1.Text) = True Then
        Else
            l_Isk1.Text = 0
            e.Cancel = True
            MsgBox("Lütfen Sayısal Veri Giriniz...!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Uyarı")
        End If
        duzelt_hesapla()
    End Sub
    Private Sub l_Isk2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If IsNumeric(l_Isk2.Text) = True Then
        Else
            l_Isk2.Text = 0
            e.Cancel = True
            MsgBox("Lütfen Sayısal Veri Giriniz...!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Uyarı")
        End If
        duzelt_hesapla()
    End Sub
    Private Sub l_Isk3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If IsNumeric(l_Isk3.Text) = True Then
        Else
            l_Isk3.Text = 0
            e.Cancel = True
            MsgBox("Lütfen Sayısal Veri Giriniz...!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Uyarı")
        End If
        duzelt_hesapla()
    End Sub
    Private Sub l_Isk4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If IsNumeric(l_Isk4.Text) = True Then
        Else
            l_Isk4.Text = 0
            e.Cancel = True
            MsgBox("Lütfen Sayısal Veri Giriniz...!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Uyarı")
        End If
        duzelt_hesapla()
    End Sub
    Private Sub l_KdvOrani_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If IsNumeric(l_KdvOrani.Text) = True Then
        Else
            ' A non-numeric rate falls back to 8.
            l_KdvOrani.Text = 8
            e.Cancel = True
            MsgBox("Lütfen Sayısal Veri Giriniz...!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Uyarı")
        End If
        duzelt_hesapla()
    End Sub

    ''' <summary>
    ''' When the unit changes, the displayed price is rebuilt from the row's lBrutFiyat and the
    ''' newly selected multiplier, for example 12 × 6 = 72, and then everything is recalculated.
    ''' </summary>
    Private Sub l_Birim_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim dr As DataRow
        If ds_tbSiparis.Tables(0).Rows.Count > 0 Then
            dr = ds_tbSiparis.Tables(0).Rows(dg.CurrentRowIndex)
            dg.Focus()
            l_Fiyat.Text = Format(dr.Item("lBrutFiyat") / l_BirimMiktar.Text, "#,0.###")
            l_BirimMiktar.Text = CType(l_Birim.SelectedValue, String)
            l_Fiyat.Text = Format(dr.Item("lBrutFiyat") * l_BirimMiktar.Text, "#,0.###")
            duzelt_hesapla()
        End If
    End Sub

    Private Sub Button15_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' After confirmation, copies the current cell's value down its column through degeryay, chosen
    ''' by dg.CurrentCell.ColumnNumber. Columns with an empty case are left unchanged.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ds_tbSiparis.Tables(0).Rows.Count > 0 Then
            If MsgBox("[" & lbl_info.Text & "] Kolonundaki verileri Aşağı Doğru Yaymak istediğinize Emin misiniz...?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Dikkat") = MsgBoxResult.Yes Then
                ' A wait cursor is shown while the copy runs and is restored afterwards.
                Cursor.Current = Cursors.WaitCursor
                Cursor.Show()

                Dim dr As DataRow
                dr = ds_tbSiparis.Tables(0).Rows(dg.CurrentRowIndex)
                dr.BeginEdit()
                Select Case dg.CurrentCell.ColumnNumber
                    Case 0

                    Case 1
                    Case 2
                        degeryay(collMiktari.MappingName, True)
                    Case 3
                    Case 5
                        degeryay(colnKdvOrani.MappingName, True)
                    Case 6
                        degeryay(collFiyati.MappingName, True)
                    Case 13
                        degeryay(collTutari.MappingName, True)
                    Case 8
                        degeryay(colISK1.MappingName, True)
                    Case 9
                        degeryay(colISK2.MappingName, True)
                    Case 10
                        degeryay(colISK3.MappingName, True)
                    Case 11
                        degeryay(colISK4.MappingName, True)
                    Case 11
                    Case 12
                    Case 13
                    Case 14
                    Case 15
                    Case 17
                        degeryay(collDovizFiyati.MappingName, True)
                    ' Columns 16 and 17 both spread the collDovizFiyati column.
                    Case 16
                        degeryay(collDovizFiyati.MappingName, True)
                    Case 19


                End Select
                dr.EndEdit()

                Cursor.Current = Cursors.Default
                Cursor.Hide()
            End If
        End If


    End Sub
    ''' <summary>
    ''' Opens the current row for editing, the same as pressing Enter in the grid.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        duzelt()
    End Sub
    ''' <summary>
    ''' Enter opens the current row for editing. Down switches to adding a new line when the current
    ''' index equals the row count, which is one past the last row (index 5 with 5 rows). In that
    ''' case it disables btn_degistir, swaps sec_sKod for an empty, focused txt_sAra, and sets
    ''' lbl_info to "Ekle".
    ''' </summary>
    Private Sub dg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            duzelt()
        ElseIf e.KeyCode = Keys.Down Then
            If ds_tbSiparis.Tables(0).Rows.Count > 0 Then
                If dg.CurrentRowIndex = ds_tbSiparis.Tables(0).Rows.Count Then
                    lbl_info.Text = "Ekle"
                    btn_degistir.Enabled = False
                    txt_sAra.Enabled = True
                    sec_sKod.Visible = False
                    txt_sAra.Visible = True
                    txt_sAra.Text = ""
                    txt_sAra.Focus()
                End If

            End If
        End If
    End Sub


End Class
