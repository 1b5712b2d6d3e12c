Imports System.Data.SqlServerCe

''' <summary>
''' The stock picker: lists the local stock found by the search text (Kodu: codes that start with
''' it; Gelişmiş: codes, names or barcodes that hold it), takes the quantities typed into lMiktar,
''' and closes with OK (Tamam, or Yeni to pick again) or Cancel.
''' </summary>
Public Class frm_Stok_Liste
    Inherits System.Windows.Forms.Form

    Public islemstatus As Boolean
    Public sConnection As String
    Public nFirmaNo As String
    Public nDonemNo As String
    Public sKullanici As String
    Public sBarkod As String
    ''' <summary>
    ''' The three price types that sorgu_stok prices each row by. A type left as Nothing is sent as
    ''' "", so that price column holds 0 for every stock.
    ''' </summary>
    Public sFiyatTipi1 As String
    Public sFiyatTipi2 As String
    Public sFiyatTipi3 As String
    Public sFiyatA As String
    Public sFiyatM As String
    ''' <summary>
    ''' Holds the last search's rows, with lMiktar. Each search builds a new DataSet, so quantities
    ''' typed before a new search are lost.
    ''' </summary>
    Public dataset1 As DataSet
    Public mevcut As Decimal
    ''' <summary>
    ''' Only btn_Yeni sets yeni, and nothing here resets it. Tamam and Yeni both close with OK, and
    ''' yeni is the only thing that tells them apart.
    ''' </summary>
    Public yeni As Boolean

    Friend WithEvents txt_sAra As System.Windows.Forms.TextBox
    Friend WithEvents sec_sKriter As System.Windows.Forms.ComboBox
    Friend WithEvents dg As System.Windows.Forms.DataGrid
    Friend WithEvents btn_Tamam As System.Windows.Forms.Button
    Friend WithEvents btn_Yeni As System.Windows.Forms.Button
    Friend WithEvents btn_Vazgec As System.Windows.Forms.Button

    Public Sub New()
        Me.txt_sAra = New System.Windows.Forms.TextBox
        Me.sec_sKriter = New System.Windows.Forms.ComboBox
        Me.dg = New System.Windows.Forms.DataGrid
        Me.btn_Tamam = New System.Windows.Forms.Button
        Me.btn_Yeni = New System.Windows.Forms.Button
        Me.btn_Vazgec = New System.Windows.Forms.Button
        Me.txt_sAra.Location = New System.Drawing.Point(4, 4)
        Me.txt_sAra.Size = New System.Drawing.Size(140, 20)
        Me.sec_sKriter.Location = New System.Drawing.Point(148, 4)
        Me.sec_sKriter.Size = New System.Drawing.Size(88, 20)
        Me.sec_sKriter.DropDownStyle = ComboBoxStyle.DropDownList
        Me.sec_sKriter.Items.AddRange(New Object() {"Kodu", "Gelişmiş"})
        Me.sec_sKriter.SelectedIndex = 0
        Me.dg.Location = New System.Drawing.Point(4, 28)
        Me.dg.Size = New System.Drawing.Size(232, 210)
        ' MappingName must match "Table1", the name sorgu gives the filled table. Without that
        ' match, the grid would ignore these column styles and show every column.
        Me.dg.TableStyles.Add(New DataGridTableStyle With {.MappingName = "Table1"})
        ' Each entry is column, header and width. The width text is converted to Integer, and only
        ' lMiktar can be edited.
        For Each kolon As String() In {New String() {"sKodu", "Kodu", "50"}, New String() {"sAciklama", "Adı", "75"}, New String() {"lMevcut", "Mevcut", "35"}, New String() {"lMiktar", "Miktar", "35"}}
            Me.dg.TableStyles(0).GridColumnStyles.Add(New DataGridTextBoxColumn With {.MappingName = kolon(0), .HeaderText = kolon(1), .Width = kolon(2), .ReadOnly = kolon(0) <> "lMiktar"})
        Next
        Me.btn_Tamam.Location = New System.Drawing.Point(4, 242)
        Me.btn_Tamam.Size = New System.Drawing.Size(74, 22)
        Me.btn_Tamam.Text = "Tamam"
        ' A button with a DialogResult closes a form shown by ShowDialog. btn_Yeni's Click handler
        ' has already set yeni by the time ShowDialog returns.
        Me.btn_Tamam.DialogResult = DialogResult.OK
        Me.btn_Yeni.Location = New System.Drawing.Point(83, 242)
        Me.btn_Yeni.Size = New System.Drawing.Size(74, 22)
        Me.btn_Yeni.Text = "Yeni"
        Me.btn_Yeni.DialogResult = DialogResult.OK
        Me.btn_Vazgec.Location = New System.Drawing.Point(162, 242)
        Me.btn_Vazgec.Size = New System.Drawing.Size(74, 22)
        Me.btn_Vazgec.Text = "Vazgeç"
        Me.btn_Vazgec.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange(New Control() {Me.txt_sAra, Me.sec_sKriter, Me.dg, Me.btn_Tamam, Me.btn_Yeni, Me.btn_Vazgec})
        ' Escape acts as Vazgeç and returns Cancel.
        Me.CancelButton = Me.btn_Vazgec
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Text = "Stok Listesi"
    End Sub

    ''' <summary>
    ''' The local stock that meets sKosul (a condition on tbStok with @sAra), with what the slip's
    ''' lines take from it: prices of the three price types and the stock on hand in the depot.
    ''' </summary>
    Public Shared Function sorgu_stok(ByVal sKosul As String, ByVal sAra As String, ByVal sFiyat1 As String, ByVal sFiyat2 As String, ByVal sFiyat3 As String) As DataSet
        ' sKosul is pasted into the SQL text, so it may only use @sAra and the other named
        ' parameters. lMevcut sums input less output in KeyCode.sDepo: a stock with 10 in and 4
        ' out shows 6. A stock with no movements or no price there shows 0.
        Dim ds As DataSet = KeyCode.sorgu("SELECT nStokID, sKodu, sAciklama, sBarkod, sModel, sBirimCinsi1, sBeden, " & _
                             "ISNULL((SELECT lFiyat FROM tbStokFiyati F WHERE F.nStokID = tbStok.nStokID AND F.sFiyatTipi = @sFiyat1), 0) AS lFiyat1, " & _
                             "ISNULL((SELECT lFiyat FROM tbStokFiyati F WHERE F.nStokID = tbStok.nStokID AND F.sFiyatTipi = @sFiyat2), 0) AS lFiyat2, " & _
                             "ISNULL((SELECT lFiyat FROM tbStokFiyati F WHERE F.nStokID = tbStok.nStokID AND F.sFiyatTipi = @sFiyat3), 0) AS lFiyat3, " & _
                             "ISNULL((SELECT SUM(lGirisMiktar1 - lCikisMiktar1) FROM tbStokFisiDetayi D WHERE D.nStokID = tbStok.nStokID AND D.sDepo = @sDepo), 0) AS lMevcut " & _
                             "FROM tbStok WHERE " & sKosul & " ORDER BY sKodu", _
                             New SqlCeParameter("@sFiyat1", If(sFiyat1, "")), New SqlCeParameter("@sFiyat2", If(sFiyat2, "")), New SqlCeParameter("@sFiyat3", If(sFiyat3, "")), _
                             New SqlCeParameter("@sDepo", KeyCode.sDepo), New SqlCeParameter("@sAra", If(sAra, "")))
        ' Mevcut, which the lines read too, is the same stock on hand.
        ds.Tables(0).Columns.Add("Mevcut", ds.Tables(0).Columns("lMevcut").DataType, "lMevcut")
        Return ds
    End Function

    ''' <summary>
    ''' The stock found by the search, each with a quantity of 0 to type over.
    ''' </summary>
    Private Sub dataload_stok()
        ' Gelişmiş wraps the text in % on both sides: "CAY" becomes "%CAY%" and matches codes,
        ' names and either barcode table. Kodu uses "CAY%", which matches only codes starting with
        ' it. Empty text gives "%", which lists all stock.
        If sec_sKriter.Text = "Gelişmiş" Then
            dataset1 = sorgu_stok("sKodu LIKE @sAra OR sAciklama LIKE @sAra OR sBarkod LIKE @sAra OR nStokID IN (SELECT nStokID FROM tbStokBarkodu WHERE sBarkod LIKE @sAra)", "%" & txt_sAra.Text & "%", sFiyatTipi1, sFiyatTipi2, sFiyatTipi3)
        Else
            dataset1 = sorgu_stok("sKodu LIKE @sAra", txt_sAra.Text & "%", sFiyatTipi1, sFiyatTipi2, sFiyatTipi3)
        End If
        ' lMiktar exists only in memory, beside the queried columns. Its DefaultValue of 0 fills
        ' the rows already loaded.
        dataset1.Tables(0).Columns.Add(New DataColumn("lMiktar", GetType(Decimal)) With {.DefaultValue = 0D})
        ' With AllowNew off, the grid offers no blank new row, so quantities can only go on stock
        ' that was found.
        dataset1.Tables(0).DefaultView.AllowNew = False
        ' The grid is bound to the new table, and its name Table1 picks up the column styles made
        ' in New.
        dg.DataSource = dataset1.Tables(0)
    End Sub

    Private Sub frm_Stok_Liste_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The first search runs with empty text under Kodu, so the list opens with all local
        ' stock.
        dataload_stok()
    End Sub

    Private Sub txt_sAra_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_sAra.KeyDown
        ' Enter repeats the search with the current text and criterion, which replaces any typed
        ' quantities.
        If e.KeyCode = Keys.Enter Then dataload_stok()
    End Sub

    Private Sub btn_Yeni_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Yeni.Click
        yeni = True
    End Sub
End Class
