' A Windows Forms order-entry screen that loads one order's lines and totals from either a local
' SQL Server CE database (KeyCode.sDatabase) or the central SQL Server (the sConnection string).
' Dataload_tbSiparis or Dataload_tbSiparis_SQL clears and refills ds_tbSiparis, binds it to the
' grid dg, then calls Dataload_tbYekun to fill the total text boxes from a one-row aggregate,
' checks the order description and finally runs satir_kontrol. The shared status flag is True for
' the whole load and False before satir_kontrol runs. The other helpers return next free ids and
' numbers, a voucher balance, protocol rows and a per-form permission check.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Class frm_tbSiparis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Connection string for the central SQL Server, used by every SqlClient method here. Those
    ''' methods declare a local variable also named sConnection, so they must read this field as
    ''' Me.sConnection.
    ''' </summary>
    Public sConnection
    Public nFirmaID

    Dim sKodu As String
    Dim sFiyatTipi As String
    Public nSiparisTipi As String
    Public dteSiparisTarihi As Date
    Public lSiparisNo As Decimal
    Public sSiparisiAlan As String
    Public sSiparisiVeren As String
    ''' <summary>
    ''' Row source of the grid. The DataSet must already exist before a Dataload method runs,
    ''' because Fill needs an instance; Tables(0) is the "Table1" table that Fill creates or reuses.
    ''' </summary>
    Dim ds_tbSiparis As DataSet
    ''' <summary>
    ''' Holds the single aggregate row read by Dataload_tbYekun; it is cleared and refilled on each
    ''' load.
    ''' </summary>
    Dim ds_tbSiparisToplam As DataSet
    ''' <summary>
    ''' Keep the last line query and the last totals query that were run, as text.
    ''' </summary>
    Dim sorgu_txt_hareket As String
    Dim sorgu_txt_toplam As String
    ''' <summary>
    ''' Set to True at the start of both Dataload methods and back to False before satir_kontrol;
    ''' yetki_kontrol also sets it to True when access is denied.
    ''' </summary>
    Dim status As Boolean
    ''' <summary>
    ''' Filled by sorgu_tbProtokol with the protocol rows for one firm and stock code.
    ''' </summary>
    Dim ds_Protokol As DataSet
    Public sDepo As String

    Friend WithEvents dg As System.Windows.Forms.DataGrid
    Friend WithEvents txt_lKdvTutari As System.Windows.Forms.TextBox
    Friend WithEvents txt_lToplamMiktar As System.Windows.Forms.TextBox
    Friend WithEvents txt_lYekun As System.Windows.Forms.TextBox
    Friend WithEvents txt_lEkMaliyetTutari As System.Windows.Forms.TextBox
    Friend WithEvents txt_nEkMaliyetYuzdesi As System.Windows.Forms.TextBox
    Friend WithEvents txt_lDipIskontoTutari As System.Windows.Forms.TextBox
    Friend WithEvents txt_nDipIskontoYuzdesi As System.Windows.Forms.TextBox
    Friend WithEvents txt_lSatirIskontosu As System.Windows.Forms.TextBox
    Friend WithEvents txt_nSatirIskontoYuzdesi As System.Windows.Forms.TextBox
    Friend WithEvents txt_lMalBedeli As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Yekun As System.Windows.Forms.Label


    ''' <summary>
    ''' Returns True only when Sorgu_Yetki yields 1. A result of 0 shows a message naming the form
    ''' and sets status. Any other value returns False with no message.
    ''' </summary>
    Private Function yetki_kontrol(ByVal kullanici As Long, ByVal frm As String) As Boolean
        Dim nYetki As Long = Sorgu_Yetki(kullanici, frm)

        yetki_kontrol = False
        If nYetki = 0 Then
            MsgBox("Üzgünüm Yetkiniz Yok!" & Chr(13) & Chr(10) & "Lütfen Sistem Yönecinizle Görüşün..." & Chr(13) & Chr(10) & "FormID: " & frm, MsgBoxStyle.Information, "Uyarı")
            status = True
            yetki_kontrol = False
        ElseIf nYetki = 1 Then
            yetki_kontrol = True
        End If

    End Function

    ''' <summary>
    ''' Looks up a person's permission for a form on the central server. If aEmirForms has no row
    ''' for the form yet, it first inserts one with DefaultYetki = bYetki, then reads
    ''' aPersonelYetki.Yetki through the join. When the person has no row, ExecuteScalar gives
    ''' Nothing, which converts to 0. With islem = 1 the result is flipped (0 becomes 1, 1 becomes
    ''' 0); other values pass through unchanged.
    ''' </summary>
    Private Function Sorgu_Yetki(ByVal kasiyerno As Long, ByVal Form As String, Optional ByVal islem As Integer = 0, Optional ByVal bYetki As Integer = 0) As Long
        ' kasiyerno is numeric and goes into the text as is; single quotes in the form name are
        ' doubled so it stays a valid SQL literal.
        Dim sKosul = " WHERE     (Personel.PersonelNo = " & kasiyerno & ") AND (Forms.Form = '" & Replace(Form, "'", "''") & "') "
        Dim sConnection As New SqlConnection
        Dim sCommand As New SqlCommand
        Dim kayit As Long
        sConnection = New SqlConnection(Me.sConnection)
        sCommand.CommandTimeout = 0
        sCommand.Connection = sConnection
        If sConnection.State = ConnectionState.Closed Then sConnection.Open()
        Sorgu_Yetki = 0
        kayit = 0
        sCommand.CommandText = sorgu_query("SELECT     ISNULL(COUNT(*), 0) AS Kayit FROM         aEmirForms WHERE     (Form = '" & Replace(Form, "'", "''") & "')")
        ' COUNT(*) is never NULL, so kayit is 0 only when the form is not yet registered.
        kayit = CLng(sCommand.ExecuteScalar)
        If kayit = 0 Then
            sCommand.CommandText = sorgu_query("INSERT INTO aEmirForms (Modul, Form, Aciklama, DefaultYetki) VALUES     ('Genel', '" & Replace(Form, "'", "''") & "', '" & Replace(Form, "'", "''") & "', " & bYetki & ")")
            sCommand.ExecuteNonQuery()
        End If

        sCommand.CommandText = sorgu_query("SELECT     ISNULL(CAST(Personel.Yetki AS int), 0) AS Yetki FROM         aPersonelYetki Personel INNER JOIN                       aEmirForms Forms ON Personel.Form = Forms.Form  " & sKosul & "")
        Sorgu_Yetki = sCommand.ExecuteScalar

        ' The connection is closed before the islem inversion, which uses only the value already
        ' read.
        sConnection.Close()

        If islem = 1 Then
            If Sorgu_Yetki = 0 Then
                Sorgu_Yetki = 1
            ElseIf Sorgu_Yetki = 1 Then
                Sorgu_Yetki = 0
            End If
        End If

    End Function

    ''' <summary>
    ''' Runs any query on the central server and returns a new DataSet holding the rows in a table
    ''' named TABLE1. The connection is opened just for the Fill and closed afterwards.
    ''' </summary>
    Private Function sorgu_S(ByVal query As String) As DataSet

        Dim s As New SqlClient.SqlCommand
        Dim da As New SqlDataAdapter
        Dim ds As DataSet
        Const sTableName As String = "TABLE1"

        Dim sConnection As New SqlConnection(Me.sConnection)
        da.SelectCommand = s
        s.CommandTimeout = 0
        s.Connection = sConnection
        s.CommandText = query
        If sConnection.State = ConnectionState.Closed Then sConnection.Open()

        ds = New DataSet
        da.Fill(ds, sTableName)

        sConnection.Close()

        s = Nothing
        sConnection = Nothing
        da = Nothing

        sorgu_S = ds

    End Function

    ''' <summary>
    ''' Returns the next movement id for tbFirmaHareketi on the central server: MAX(nHareketID) + 1,
    ''' e.g. 41 gives 42. On an empty table MAX is NULL, so ISNULL turns the result into 0. sKosul
    ''' is empty, so no filter is applied.
    ''' </summary>
    Function sorgu_nCariHareketID() As Long

        Dim sConnection As New SqlConnection
        Dim sCommand As New SqlCommand
        Dim nCariHareketID As Object
        Dim sKosul As String = ""
        sConnection = New SqlConnection(Me.sConnection)
        sCommand.CommandTimeout = 0
        sCommand.Connection = sConnection
        If sConnection.State = ConnectionState.Closed Then sConnection.Open()
        sCommand.CommandText = sorgu_query("SELECT     ISNULL(MAX(nHareketID) + 1, 0) AS nCariHareketID  FROM         tbFirmaHareketi " & sKosul & " ")
        nCariHareketID = sCommand.ExecuteScalar
        sConnection.Close()

        sConnection = Nothing
        sCommand = Nothing
        sorgu_nCariHareketID = nCariHareketID
    End Function

    ''' <summary>
    ''' Runs the caller's scalar query against the local CE database and converts the first column
    ''' of the first row to Long. No row gives Nothing, which converts to 0.
    ''' </summary>
    Function sorgula_nStokID(ByVal query As String) As Long

        Dim sConnection As New SqlServerCe.SqlCeConnection(KeyCode.sDatabase)
        Dim sCommand As New SqlServerCe.SqlCeCommand
        Dim nStokID As Object

        sCommand.CommandTimeout = 0
        sCommand.Connection = sConnection
        If sConnection.State = ConnectionState.Closed Then sConnection.Open()
        sCommand.CommandText = query
        nStokID = sCommand.ExecuteScalar
        sConnection.Close()

        sorgula_nStokID = nStokID
    End Function


    ''' <summary>
    ''' Next local order line id: the highest nSiparisID plus one, taken with TOP 1 and descending
    ''' order. ISNULL only applies when that top row's value is NULL. An empty table returns no row,
    ''' and Nothing converts to 0.
    ''' </summary>
    Function sorgu_nSiparisIDS() As Long

        Dim sConnection As New SqlServerCe.SqlCeConnection(KeyCode.sDatabase)
        Dim sCommand As New SqlServerCe.SqlCeCommand
        Dim nSiparisID As Object
        sCommand.CommandTimeout = 0
        sCommand.Connection = sConnection
        If sConnection.State = ConnectionState.Closed Then sConnection.Open()
        sCommand.CommandText = sorgu_query("SELECT     TOP 1 ISNULL(nSiparisID + 1, 1) AS nSiparisID FROM         tbSiparis ORDER BY nSiparisID DESC")

        nSiparisID = sCommand.ExecuteScalar
        sConnection.Close()

        sConnection = Nothing
        sCommand = Nothing
        sorgu_nSiparisIDS = nSiparisID
    End Function

    ''' <summary>
    ''' Next local order number is MAX(lSiparisNo) + 1, passed through sorgu_sayi with 1 as its
    ''' second argument, then cut to its last six characters.
    ''' </summary>
    Function sorgu_lSiparisNo() As Decimal

        Dim sConnection As New SqlServerCe.SqlCeConnection(KeyCode.sDatabase)
        Dim sCommand As New SqlServerCe.SqlCeCommand
        Dim lSiparisNo As Decimal
        sCommand.CommandTimeout = 0
        sCommand.Connection = sConnection
        If sConnection.State = ConnectionState.Closed Then sConnection.Open()
        sCommand.CommandText = sorgu_query("SELECT     MAX(lSiparisNo)+1 as lSiparisNo FROM         tbSiparis")
        lSiparisNo = sorgu_sayi(sCommand.ExecuteScalar, 1)
        sConnection.Close()

        sCommand = Nothing
        sConnection = Nothing
        ' Right converts the number to text and keeps six characters, so 1234567 becomes 234567.
        ' At 999999 + 1 = 1000000 it gives "000000", which is 0, so the check below restarts
        ' numbering at 1.
        lSiparisNo = Microsoft.VisualBasic.Right(lSiparisNo, 6)
        If lSiparisNo = 0 Then
            lSiparisNo = 1
        End If
        sorgu_lSiparisNo = lSiparisNo
    End Function


    ''' <summary>
    ''' Loads tbProtokol rows matching both the firm code and the stock code into ds_Protokol
    ''' through KeyCode.sorgu. The sKodu parameter hides the field of the same name, and both values
    ''' have their quotes doubled.
    ''' </summary>
    Private Sub sorgu_tbProtokol(ByVal sFirmaKodu As String, ByVal sKodu As String)

        Me.ds_Protokol = KeyCode.sorgu(sorgu_query("SELECT     *  FROM         tbProtokol WHERE     sFirmaKodu = '" & Replace(sFirmaKodu, "'", "''") & "' AND sKodu = '" & Replace(sKodu, "'", "''") & "' "))

    End Sub


    ''' <summary>
    ''' Returns the balance of one local accounting voucher, found by date, type and number, as the
    ''' sum of debit minus credit. For example, debits of 100 and credits of 40 give 60. With no
    ''' matching lines, ISNULL makes the result 0.
    ''' </summary>
    Function sorgu_lBakiye(ByVal dteFisTarihi As Date, ByVal sMuhFisTipi As Integer, ByVal lFisNo As Long) As Decimal
        Dim sConnection As New SqlServerCe.SqlCeConnection(KeyCode.sDatabase)
        Dim sCommand As New SqlServerCe.SqlCeCommand
        Dim lBakiye As Object
        sCommand.CommandTimeout = 0
        sCommand.Connection = sConnection
        If sConnection.State = ConnectionState.Closed Then sConnection.Open()
        sCommand.CommandText = sorgu_query("SELECT     ISNULL(SUM(lBorcTutar - lAlacakTutar),0) AS lBakiye " _
                                & "FROM         tbMuhasebeFisi " _
                                & "WHERE (dteFisTarihi = '" & sorgu_tarih_mdy(dteFisTarihi) & "') AND (sMuhFisTipi = " & sMuhFisTipi & ") AND (lFisno = " & lFisNo & ")")
        lBakiye = sCommand.ExecuteScalar

        sConnection.Close()

        sConnection = Nothing
        sCommand = Nothing

        sorgu_lBakiye = lBakiye
    End Function

    ''' <summary>
    ''' Local CE version of the order load. The four parameters are the order's key; the date is
    ''' converted by sorgu_tarih_mdy inside a Try, so if that fails the original string is used as
    ''' is.
    ''' </summary>
    Sub Dataload_tbSiparis(ByVal dteSiparisTarihi As String, ByVal nSiparisTipi As Integer, ByVal lSiparisNo As Long, ByVal nFirmaID As Long)
        Try

            dteSiparisTarihi = sorgu_tarih_mdy(dteSiparisTarihi)
        Catch ex As Exception
        End Try
        status = True
        Try

            ' Rows must be cleared first because Fill into an existing "Table1" appends. The Try
            ' absorbs the case where the DataSet has no table yet.
            Me.ds_tbSiparis.Tables(0).Clear()
        Catch ex As Exception
        End Try

        Dim s As New SqlServerCe.SqlCeCommand
        Dim da As New SqlServerCe.SqlCeDataAdapter
        Dim sConnection As New SqlServerCe.SqlCeConnection(KeyCode.sDatabase)

        da.SelectCommand = s
        s.CommandTimeout = 0
        s.Connection = sConnection
        ' Per-line derived columns: lMiktar = lMiktari / lBirimMiktar and lFiyat = lFiyati ×
        ' lBirimMiktar. For example, 24 pieces with lBirimMiktar 12 and lFiyati 5 give lMiktar 2
        ' and lFiyat 60. At 18% VAT, lDahilFiyat is 60 × 118 / 100 = 70.80. ISK1 to ISK4 are
        ' 5-character slices of sSatirAciklama starting at positions 6, 17, 28 and 39. Inner joins
        ' drop lines whose stock or firm row is missing.
        s.CommandText = sorgu_query("SELECT tbSiparis.nSiparisID, tbSiparis.nSiparisTipi, tbSiparis.lSiparisNo, tbSiparis.nFirmaID, tbSiparis.sDepo,tbSiparis.nStokID, tbSiparis.dteSiparisTarihi, tbSiparis.dteTeslimTarihi, tbSiparis.sSiparisIslem, " _
                                    & "tbSiparis.nReceteNo, tbSiparis.sSiparisiAlan, tbSiparis.sSiparisiVeren, tbSiparis.sFiyatTipi, tbSiparis.lMiktari, tbSiparis.sAmbalaj,tbSiparis.sBirimCinsi,tbSiparis.lBirimMiktar, " _
                                    & "(tbSiparis.lMiktari / tbSiparis.lBirimMiktar) AS lMiktar, (tbSiparis.lFiyati * tbSiparis.lBirimMiktar) AS lFiyat," _
                                    & "CAST( (tbSiparis.lFiyati*tbSiparis.lBirimMiktar) * (100 + tbSiparis.nKdvOrani) / 100 AS MONEY) AS lDahilFiyat,tbSiparis.lFiyati as lBrutFiyat,  tbSiparis.lFiyati,tbSiparis.lTutari, " _
                                    & "tbSiparis.sAsortiTipi, tbSiparis.sAsortiMiktari, tbSiparis.nKdvOrani, tbSiparis.nIskontoYuzdesi, tbSiparis.lIskontosuzTutari as lBrutTutar, " _
                                    & "CAST(tbSiparis.lFiyati * (100 + tbSiparis.nKdvOrani) / 100 AS MONEY) AS lDahilBrutFiyat,CAST(tbSiparis.lIskontosuzTutari * (100 + tbSiparis.nKdvOrani) / 100 AS MONEY) AS lDahilBrutTutar,tbSiparis.sSaticiRumuzu," _
                                    & "tbStok.sModel, tbStok.sKodu, tbStok.sAciklama, tbStok.sBarkod,tbStok.sRenkAdi,tbStok.sBeden,tbStok.sBirimCinsi1, tbStok.sBirimCinsi2,tbStok.nBirimCarpan," _
                                    & "tbSiparis.sKullaniciAdi,tbSiparis.dteKayitTarihi,tbSiparis.bKapandimi, tbSiparis.lReserveMiktari, tbSiparis.nPartiID," _
                                    & "tbSiparis.sHangiUygulama, 0 as nPartiID, '' AS sKodu,  tbSiparis.nValorGun, tbSiparis.sDovizCinsi, tbSiparis.lDovizFiyati, tbSiparis.lDovizKuru, " _
                                    & "tbSiparis.sSatirAciklama,SUBSTRING(tbSiparis.sSatirAciklama, 6, 5) AS ISK1, SUBSTRING(tbSiparis.sSatirAciklama, 17, 5) AS ISK2, " _
                                    & "SUBSTRING(tbSiparis.sSatirAciklama, 28, 5)  AS ISK3, SUBSTRING(tbSiparis.sSatirAciklama, 39, 5)  AS ISK4, " _
                                    & "CAST(0 AS MONEY) AS GERCEKFIYAT, CAST(0 AS MONEY) AS GERCEKTOPLAM, ABS(tbSiparis.lTutari * (tbSiparis.nKdvOrani / 100)) AS lKdvTutari,tbSiparis.lIskontosuzTutari-tbSiparis.lTutari as lIskontoTutari, tbFirma.sKodu AS sFirmaKodu, tbFirma.sAciklama AS sFirmaAciklama,lIskontosuzTutari AS lDovizTutar, " _
                                      & "  (tbSiparis.lFiyati) AS lDovizFiyati, tbSiparis.lFiyati AS lDovizBrutFiyati, " _
                                      & " (tbSiparis.lIskontosuzTutari)* (100 + tbSiparis.nKdvOrani) / 100  AS lDahilDovizTutar, ((tbSiparis.lFiyati))* (100 + tbSiparis.nKdvOrani) / 100 AS lDahilDovizFiyati," _
                                     & "(tbSiparis.lFiyati)* (100 + tbSiparis.nKdvOrani) / 100 AS lDahilDovizBrutFiyati " _
                                    & "FROM tbSiparis INNER JOIN tbStok ON tbSiparis.nStokID = tbStok.nStokID  INNER JOIN tbFirma ON tbSiparis.nFirmaID = tbFirma.nFirmaID " _
                                    & "WHERE (tbSiparis.lSiparisNo = " & lSiparisNo & ") AND (tbSiparis.nSiparisTipi = " & nSiparisTipi & ") AND (tbSiparis.nFirmaID = " & nFirmaID & ") " _
                                    & "AND (tbSiparis.dteSiparisTarihi = '" & Replace(dteSiparisTarihi, "'", "''") & "') ORDER BY tbSiparis.nSiparisTipi, tbSiparis.nFirmaID, tbSiparis.lSiparisNo, tbSiparis.nSiparisID")

        sorgu_txt_hareket = s.CommandText
        s.Connection = sConnection
        sConnection.Open()

        ' The adapter opens and closes nothing itself here, because the connection was opened
        ' explicitly just above.
        da.Fill(ds_tbSiparis, "Table1")

        sConnection.Close()

        ' The grid is rebound to the refilled table after each load.
        Me.dg.DataSource = Me.ds_tbSiparis.Tables(0)

        ' Passes the already converted date string; Dataload_tbYekun runs sorgu_tarih_mdy on it
        ' again inside its own Try.
        Dataload_tbYekun(dteSiparisTarihi, nSiparisTipi, lSiparisNo, nFirmaID)

        ' When the order has lines, the last line becomes current and selected.
        If Me.ds_tbSiparis.Tables(0).Rows.Count > 0 Then
            Me.dg.CurrentRowIndex = Me.ds_tbSiparis.Tables(0).Rows.Count - 1
            dg.Select(dg.CurrentRowIndex)
        End If

        ' Only for a non-empty order: when sorgu_sAciklama_kontrol returns True,
        ' tbSiparis_Aciklamasi_kaydet_yeni is called with five empty strings. False does nothing.
        Dim sKontrol As Boolean
        If Me.ds_tbSiparis.Tables(0).Rows.Count > 0 Then
            sKontrol = sorgu_sAciklama_kontrol(dteSiparisTarihi, nSiparisTipi, lSiparisNo, nFirmaID)
            Select Case sKontrol
                Case True
                    tbSiparis_Aciklamasi_kaydet_yeni(nSiparisTipi, lSiparisNo, nFirmaID, "", "", "", "", "")
                Case False
            End Select
        End If
        ' status is cleared before satir_kontrol, so satir_kontrol always runs with status False.
        status = False

        satir_kontrol()
    End Sub


    ''' <summary>
    ''' Central-server version of the same load. Unlike the local version, it does not convert the
    ''' date, so the string goes into the WHERE clause exactly as passed, with only its quotes
    ''' doubled.
    ''' </summary>
    Sub Dataload_tbSiparis_SQL(ByVal dteSiparisTarihi As String, ByVal nSiparisTipi As Integer, ByVal lSiparisNo As Long, ByVal nFirmaID As Long)
        status = True

        Try

            Me.ds_tbSiparis.Tables(0).Clear()
        Catch ex As Exception
        End Try

        Dim s As New SqlClient.SqlCommand
        Dim da As New SqlDataAdapter
        Dim sConnection As New SqlConnection(Me.sConnection)

        da.SelectCommand = s
        s.CommandTimeout = 0
        s.Connection = sConnection
        ' Same select list, joins and key filter as the local query, so both versions fill
        ' ds_tbSiparis with the same columns.
        s.CommandText = sorgu_query("SELECT tbSiparis.nSiparisID, tbSiparis.nSiparisTipi, tbSiparis.lSiparisNo, tbSiparis.nFirmaID, tbSiparis.sDepo,tbSiparis.nStokID, tbSiparis.dteSiparisTarihi, tbSiparis.dteTeslimTarihi, tbSiparis.sSiparisIslem, " _
                                   & "tbSiparis.nReceteNo, tbSiparis.sSiparisiAlan, tbSiparis.sSiparisiVeren, tbSiparis.sFiyatTipi, tbSiparis.lMiktari, tbSiparis.sAmbalaj,tbSiparis.sBirimCinsi,tbSiparis.lBirimMiktar, " _
                                     & "(tbSiparis.lMiktari / tbSiparis.lBirimMiktar) AS lMiktar, (tbSiparis.lFiyati * tbSiparis.lBirimMiktar) AS lFiyat," _
                                    & "CAST( (tbSiparis.lFiyati*tbSiparis.lBirimMiktar) * (100 + tbSiparis.nKdvOrani) / 100 AS MONEY) AS lDahilFiyat,tbSiparis.lFiyati as lBrutFiyat,  tbSiparis.lFiyati,tbSiparis.lTutari, " _
                                    & "tbSiparis.sAsortiTipi, tbSiparis.sAsortiMiktari, tbSiparis.nKdvOrani, tbSiparis.nIskontoYuzdesi, tbSiparis.lIskontosuzTutari as lBrutTutar, " _
                                    & "CAST(tbSiparis.lFiyati * (100 + tbSiparis.nKdvOrani) / 100 AS MONEY) AS lDahilBrutFiyat,CAST(tbSiparis.lIskontosuzTutari * (100 + tbSiparis.nKdvOrani) / 100 AS MONEY) AS lDahilBrutTutar,tbSiparis.sSaticiRumuzu," _
                                    & "tbStok.sModel, tbStok.sKodu, tbStok.sAciklama, tbStok.sBarkod,tbStok.sRenkAdi,tbStok.sBeden,tbStok.sBirimCinsi1, tbStok.sBirimCinsi2,tbStok.nBirimCarpan," _
                                    & "tbSiparis.sKullaniciAdi,tbSiparis.dteKayitTarihi,tbSiparis.bKapandimi, tbSiparis.lReserveMiktari, tbSiparis.nPartiID," _
                                    & "tbSiparis.sHangiUygulama, 0 as nPartiID, '' AS sKodu,  tbSiparis.nValorGun, tbSiparis.sDovizCinsi, tbSiparis.lDovizFiyati, tbSiparis.lDovizKuru, " _
                                     & "tbSiparis.sSatirAciklama,SUBSTRING(tbSiparis.sSatirAciklama, 6, 5) AS ISK1, SUBSTRING(tbSiparis.sSatirAciklama, 17, 5) AS ISK2, " _
                                    & "SUBSTRING(tbSiparis.sSatirAciklama, 28, 5)  AS ISK3, SUBSTRING(tbSiparis.sSatirAciklama, 39, 5)  AS ISK4, " _
                                    & "CAST(0 AS MONEY) AS GERCEKFIYAT, CAST(0 AS MONEY) AS GERCEKTOPLAM, ABS(tbSiparis.lTutari * (tbSiparis.nKdvOrani / 100)) AS lKdvTutari,tbSiparis.lIskontosuzTutari-tbSiparis.lTutari as lIskontoTutari, tbFirma.sKodu AS sFirmaKodu, tbFirma.sAciklama AS sFirmaAciklama,lIskontosuzTutari AS lDovizTutar, " _
                                    & "  (tbSiparis.lFiyati) AS lDovizFiyati, tbSiparis.lFiyati AS lDovizBrutFiyati, " _
                                    & " (tbSiparis.lIskontosuzTutari)* (100 + tbSiparis.nKdvOrani) / 100  AS lDahilDovizTutar, ((tbSiparis.lFiyati))* (100 + tbSiparis.nKdvOrani) / 100 AS lDahilDovizFiyati," _
                                    & "(tbSiparis.lFiyati)* (100 + tbSiparis.nKdvOrani) / 100 AS lDahilDovizBrutFiyati " _
                                    & "FROM tbSiparis INNER JOIN tbStok ON tbSiparis.nStokID = tbStok.nStokID  INNER JOIN tbFirma ON tbSiparis.nFirmaID = tbFirma.nFirmaID " _
                                    & "WHERE (tbSiparis.lSiparisNo = " & lSiparisNo & ") AND (tbSiparis.nSiparisTipi = " & nSiparisTipi & ") AND (tbSiparis.nFirmaID = " & nFirmaID & ") " _
                                    & "AND (tbSiparis.dteSiparisTarihi = '" & Replace(dteSiparisTarihi, "'", "''") & "') ORDER BY tbSiparis.nSiparisTipi, tbSiparis.nFirmaID, tbSiparis.lSiparisNo, tbSiparis.nSiparisID")
        sorgu_txt_hareket = s.CommandText
        s.Connection = sConnection
        sConnection.Open()

        ' Fill appends into the cleared "Table1", as in the local load.
        da.Fill(ds_tbSiparis, "Table1")

        sConnection.Close()

        Me.dg.DataSource = Me.ds_tbSiparis.Tables(0)

        ' Totals come from the central server too, where the lines above were read.
        Dataload_tbYekun(dteSiparisTarihi, nSiparisTipi, lSiparisNo, nFirmaID, True)

        ' When the order has lines, the last line is selected, the same as in the local load.
        If Me.ds_tbSiparis.Tables(0).Rows.Count > 0 Then
            Me.dg.CurrentRowIndex = Me.ds_tbSiparis.Tables(0).Rows.Count - 1
            dg.Select(dg.CurrentRowIndex)
        End If

        Dim sKontrol As Boolean
        If Me.ds_tbSiparis.Tables(0).Rows.Count > 0 Then
            sKontrol = sorgu_sAciklama_kontrol(dteSiparisTarihi, nSiparisTipi, lSiparisNo, nFirmaID)
            Select Case sKontrol
                Case True
                    tbSiparis_Aciklamasi_kaydet_yeni(nSiparisTipi, lSiparisNo, nFirmaID, "", "", "", "", "")
                Case False
            End Select
        End If
        ' status is cleared before the line check, the same as in the local load.
        status = False

        satir_kontrol()
    End Sub


    ''' <summary>
    ''' Fills the total boxes for one order key. The command, adapter and connection are typed
    ''' Object so that the same late-bound lines work with either the CE classes or the SqlClient
    ''' classes. This relies on Option Strict Off.
    ''' </summary>
    Sub Dataload_tbYekun(ByVal dteSiparisTarihi As String, ByVal nSiparisTipi As Integer, ByVal lSiparisNo As Long, ByVal nFirmaID As Long, Optional ByVal bMerkez As Boolean = False)

        Try
            dteSiparisTarihi = sorgu_tarih_mdy(dteSiparisTarihi)
        Catch ex As Exception
        End Try
        Try
            Me.ds_tbSiparisToplam.Tables(0).Clear()
        Catch ex As Exception
        End Try

        ' The CE objects are created first and replaced only when bMerkez is True.
        Dim s As Object = New SqlServerCe.SqlCeCommand
        Dim da As Object = New SqlServerCe.SqlCeDataAdapter
        Dim sConnection As Object = New SqlServerCe.SqlCeConnection(KeyCode.sDatabase)
        ' With bMerkez the same totals are read from the central server.
        If bMerkez Then s = New SqlClient.SqlCommand : da = New SqlDataAdapter : sConnection = New SqlConnection(Me.sConnection)

        da.SelectCommand = s
        s.CommandTimeout = 0
        s.Connection = sConnection
        ' VAT is rounded to 2 decimals per line and then summed, so it can differ from rounding
        ' the order total. Two lines of 10.05 at 8% give 0.80 + 0.80 = 1.60, while 20.10 × 8%
        ' rounds to 1.61. nIsk is a fraction of the gross, not a percentage: a gross of 200 and a
        ' net of 180 give 20 / 200 = 0.10, shown as % 10.00.
        s.CommandText = sorgu_query("SELECT SUM(tbSiparis.lMiktari) AS lMiktari, " _
        & "SUM(tbSiparis.lIskontosuzTutari) AS lIskontosuzTutari, " _
        & "SUM(tbSiparis.lIskontosuzTutari - tbSiparis.lTutari) AS lIskonto," _
        & "SUM(tbSiparis.lIskontosuzTutari - tbSiparis.lTutari) / SUM(tbSiparis.lIskontosuzTutari) AS nIsk, " _
                                    & "SUM(tbSiparis.lTutari)+SUM(ROUND(tbSiparis.lTutari * (tbSiparis.nKdvOrani / 100), 2))  AS lNetTutar," _
                                    & "CAST(SUM(ROUND(tbSiparis.lTutari * (tbSiparis.nKdvOrani / 100), 2)) AS MONEY) AS lKdvTutari " _
                                    & "FROM tbSiparis INNER JOIN tbStok ON tbSiparis.nStokID = tbStok.nStokID " _
                                    & " WHERE (tbSiparis.lSiparisNo = " & lSiparisNo & ") AND (tbSiparis.nSiparisTipi = " & nSiparisTipi & ")" _
                                    & " AND (tbSiparis.nFirmaID = " & nFirmaID & ") AND (tbSiparis.dteSiparisTarihi = '" & Replace(dteSiparisTarihi, "'", "''") & "') ")
        sorgu_txt_toplam = s.CommandText
        ' The connection is opened explicitly, as in the load methods, before the late-bound Fill.
        sConnection.Open()

        da.Fill(ds_tbSiparisToplam, "Table1")

        sConnection.Close()

        s = Nothing
        sConnection = Nothing
        da = Nothing

        ' An aggregate without GROUP BY returns exactly one row even when no line matches, with
        ' NULL sums. So this branch also runs for an empty order, and sorgu_sayi receives those
        ' NULLs with 0 as its default argument.
        If Me.ds_tbSiparisToplam.Tables(0).Rows.Count = 1 Then
            With Me.ds_tbSiparisToplam.Tables(0).Rows(0)
                ' Quantity is shown with thousands separators and up to three decimals, so 1234.5
                ' shows as 1,234.5.
                Me.txt_lToplamMiktar.Text = Format(sorgu_sayi(.Item("lMiktari"), 0), "#,0.###")
                Me.txt_lMalBedeli.Text = FormatNumber(sorgu_sayi(.Item("lIskontosuzTutari"), 0), 2)
                ' nIsk is a fraction, so it is multiplied by 100 for display: 0.10 shows as %
                ' 10.00.
                Me.txt_nSatirIskontoYuzdesi.Text = "% " & FormatNumber(sorgu_sayi(.Item("nIsk"), 0) * 100, 2)
                Me.txt_lSatirIskontosu.Text = FormatNumber(sorgu_sayi(.Item("lIskonto"), 0), 2)
                ' Footer discount and extra cost are never computed here. These four boxes get the
                ' numeric 0.0, which late conversion turns into text.
                Me.txt_nDipIskontoYuzdesi.Text = 0.0
                Me.txt_lDipIskontoTutari.Text = 0.0
                Me.txt_nEkMaliyetYuzdesi.Text = 0.0
                Me.txt_lEkMaliyetTutari.Text = 0.0
                Me.txt_lKdvTutari.Text = FormatNumber(sorgu_sayi(.Item("lKdvTutari"), 0), 2)
                Me.txt_lYekun.Text = FormatNumber(sorgu_sayi(.Item("lNetTutar"), 0), 2)
                ' The label repeats the grand total text just written to txt_lYekun.
                lbl_Yekun.Text = txt_lYekun.Text
            End With
        End If
    End Sub

End Class
