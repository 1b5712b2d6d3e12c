' Prints a slip for the current record on the serial port chosen in sec_sComPort, with a page
' height chosen by sec_sKagit. Both print routines read the header row dr_baslik and the rows of
' ds_hareket. They write the header at fixed positions, then one line per product from row 17, and
' end with a separator and totals labels. sayfa_devam is called before every product line and
' prints and restarts the page when the lines reach the bottom. Each button handler asks for a Yes
' in a confirmation box before running its print routine.
Imports CFPrinting
Imports System.Data.SqlClient

Partial Public Class frm_tbTalep
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read only by yazdir_ADP2, where values 1 to 4 add the label and quantity columns to each
    ''' product line.
    ''' </summary>
    Public nGirisCikis As Long

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ınputPanel1 As Resco.Controls.KeyboardPro.KeyboardPro
    Friend WithEvents sec_sKagit As System.Windows.Forms.ComboBox
    Friend WithEvents sec_sComPort As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Prints the short layout: a header with date, time, document number, two codes and two
    ''' warehouses, then per product its stock code (7), description (18), quantity (8) and colour
    ''' (4).
    ''' </summary>
    Private Sub yazdir_ADP()
        Dim pr As New SmartDevicePrintEngine
        Dim device As New CommDevice

        pr.Port = sec_sComPort.Text
        device.Port = sec_sComPort.Text

        ' A5 gives a 33-row page, while A4 or any other or empty choice gives a 48-row page, all
        ' 59 columns wide; sayfa_devam uses the same heights.
        If sec_sKagit.Text = "A4" Then
            pr.CreatePage(59, 48)
        ElseIf sec_sKagit.Text = "A5" Then
            pr.CreatePage(59, 33)
        Else
            pr.CreatePage(59, 48)
        End If

        pr.FormFeed()

        ' The date field is written on both row 4 and row 5.
        pr.WriteToLogicalPage(50, 4, KeyCode.degeruzunlukkontrol(dr_baslik("TARIH"), 9))
        pr.WriteToLogicalPage(50, 5, KeyCode.degeruzunlukkontrol(dr_baslik("TARIH"), 9))
        ' The time parts are not zero padded, so 9:05:03 prints as 9:5:3.
        pr.WriteToLogicalPage(50, 6, KeyCode.degeruzunlukkontrol(Now.Hour & ":" & Now.Minute & ":" & Now.Second, 9))
        pr.WriteToLogicalPage(50, 7, KeyCode.degeruzunlukkontrol(dr_baslik("BELGENO"), 9))


        pr.WriteToLogicalPage(2, 12, KeyCode.degeruzunlukkontrol(dr_baslik("KOD1"), 40))
        pr.WriteToLogicalPage(2, 13, KeyCode.degeruzunlukkontrol(dr_baslik("KOD2"), 40))
        ' The two warehouses share row 14, at columns 8 and 20.
        pr.WriteToLogicalPage(8, 14, KeyCode.degeruzunlukkontrol(dr_baslik("DEPO"), 16))
        pr.WriteToLogicalPage(20, 14, KeyCode.degeruzunlukkontrol(dr_baslik("TDEPO"), 20))

        Dim urunler As String = ""

        Dim rownum As Integer = 17
        Dim dr_hareket As DataRow
        ' Each product row takes one line from row 17 on. With no rows, the separator falls on row
        ' 17.
        For Each dr_hareket In ds_hareket.Tables(0).Rows
            rownum = sayfa_devam(pr, rownum)
            urunler = KeyCode.degeruzunlukkontrol(dr_hareket("STOKKODU").ToString, 7)
            urunler = urunler & KeyCode.degeruzunlukkontrol(dr_hareket("MALINCINSI").ToString, 18)
            urunler = urunler & KeyCode.sayiuzunlukkontrol_deger(dr_hareket("MIKTAR"), 8, " ")
            ' Colour is trimmed before it is fitted to 4 characters.
            urunler = urunler & " " & KeyCode.sayiuzunlukkontrol_deger(Trim(dr_hareket("RENK")).ToString, 4, " ")
            pr.WriteToLogicalPage(2, rownum, urunler)
            rownum = rownum + 1
        Next

        ' The separator and the label share the row after the last product line, with the label at
        ' column 2 and the separator from column 32.
        pr.WriteToLogicalPage(32, rownum, "=========================")
        pr.WriteToLogicalPage(2, rownum, KeyCode.degeruzunlukkontrol("Kdv Dökümü :", 15))

        rownum = rownum + 1
        pr.WriteToLogicalPage(2, rownum, KeyCode.degeruzunlukkontrol(" % KdvTutari", 15))
        pr.WriteToLogicalPage(30, rownum, KeyCode.degeruzunlukkontrol("Toplam        :", 15))

        rownum = rownum + 1
        ' Prints the last page; sayfa_devam has already printed any earlier full pages.
        pr.Print()
        pr.NewPage()
        device.ClosePort()
    End Sub

    ''' <summary>
    ''' Prints the priced layout. It is like yazdir_ADP, but the header adds the user name, customer
    ''' code, name, address and tax details, and each product line adds unit price and line total.
    ''' </summary>
    Private Sub yazdir_ADP2()

        Dim pr As New SmartDevicePrintEngine
        Dim device As New CommDevice

        pr.Port = sec_sComPort.Text
        device.Port = sec_sComPort.Text

        If sec_sKagit.Text = "A4" Then
            pr.CreatePage(59, 48)
        ElseIf sec_sKagit.Text = "A5" Then
            pr.CreatePage(59, 33)
        Else
            pr.CreatePage(59, 48)
        End If

        pr.FormFeed()

        pr.WriteToLogicalPage(50, 4, KeyCode.degeruzunlukkontrol(dr_baslik("TARIH"), 9))
        pr.WriteToLogicalPage(50, 5, KeyCode.degeruzunlukkontrol(dr_baslik("TARIH"), 9))
        pr.WriteToLogicalPage(50, 6, KeyCode.degeruzunlukkontrol(Now.Hour & ":" & Now.Minute & ":" & Now.Second, 9))
        pr.WriteToLogicalPage(50, 7, KeyCode.degeruzunlukkontrol(dr_baslik("BELGENO"), 9))
        ' sKullanici fills row 8, under the document number.
        pr.WriteToLogicalPage(50, 8, KeyCode.degeruzunlukkontrol(sKullanici, 9))

        pr.WriteToLogicalPage(2, 10, KeyCode.degeruzunlukkontrol(dr_baslik("sKodu"), 20))
        pr.WriteToLogicalPage(2, 11, KeyCode.degeruzunlukkontrol(dr_baslik("sAciklama"), 40))

        pr.WriteToLogicalPage(2, 12, KeyCode.degeruzunlukkontrol(dr_baslik("sAdres1"), 40))
        pr.WriteToLogicalPage(2, 13, KeyCode.degeruzunlukkontrol(dr_baslik("sAdres2"), 40))
        ' Tax office and tax number share row 14, the way the warehouses do in yazdir_ADP.
        pr.WriteToLogicalPage(8, 14, KeyCode.degeruzunlukkontrol(dr_baslik("sVergiDairesi"), 16))
        pr.WriteToLogicalPage(20, 14, KeyCode.degeruzunlukkontrol(dr_baslik("sVergiNo"), 20))

        Dim urunler As String = ""

        Dim rownum As Integer = 17
        Dim dr_hareket As DataRow
        For Each dr_hareket In ds_hareket.Tables(0).Rows
            rownum = sayfa_devam(pr, rownum)
            urunler = KeyCode.degeruzunlukkontrol(dr_hareket("MALINCINSI").ToString, 18)

            ' Values 1 to 4 print the label count, then the quantity. Any other value prints no
            ' quantity, so the unit follows the description directly.
            If nGirisCikis = 3 Or nGirisCikis = 4 Then
                urunler = urunler & KeyCode.sayiuzunlukkontrol_deger(dr_hareket("ETIKET"), 7, " ")
                urunler = urunler & KeyCode.sayiuzunlukkontrol_deger(dr_hareket("MIKTAR"), 8, " ")

            ElseIf nGirisCikis = 1 Or nGirisCikis = 2 Then
                urunler = urunler & KeyCode.sayiuzunlukkontrol_deger(dr_hareket("ETIKET"), 7, " ")
                urunler = urunler & KeyCode.sayiuzunlukkontrol_deger(dr_hareket("MIKTAR"), 8, " ")
            End If

            ' Line widths add up to 18 + 7 + 8 + 1 + 4 + 1 + 8 + 1 + 9 = 57 characters from column
            ' 2, inside the 59 columns of the page.
            urunler = urunler & " " & KeyCode.sayiuzunlukkontrol_deger(Trim(dr_hareket("RENK")).ToString, 4, " ")
            urunler = urunler & " " & KeyCode.sayiuzunlukkontrol_deger(FormatNumber(dr_hareket("FIYAT1"), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), 8, " ")
            ' The line total is MIKTAR times FIYAT1 formatted with two decimals; for example, 3
            ' times 12.5 gives 37.5, shown as 37.50 under the regional number format before being
            ' fitted to 9 characters.
            urunler = urunler & " " & KeyCode.sayiuzunlukkontrol_deger(FormatNumber(dr_hareket("MIKTAR") * dr_hareket("FIYAT1"), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), 9, " ")
            pr.WriteToLogicalPage(2, rownum, urunler)
            rownum = rownum + 1
        Next

        pr.WriteToLogicalPage(32, rownum, "=========================")
        pr.WriteToLogicalPage(2, rownum, KeyCode.degeruzunlukkontrol("Kdv Dökümü :", 15))

        rownum = rownum + 1
        pr.WriteToLogicalPage(2, rownum, KeyCode.degeruzunlukkontrol(" % KdvTutari", 15))
        pr.WriteToLogicalPage(30, rownum, KeyCode.degeruzunlukkontrol("Toplam        :", 15))

        rownum = rownum + 1
        pr.Print()
        pr.NewPage()
        device.ClosePort()
    End Sub

    ''' <summary>
    ''' The row for the next product line: past the page's last rows but the two for the totals,
    ''' the full page is printed and the lines go on from row 17 of a new one.
    ''' </summary>
    Private Function sayfa_devam(ByVal pr As SmartDevicePrintEngine, ByVal rownum As Integer) As Integer
        ' With A4 the limit is 48 - 3 = 45, so a line due at row 46 starts a new page at row 17;
        ' with A5 the limit is 30. Rows 17 to 45 hold 29 products per A4 page, and rows 17 to 30
        ' hold 14 per A5 page.
        If rownum > If(sec_sKagit.Text = "A5", 33, 48) - 3 Then
            pr.Print()
            pr.NewPage()
            rownum = 17
        End If
        Return rownum
    End Function

    ''' <summary>
    ''' Runs yazdir_TM only after the user answers Yes; No prints nothing.
    ''' </summary>
    Private Sub Button12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MsgBox("Yazıcı Çıktısı Almak İstediğinize Emin misiniz...?", MsgBoxStyle.YesNo, "Dikkat") = MsgBoxResult.Yes Then
            yazdir_TM()
        End If
    End Sub

    ''' <summary>
    ''' Same confirmation, then yazdir.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If MsgBox("Yazıcı Çıktısı Almak İstediğinize Emin misiniz...?", MsgBoxStyle.YesNo, "Dikkat") = MsgBoxResult.Yes Then
            yazdir()
        End If
    End Sub

    ''' <summary>
    ''' Same confirmation, then the short layout of yazdir_ADP.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MsgBox("Yazıcı Çıktısı Almak İstediğinize Emin misiniz...?", MsgBoxStyle.YesNo, "Dikkat") = MsgBoxResult.Yes Then
            yazdir_ADP()
        End If
    End Sub

    ''' <summary>
    ''' Same confirmation, then the priced layout of yazdir_ADP2.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If MsgBox("Yazıcı Çıktısı Almak İstediğinize Emin misiniz...?", MsgBoxStyle.YesNo, "Dikkat") = MsgBoxResult.Yes Then
            yazdir_ADP2()
        End If
    End Sub


    ''' <summary>
    ''' Shows the on-screen keyboard; on the first tab it also focuses txt_sAra and selects its
    ''' text, so typing replaces the current search.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If TabControl1.SelectedIndex = 0 Then
            ınputPanel1.Visible = True
            txt_sAra.Focus()
            txt_sAra.SelectAll()
        Else
            ınputPanel1.Visible = True
        End If
    End Sub

End Class
