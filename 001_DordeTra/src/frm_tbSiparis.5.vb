' Mirrors the grid's current cell of an order line into a single entry area made up of lbl_info,
' txt_sAra, the sec_sKod combo, the txt_dteTarih1 date picker and btn_degistir. The column
' position decides the label text, which input is visible, whether editing is allowed, and the
' bSayisal flag. Combo columns bind sec_sKod to one of three lookup DataSets, which must already
' hold a table when their column is reached. When the row index differs from nSatir, satir_info
' runs and nSatir is updated. On the empty row past the end, satir_kontrol is queued through
' BeginInvoke instead.
Imports System.Data.SqlServerCe
Imports Resco.Controls.CommonControls
Partial Public Class frm_tbSiparis
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Lookup list bound to sec_sKod for column 15, with sDovizCinsi as both value and display.
  ''' </summary>
  Private ds_tbDovizCinsi As DataSet
  ''' <summary>
  ''' Lookup list bound to sec_sKod for column 4, with sFiyatTipi as both value and display.
  ''' </summary>
  Private ds_FiyatTipi As DataSet
  ''' <summary>
  ''' Unit list bound to sec_sKod for column 3, valued by nBirimCarpan and displayed by sBirimCinsi.
  ''' </summary>
  Private ds_BirimSet As DataSet

  Private nSatir As Integer 'Her satır değiştiğinde sYönetimDurumu etiketinin güncellenebilmesi için kayıt değişimi sırasında değeri değiştirilir ve currentchange sub sunda değer karşılaştırması yapılır
  ''' <summary>
  ''' Set True for the numeric columns (2, 5 to 13, 16 and 17) and False for the text, combo and
  ''' date columns.
  ''' </summary>
  Private bSayisal As Boolean

  Friend WithEvents lbl_info As System.Windows.Forms.Label
  Friend WithEvents btn_degistir As System.Windows.Forms.Button
  Friend WithEvents sec_sKod As System.Windows.Forms.ComboBox
  Friend WithEvents txt_sAra As System.Windows.Forms.TextBox
  Friend WithEvents collMiktari As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents colsFiyatTipi As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents colnKdvOrani As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents collFiyati As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents collIskontosuzTutari As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents colISK1 As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents colISK2 As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents colISK3 As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents colISK4 As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents collIskontoTutari As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents collTutari As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents coldteTeslimTarihi As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents colsDovizCinsi As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents collDovizFiyati As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents collDovizKuru As System.Windows.Forms.DataGridTextBoxColumn
  Friend WithEvents txt_dteTarih1 As System.Windows.Forms.DateTimePicker
  Friend WithEvents colsBirimCinsi As System.Windows.Forms.DataGridTextBoxColumn

#Region "Change Row"

  ''' <summary>
  ''' Columns are matched by fixed position, so reordering the grid's column styles means
  ''' renumbering every branch below. Columns 0 and 1 read sKodu and sAciklama directly, and the
  ''' rest read through their column style's MappingName.
  ''' </summary>
  Private Sub dg_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ' The grid's empty row past the last one returns the entry box to adding a line, once the
    ' grid is done with the key: Mono's DataGrid takes Down in its cell editor, where dg_KeyDown
    ' doesn't see it.
    If dg.CurrentRowIndex >= ds_tbSiparis.Tables(0).Rows.Count Then
      ' Exit Sub is needed here because an index equal to Rows.Count would throw at the Rows
      ' lookup below; with 3 rows, index 3 lands here.
      BeginInvoke(New MethodInvoker(AddressOf satir_kontrol))
      Exit Sub
    End If
    ' An empty table with CurrentRowIndex at -1 passes the check above (-1 >= 0 is false), so this
    ' guard skips all work for it.
    If ds_tbSiparis.Tables(0).Rows.Count > 0 Then
      Dim row1 As DataRow = ds_tbSiparis.Tables(0).Rows(dg.CurrentRowIndex)
      If dg.CurrentCell.ColumnNumber = 0 Then
        lbl_info.Text = "Kodu:"
        txt_sAra.Text = row1.Item("sKodu")
        txt_sAra.Enabled = False
        btn_degistir.Enabled = False
        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = False
      ElseIf dg.CurrentCell.ColumnNumber = 1 Then
        lbl_info.Text = "Adı:"
        txt_sAra.Text = row1.Item("sAciklama")
        txt_sAra.Enabled = False
        btn_degistir.Enabled = False
        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = False

      ElseIf dg.CurrentCell.ColumnNumber = 2 Then
        lbl_info.Text = "Miktar:"
        ' Shows the quantity as a whole number. CType to Long rounds to nearest with halves going
        ' to even, so 2.5 shows as 2 and 3.5 as 4.
        txt_sAra.Text = CType(row1.Item(collMiktari.MappingName), Long)
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True
      ElseIf dg.CurrentCell.ColumnNumber = 3 Then
        lbl_info.Text = "BirimCinsi:"
        txt_sAra.Text = row1.Item(colsBirimCinsi.MappingName)
        ' The call takes the row's nStokID and comes before the binding, because the next line
        ' reads ds_BirimSet.Tables(0).
        dataload_tbFiyatTipi(row1.Item("nStokID"))
        sec_sKod.DataSource = ds_BirimSet.Tables(0)
        sec_sKod.ValueMember = "nBirimCarpan"
        sec_sKod.DisplayMember = "sBirimCinsi"
        ' Selection is made by text, because the value member is the multiplier while the row
        ' stores the unit name.
        sec_sKod.Text = row1.Item("sBirimCinsi")
        sec_sKod.Visible = True
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = False
        ' The text box is hidden but left enabled and holds the stored value, so combo columns
        ' still enable btn_degistir.
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True
        bSayisal = False
      ElseIf dg.CurrentCell.ColumnNumber = 4 Then
        lbl_info.Text = "FiyatTipi:"
        txt_sAra.Text = row1.Item(colsFiyatTipi.MappingName)
        sec_sKod.DataSource = ds_FiyatTipi.Tables(0)
        sec_sKod.ValueMember = "sFiyatTipi"
        sec_sKod.DisplayMember = "sFiyatTipi"
        ' Selecting by value works here because value and display are the same column.
        sec_sKod.SelectedValue = row1.Item(colsFiyatTipi.MappingName)
        sec_sKod.Visible = True
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = False
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True
        bSayisal = False
      ElseIf dg.CurrentCell.ColumnNumber = 5 Then
        lbl_info.Text = "Kdv:"
        txt_sAra.Text = CType(row1.Item(colnKdvOrani.MappingName), Long)
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True

      ElseIf dg.CurrentCell.ColumnNumber = 6 Then
        lbl_info.Text = "Fiyat:"
        ' FormatNumber uses the current culture with two decimals, so 1234.5 shows as 1,234.50
        ' under a US culture and 1.234,50 under a Turkish one.
        txt_sAra.Text = FormatNumber(row1.Item(collFiyati.MappingName), 2)
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True

      ElseIf dg.CurrentCell.ColumnNumber = 7 Then
        lbl_info.Text = "Tutar:"
        txt_sAra.Text = FormatNumber(row1.Item(collIskontosuzTutari.MappingName), 2)
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True
      ElseIf dg.CurrentCell.ColumnNumber = 8 Then
        lbl_info.Text = "Isk1:"
        txt_sAra.Text = FormatNumber(row1.Item(colISK1.MappingName), 2)
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True
      ElseIf dg.CurrentCell.ColumnNumber = 9 Then
        lbl_info.Text = "Isk2:"
        txt_sAra.Text = FormatNumber(row1.Item(colISK2.MappingName), 2)
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True
      ElseIf dg.CurrentCell.ColumnNumber = 10 Then
        lbl_info.Text = "Isk3:"
        txt_sAra.Text = FormatNumber(row1.Item(colISK3.MappingName), 2)
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True
      ElseIf dg.CurrentCell.ColumnNumber = 11 Then
        lbl_info.Text = "Isk4:"
        txt_sAra.Text = FormatNumber(row1.Item(colISK4.MappingName), 2)
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True
      ElseIf dg.CurrentCell.ColumnNumber = 12 Then
        lbl_info.Text = "Iskonto:"
        txt_sAra.Text = FormatNumber(row1.Item(collIskontoTutari.MappingName), 2)
        ' Columns 12, 13, 16 and 17 are shown but locked: the text box and btn_degistir are both
        ' disabled.
        txt_sAra.Enabled = False
        btn_degistir.Enabled = False

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True
      ElseIf dg.CurrentCell.ColumnNumber = 13 Then
        lbl_info.Text = "Net:"
        txt_sAra.Text = FormatNumber(row1.Item(collTutari.MappingName), 2)
        txt_sAra.Enabled = False
        btn_degistir.Enabled = False

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True
      ElseIf dg.CurrentCell.ColumnNumber = 14 Then
        lbl_info.Text = "Teslimat:"
        txt_sAra.Text = row1.Item(coldteTeslimTarihi.MappingName)
        ' Both the text box and the picker are shown for this column, and the picker takes the
        ' row's value cast to DateTime.
        txt_dteTarih1.Value = CType(row1.Item(coldteTeslimTarihi.MappingName), DateTime)
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True


        sec_sKod.Visible = False
        txt_dteTarih1.Visible = True
        txt_sAra.Visible = True
        bSayisal = False

      ElseIf dg.CurrentCell.ColumnNumber = 15 Then
        lbl_info.Text = "ParaBirimi:"
        txt_sAra.Text = row1.Item(colsDovizCinsi.MappingName)
        ' Rebinding the DataSource on every visit replaces whichever list columns 3 or 4 left in
        ' the combo.
        sec_sKod.DataSource = ds_tbDovizCinsi.Tables(0)
        sec_sKod.ValueMember = "sDovizCinsi"
        sec_sKod.DisplayMember = "sDovizCinsi"
        sec_sKod.SelectedValue = row1.Item(colsDovizCinsi.MappingName)
        sec_sKod.Visible = True
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = False
        txt_sAra.Enabled = True
        btn_degistir.Enabled = True
        bSayisal = False
      ElseIf dg.CurrentCell.ColumnNumber = 16 Then
        lbl_info.Text = "D.Fiyati:"
        txt_sAra.Text = FormatNumber(row1.Item(collDovizFiyati.MappingName), 2)
        txt_sAra.Enabled = False
        btn_degistir.Enabled = False

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True
      ElseIf dg.CurrentCell.ColumnNumber = 17 Then
        lbl_info.Text = "Kur:"
        txt_sAra.Text = FormatNumber(row1.Item(collDovizKuru.MappingName), 2)
        txt_sAra.Enabled = False
        btn_degistir.Enabled = False

        sec_sKod.Visible = False
        txt_dteTarih1.Visible = False
        txt_sAra.Visible = True
        bSayisal = True
      End If
      ' Trim drops padding, so a stored "ABC   " shows as "ABC". SelectAll lets the next
      ' keystrokes replace the whole value.
      txt_sAra.Text = Trim(txt_sAra.Text)
      txt_sAra.SelectAll()
      ' satir_info runs once per row, not per cell. Moving from row 2, column 3 to row 2, column 6
      ' skips it, while moving to row 3 runs it and stores 3. Because nSatir starts at 0, a first
      ' visit to row 0 skips it unless nSatir was set elsewhere.
      If nSatir <> (dg.CurrentRowIndex) Then
        satir_info()
        nSatir = (dg.CurrentRowIndex)
      End If
    End If

  End Sub
#End Region
End Class
