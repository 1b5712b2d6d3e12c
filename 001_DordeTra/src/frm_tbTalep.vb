' Keeps a document header and its detail rows in a SQL Server Compact database: it updates and
' deletes them, removes linked stock-slip and order rows, reads slip movements and checks for
' existing headers. Every data method builds its own connection and command, runs the statement
' and closes the connection, so no connection is shared between calls. baslik and baslik_yeni
' create a new header with the next document number and store its returned key in belgeind, the
' value the rest of the form works from. That number comes from belgeno_kontrol, which strips the
' non-digit characters, adds one and pads the result with columnuzunlukinteger_sifir.
Imports Microsoft.Win32
Imports System.Data.SqlServerCe
Imports System.Data.OleDb
Partial Public Class frm_tbTalep
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' User name; only its first 50 characters are written into the header, in KOD4 or the matching
    ''' argument position.
    ''' </summary>
    Public sKullanici As String
    ''' <summary>
    ''' Slip type; baslik compares it with 0 and 2 to pick source depot and status, and it is passed
    ''' on as the header's type.
    ''' </summary>
    Public sFisTipi As String
    Public sIslem As String
    ''' <summary>
    ''' Key (IND) of the current header row; 0 means no header exists yet, which makes baslik and
    ''' baslik_yeni insert one.
    ''' </summary>
    Public belgeind As Long
    Public dteFisTarihi As DateTime
    Public lFisNo As String
    ''' <summary>
    ''' Header table; baslik_yeni clears it and adds a single row that mirrors what was just
    ''' inserted.
    ''' </summary>
    Private ds_baslik As DataSet
    Private ds_detay As DataSet
    ''' <summary>
    ''' Set to False whenever baslik_yeni starts a fresh document.
    ''' </summary>
    Public status As Boolean
#Region "BAŞLIK DEĞİŞİTR KAYDET"
    ''' <summary>
    ''' Rewrites every column of the header whose IND equals evrakno. Text values go through
    ''' parameters, and a Nothing becomes "" so no NULL is stored. The date, aktif, transfer and
    ''' HESAPNO are joined into the SQL text instead.
    ''' </summary>
    Private Sub baslik_kaydet_degistir(ByVal evrakno As Int64, ByVal TARIH As String, ByVal BELGENO As String, ByVal ACIKLAMA As String, ByVal KOD1 As String, ByVal KOD2 As String, ByVal KOD3 As String, ByVal KOD4 As String, ByVal KOD5 As String, ByVal SONUC As String, ByVal depo As String, ByVal tdepo As String, ByVal aktif As Byte, ByVal transfer As Byte, ByVal HESAPNO As Long, ByVal HESAPADI As String)
        ' The date is reformatted by sorgu_tarih_mdy before it is put between quotes in the
        ' statement.
        TARIH = sorgu_tarih_mdy(TARIH)
        Dim conn As New SqlCeConnection(sDatabase)
        Dim comm As New SqlCeCommand
        comm.CommandTimeout = 0
        comm.Connection = conn
        ' The connection was just created, so it is always closed here and gets opened.
        If conn.State = ConnectionState.Closed Then conn.Open()
        comm.CommandText = sorgu_query("   UPDATE    ASTOKETIKETTALEPBASLIK  SET          " & _
                                       "    TARIH = '" & TARIH & "' , BELGENO = @BELGENO, " & _
                                       "ACIKLAMA = @ACIKLAMA, KOD1 = @KOD1, KOD2 = @KOD2, KOD3 = @KOD3 , KOD4 = @KOD4, KOD5 = @KOD5,   " & _
                                       "SONUC = @SONUC, DEPO = @DEPO,TDEPO = @TDEPO,AKTIF= " & aktif & ",TRANSFER= " & transfer & _
                                       ",HESAPNO = " & HESAPNO & ", HESAPADI = @HESAPADI  " & _
                                       "WHERE IND = " & evrakno & "")
        comm.Parameters.AddWithValue("@BELGENO", If(BELGENO, ""))
        comm.Parameters.AddWithValue("@ACIKLAMA", If(ACIKLAMA, ""))
        comm.Parameters.AddWithValue("@KOD1", If(KOD1, ""))
        comm.Parameters.AddWithValue("@KOD2", If(KOD2, ""))
        comm.Parameters.AddWithValue("@KOD3", If(KOD3, ""))
        comm.Parameters.AddWithValue("@KOD4", If(KOD4, ""))
        comm.Parameters.AddWithValue("@KOD5", If(KOD5, ""))
        comm.Parameters.AddWithValue("@SONUC", If(SONUC, ""))
        comm.Parameters.AddWithValue("@DEPO", If(depo, ""))
        comm.Parameters.AddWithValue("@TDEPO", If(tdepo, ""))
        comm.Parameters.AddWithValue("@HESAPADI", If(HESAPADI, ""))
        comm.ExecuteNonQuery()
        conn.Close()
        comm = Nothing
        conn = Nothing
    End Sub
#End Region
#Region "HAREKET DEĞİŞİTR KAYDET"
    ''' <summary>
    ''' Overwrites all columns of one detail row, found by IND. EVRAKNO and STOKNO are written into
    ''' the SQL text, strings are passed as parameters with Nothing turned into "", and quantity and
    ''' prices are passed as decimal parameters.
    ''' </summary>
    Private Sub hareket_kaydet_degistir(ByVal ind As Int64, ByVal EVRAKNO As Int64, ByVal STOKNO As Int64, ByVal STOKKODU As String, ByVal MALINCINSI As String, ByVal BARCODE As String, ByVal RENK As String, ByVal BEDEN As String, ByVal MODEL As String, ByVal ETIKET As String, ByVal ACIKLAMA As String, ByVal DEPO As String, ByVal MIKTAR As Decimal, ByVal sFiyatTipi As String, ByVal FIYAT1 As Decimal, ByVal FIYAT2 As Decimal, ByVal FIYAT3 As Decimal)

        Dim conn As New SqlCeConnection(sDatabase)
        Dim comm As New SqlCeCommand
        comm.CommandTimeout = 0
        comm.Connection = conn
        If conn.State = ConnectionState.Closed Then conn.Open()
        comm.CommandText = sorgu_query("   UPDATE    ASTOKETIKETTALEPDETAY  SET          " & _
                                       "    EVRAKNO = " & EVRAKNO & " , STOKNO = " & STOKNO & " , STOKKODU = @STOKKODU, MALINCINSI = @MALINCINSI , " & _
                                       "BARCODE = @BARCODE , RENK = @RENK,  BEDEN = @BEDEN, MODEL = @MODEL, ETIKET = @ETIKET , " & _
                                       "ACIKLAMA = @ACIKLAMA , DEPO = @DEPO , MIKTAR = @MIKTAR , sFiyatTipi = @sFiyatTipi," & _
                                       "FIYAT1 = @FIYAT1 , FIYAT2 = @FIYAT2 , FIYAT3 = @FIYAT3  " & _
                                       "WHERE IND = " & ind & "")
        comm.Parameters.AddWithValue("@STOKKODU", If(STOKKODU, ""))
        comm.Parameters.AddWithValue("@MALINCINSI", If(MALINCINSI, ""))
        comm.Parameters.AddWithValue("@BARCODE", If(BARCODE, ""))
        comm.Parameters.AddWithValue("@RENK", If(RENK, ""))
        comm.Parameters.AddWithValue("@BEDEN", If(BEDEN, ""))
        comm.Parameters.AddWithValue("@MODEL", If(MODEL, ""))
        comm.Parameters.AddWithValue("@ETIKET", If(ETIKET, ""))
        comm.Parameters.AddWithValue("@ACIKLAMA", If(ACIKLAMA, ""))
        comm.Parameters.AddWithValue("@DEPO", If(DEPO, ""))
        comm.Parameters.AddWithValue("@sFiyatTipi", If(sFiyatTipi, ""))
        comm.Parameters.AddWithValue("@MIKTAR", MIKTAR)
        comm.Parameters.AddWithValue("@FIYAT1", FIYAT1)
        comm.Parameters.AddWithValue("@FIYAT2", FIYAT2)
        comm.Parameters.AddWithValue("@FIYAT3", FIYAT3)
        comm.ExecuteNonQuery()
        conn.Close()
        comm = Nothing
        conn = Nothing

    End Sub
#End Region
#Region "HAREKET MİKTAR GÜNCELLE"
    ''' <summary>
    ''' Changes only the quantity of a detail row. Matching both IND and EVRAKNO means an IND that
    ''' belongs to another document updates nothing.
    ''' </summary>
    Private Sub hareket_kaydet_miktar_degistir(ByVal ind As Int64, ByVal EVRAKNO As Int64, ByVal STOKNO As Int64, ByVal Miktar As Decimal)


        Dim conn As New SqlCeConnection(sDatabase)
        Dim comm As New SqlCeCommand
        comm.CommandTimeout = 0
        comm.Connection = conn
        If conn.State = ConnectionState.Closed Then conn.Open()
        comm.CommandText = sorgu_query("   UPDATE    ASTOKETIKETTALEPDETAY  SET          " & _
                                       "    MIKTAR = @MIKTAR   " & _
                                       "WHERE IND = " & ind & " AND EVRAKNO = " & EVRAKNO & " ")
        comm.Parameters.AddWithValue("@MIKTAR", Miktar)
        comm.ExecuteNonQuery()
        conn.Close()
        comm = Nothing
        conn = Nothing


    End Sub
#End Region
#Region "BAŞLIK SİL"
    ''' <summary>
    ''' Deletes only the header row with this IND; its detail rows are not touched by this
    ''' statement.
    ''' </summary>
    Private Sub baslik_kaydet_sil(ByVal evrakno As Int64)
        Dim conn As New SqlCeConnection(sDatabase)
        Dim comm As New SqlCeCommand
        comm.CommandTimeout = 0
        comm.Connection = conn
        If conn.State = ConnectionState.Closed Then conn.Open()
        comm.CommandText = sorgu_query(" DELETE FROM ASTOKETIKETTALEPBASLIK  " & _
                          "WHERE IND = " & evrakno & "")
        comm.ExecuteNonQuery()
        conn.Close()
        comm = Nothing
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Removes the stock-slip rows for two slip IDs in three steps on one command, so the
    ''' parameters added once serve all three statements. Detail rows and descriptions go before the
    ''' master rows. The detail and master deletes also require type 'T' and the given slip date,
    ''' while the description delete matches on ID alone.
    ''' </summary>
    Private Sub entegrasyon_kaydet_sil(ByVal nStokFisiID As String, ByVal lTransferFisiID As String, ByVal dteFisTarihi As DateTime)
        Dim conn As New SqlCeConnection(sDatabase)
        Dim comm As New SqlCeCommand
        comm.CommandTimeout = 0
        comm.Connection = conn
        If conn.State = ConnectionState.Closed Then conn.Open()
        comm.Parameters.AddWithValue("@nStokFisiID", If(nStokFisiID, ""))
        comm.Parameters.AddWithValue("@lTransferFisiID", If(lTransferFisiID, ""))
        ' SqlCe binds by parameter name, so adding the parameters before setting CommandText
        ' works.
        comm.CommandText = sorgu_query(" DELETE FROM tbStokFisiDetayi WHERE     (nStokFisiID IN (@nStokFisiID, @lTransferFisiID)) AND sFisTipi = 'T' and dteFisTarihi = '" & sorgu_tarih_mdy(dteFisTarihi) & "' ")
        comm.ExecuteNonQuery()
        comm.CommandText = sorgu_query(" DELETE FROM tbStokFisiAciklamasi WHERE     (nStokFisiID IN (@nStokFisiID, @lTransferFisiID))")
        comm.ExecuteNonQuery()
        comm.CommandText = sorgu_query(" DELETE FROM tbStokFisiMaster WHERE     (nStokFisiID IN (@nStokFisiID, @lTransferFisiID)) and sFisTipi ='T' and dteFisTarihi = '" & sorgu_tarih_mdy(dteFisTarihi) & "'")
        comm.ExecuteNonQuery()
        conn.Close()
        comm = Nothing
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Deletes the order rows and their description rows that match the same order number, order
    ''' type and firm ID. One shared WHERE string keeps both deletes aimed at the same set.
    ''' </summary>
    Private Sub entegrasyon_kaydet_sil_siparis(ByVal nSiparisTipi As Int64, ByVal nFirmaID As Int64, ByVal lSiparisNo As Int64)
        Dim where As String = "WHERE     (lSiparisNo = " & lSiparisNo & ") AND (nSiparisTipi = " & nSiparisTipi & ") AND (nFirmaID = " & nFirmaID & ")"
        Dim conn As New SqlCeConnection(sDatabase)
        Dim comm As New SqlCeCommand
        comm.CommandTimeout = 0
        comm.Connection = conn
        If conn.State = ConnectionState.Closed Then conn.Open()
        comm.CommandText = sorgu_query(" DELETE FROM tbSiparis " & where & "")
        comm.ExecuteNonQuery()

        comm.CommandText = sorgu_query(" DELETE FROM tbSiparisAciklamasi " & where & " ")
        comm.ExecuteNonQuery()

        conn.Close()
        comm = Nothing
        conn = Nothing
    End Sub
#End Region
#Region "HAREKET SİL"
    ''' <summary>
    ''' Deletes the detail row whose IND equals the given value; despite the argument's name, the
    ''' match is on IND, not EVRAKNO.
    ''' </summary>
    Private Sub hareket_kaydet_sil(ByVal evrakno As Int64)

        Dim conn As New SqlCeConnection(sDatabase)
        Dim comm As New SqlCeCommand
        comm.CommandTimeout = 0
        comm.Connection = conn
        If conn.State = ConnectionState.Closed Then conn.Open()
        comm.CommandText = sorgu_query(" DELETE FROM ASTOKETIKETTALEPDETAY  " & _
                          "WHERE IND = " & evrakno & "")
        comm.ExecuteNonQuery()
        conn.Close()
        comm = Nothing
        conn = Nothing


    End Sub
    ''' <summary>
    ''' Removes duplicates of a stock line. Every row of the same document with the same STOKNO is
    ''' deleted except the one with this IND. Example: three rows with IND 5, 8 and 9 for STOKNO 100
    ''' in document 7, with IND = 8, leave only row 8.
    ''' </summary>
    Private Sub hareket_kaydet_satir_sil(ByVal IND As Int64, ByVal evrakno As Int64, ByVal STOKNO As Int64)

        Dim conn As New SqlCeConnection(sDatabase)
        Dim comm As New SqlCeCommand
        comm.CommandTimeout = 0
        comm.Connection = conn
        If conn.State = ConnectionState.Closed Then conn.Open()
        comm.CommandText = sorgu_query(" DELETE FROM ASTOKETIKETTALEPDETAY  " & _
                          "WHERE IND <> " & IND & " AND EVRAKNO = " & evrakno & " AND STOKNO = " & STOKNO & " ")
        comm.ExecuteNonQuery()
        conn.Close()
        comm = Nothing
        conn = Nothing


    End Sub
#End Region
#Region "HAREKET DATALARI YÜKLE"
    ''' <summary>
    ''' Loads the movements of one slip, filtered by slip date, customer code, slip number and slip
    ''' type, into a table named "HAREKET". With inner joins, a movement whose customer, stock,
    ''' barcode or colour is missing is dropped, and a stock with several barcodes gives one row per
    ''' barcode.
    ''' </summary>
    Function sorgu_hareket(ByVal tarih As String, ByVal izahat As String, ByVal firmakodu As String, ByVal fisno As String) As DataSet
        ' Only the date is joined into the SQL text, after reformatting; the other three filters
        ' go as parameters, with Nothing sent as "".
        tarih = sorgu_tarih_mdy(tarih)
        Dim where1 As String = "WHERE (Hareket.dteFisTarihi = '" & tarih & "') AND (Musteri.lKodu = @firmakodu) AND (Hareket.lFisNo = @fisno) AND (Hareket.sFisTipi = @izahat) "

        Dim comm As New SqlCeCommand
        Dim da As New SqlCeDataAdapter
        Dim conn As New SqlCeConnection(sDatabase)
        da.SelectCommand = comm
        comm.CommandTimeout = 0
        comm.Connection = conn
        comm.CommandText = sorgu_query("   SELECT Hareket.dteFisTarihi AS TARIH, Musteri.nMusteriID AS FIRMANO, Musteri.lKodu AS FIRMAKODU, Hareket.lFisNo AS FISNO, Musteri.sAdi AS ADI, Musteri.sSoyadi AS SOYADI, Hareket.lFisNo AS FISNO, Hareket.sDepo AS DEPONO, Stok.sKodu AS STOKKODU, Stok.sAciklama AS MALINCINSI, tbStokBarkodu.sBarkod AS BARKOD, tbRenk.sRenkAdi AS RENK, Hareket.lCikisMiktar1 AS MIKTAR, Stok.sModel AS MODEL, Hareket.sFisTipi AS IZAHAT, Hareket.sSaticiRumuzu AS SATICI, Hareket.sKasiyerRumuzu AS KASIYER, Hareket.nIslemID AS IND " & _
                                       "FROM tbStokFisiDetayi Hareket INNER JOIN tbMusteri Musteri ON Hareket.nMusteriID = Musteri.nMusteriID INNER JOIN tbStok Stok ON Hareket.nStokID = Stok.nStokID INNER JOIN tbStokBarkodu ON Stok.nStokID = tbStokBarkodu.nStokID INNER JOIN tbRenk ON Stok.sRenk = tbRenk.sRenk " & where1 & "")
        comm.Parameters.AddWithValue("@firmakodu", If(firmakodu, ""))
        comm.Parameters.AddWithValue("@fisno", If(fisno, ""))
        comm.Parameters.AddWithValue("@izahat", If(izahat, ""))

        ' The connection is opened before Fill and closed right after.
        conn.Open()
        Dim dtst As New DataSet()
        da.Fill(dtst, "HAREKET")
        conn.Close()
        conn = Nothing
        comm = Nothing
        da = Nothing
        Return dtst
    End Function
#End Region
#Region "BAŞLIK KAYIT KONTROL"
    ''' <summary>
    ''' Counts the headers that match both dates, customer code, slip number and slip type; DEPO is
    ''' accepted but not used in the filter. The scalar passes through sorgu_sayi with 0 as its
    ''' second argument, and the Decimal is narrowed to Int64 on return.
    ''' </summary>
    Function sorgu_baslik_kontrol(ByVal tarih As String, ByVal fistarihi As DateTime, ByVal izahat As String, ByVal firmakodu As String, ByVal fisno As String, ByVal DEPO As String) As Int64
        tarih = sorgu_tarih_mdy(tarih)
        ' TARIH is reformatted first, while fistarihi is joined using the default string
        ' conversion of DateTime.
        Dim where1 As String = "WHERE (TARIH = '" & tarih & "') AND (FISTARIHI = '" & fistarihi & "') AND (FIRMAKODU = @firmakodu) AND (FISNO = @fisno) AND (IZAHAT = @izahat) "
        Dim conn As New SqlCeConnection(sDatabase)
        Dim comm As New SqlCeCommand
        comm.CommandTimeout = 0
        comm.Connection = conn
        If conn.State = ConnectionState.Closed Then conn.Open()
        comm.CommandText = sorgu_query("   SELECT     COUNT(*) AS KAYIT  FROM         ASTOKPAKETBASLIK " & where1 & "")
        comm.Parameters.AddWithValue("@firmakodu", If(firmakodu, ""))
        comm.Parameters.AddWithValue("@fisno", If(fisno, ""))
        comm.Parameters.AddWithValue("@izahat", If(izahat, ""))
        Dim sonuc As Decimal = sorgu_sayi(comm.ExecuteScalar, 0)
        conn.Close()
        comm = Nothing
        conn = Nothing
        Return sonuc
    End Function
    ''' <summary>
    ''' Same filter as sorgu_baslik_kontrol, but returns the IND of one matching header. With no
    ''' ORDER BY, the query does not fix which row is returned when several match.
    ''' </summary>
    Function sorgu_baslik_kontrol_kayitno(ByVal tarih As String, ByVal fistarihi As DateTime, ByVal izahat As String, ByVal firmakodu As String, ByVal fisno As String, ByVal DEPO As String) As Int64
        tarih = sorgu_tarih_mdy(tarih)
        Dim where1 As String = "WHERE (TARIH = '" & tarih & "') AND (FISTARIHI = '" & fistarihi & "') AND (FIRMAKODU = @firmakodu) AND (FISNO = @fisno) AND (IZAHAT = @izahat) "
        Dim conn As New SqlCeConnection(sDatabase)
        Dim comm As New SqlCeCommand
        comm.CommandTimeout = 0
        comm.Connection = conn
        If conn.State = ConnectionState.Closed Then conn.Open()
        comm.CommandText = sorgu_query("   SELECT     TOP 1 IND  FROM         ASTOKPAKETBASLIK " & where1 & "")
        comm.Parameters.AddWithValue("@firmakodu", If(firmakodu, ""))
        comm.Parameters.AddWithValue("@fisno", If(fisno, ""))
        comm.Parameters.AddWithValue("@izahat", If(izahat, ""))
        Dim sonuc As Decimal = sorgu_sayi(comm.ExecuteScalar, 0)
        conn.Close()
        comm = Nothing
        conn = Nothing
        Return sonuc
    End Function
#End Region


    ''' <summary>
    ''' Creates and saves a header only when belgeind is 0, then reloads the header data; with a
    ''' header already set it does nothing.
    ''' </summary>
    Private Sub baslik()
        If belgeind = 0 Then
            Dim sonuc As String
            Dim tarih As DateTime = Today
            Try
                ' The next number comes from the last stored document number; if reading or
                ' parsing it throws, "000001" is used.
                sonuc = belgeno_kontrol(dataload_belgeno().ToString(), 0).ToString
            Catch ex As Exception
                sonuc = "000001"
            End Try
            ' Count documents keep sIslem as their status and use sDepo for both depots. Type 2
            ' uses "D001" as source and sDepo as target. All other types use sDepo for both and
            ' start with status "Bekliyor...".
            If sFisTipi = 0 And sIslem = "Sayım..." Then
                belgeind = baslik_kaydet_yeni(tarih, sonuc, "", "", "", "", Microsoft.VisualBasic.Left(sKullanici, 50), "", sIslem, sDepo, sDepo, sFisTipi, 0, 0)
            ElseIf sFisTipi = 2 Then
                belgeind = baslik_kaydet_yeni(tarih, sonuc, "", "", "", "", Microsoft.VisualBasic.Left(sKullanici, 50), "", "Bekliyor...", "D001", sDepo, sFisTipi, 0, 0)
            Else
                belgeind = baslik_kaydet_yeni(tarih, sonuc, "", "", "", "", Microsoft.VisualBasic.Left(sKullanici, 50), "", "Bekliyor...", sDepo, sDepo, sFisTipi, 0, 0)
            End If
            dataload_baslik()
        ElseIf belgeind <> 0 Then
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Starts a new document. It clears the key, both in-memory tables and status, fills a default
    ''' header row, inserts it into the database and adds the row with its new IND to ds_baslik.
    ''' </summary>
    Private Sub baslik_yeni()
        belgeind = 0
        ds_baslik.Tables(0).Clear()
        ds_hareket.Tables(0).Clear()
        status = False
        If belgeind = 0 Then
            Dim row As DataRow = ds_baslik.Tables(0).NewRow
            Try
                ' The value "True" is the same marker the Catch writes into the registry, and it
                ' maps to the default depot "1KAT".
                If sDepo <> "True" Then
                    row("DEPO") = sDepo
                    row("TDEPO") = sDepo
                Else
                    row("DEPO") = "1KAT"
                    row("TDEPO") = "1KAT"
                End If
            Catch ex As Exception
                row("DEPO") = "1KAT"
                row("TDEPO") = "1KAT"
                ' On any error the defaults are used and
                ' HKCU\Software\BARKODYAZILIM\MAGAZA\DEPOKODU is set to "True", so the branch
                ' above picks the default depot next time.
                Registry.CurrentUser.CreateSubKey("Software").CreateSubKey("BARKODYAZILIM").CreateSubKey("MAGAZA").SetValue("DEPOKODU", "True")
            End Try

            row("TARIH") = Today
            Try
                ' If the number cannot be derived, the fallback here is "A-000001", unlike
                ' "000001" in baslik.
                row("BELGENO") = belgeno_kontrol(dataload_belgeno().ToString(), 0).ToString
            Catch ex As Exception
                row("BELGENO") = "A-000001"

            End Try

            row("KOD1") = ""
            row("KOD2") = ""
            row("KOD3") = ""
            row("KOD4") = Microsoft.VisualBasic.Left(sKullanici, 50)
            row("KOD5") = ""

            row("ACIKLAMA") = ""
            row("HESAPNO") = 0
            row("HESAPADI") = ""
            ' The database insert runs before the row is added to the table, so the in-memory row
            ' receives the key the insert returned.
            belgeind = baslik_kaydet_yeni(row("TARIH"), row("BELGENO"), row("ACIKLAMA"), row("KOD1"), row("KOD2"), row("KOD3"), row("KOD4"), row("KOD5"), "Bekliyor...", row("DEPO"), row("TDEPO").ToString(), sFisTipi, 0, 0)
            row("IND") = belgeind
            ds_baslik.Tables(0).Rows.Add(row)
            row = Nothing
        ElseIf belgeind <> 0 Then
        Else
            Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' Derives a six-digit document number from an existing one. Letters (including the Turkish
    ''' capitals), "_", "-", "*", "/", "+" and spaces are stripped, and the remaining digits are
    ''' parsed. With islem = 0 one is added; otherwise the value is kept. Example: "A-000041" gives
    ''' "000041", then 41 + 1 = 42, then "000042". Text that cannot be parsed, such as an empty
    ''' remainder, lowercase letters or a value past Int32, falls to the Catch and yields "000001".
    ''' </summary>
    Private Function belgeno_kontrol(ByVal belgeno As String, Optional ByVal islem As Integer = 0) As String
        Dim numarator As String
        numarator = belgeno
        Dim as_b, ns_b As Object
        ' The integer arguments become the strings "0" to "9" through implicit conversion. This
        ' pass removes the digits, but ns_b is then set to "", so the returned number carries no
        ' prefix.
        numarator = numarator.Replace(0, "")
        numarator = numarator.Replace(1, "")
        numarator = numarator.Replace(2, "")
        numarator = numarator.Replace(3, "")
        numarator = numarator.Replace(4, "")
        numarator = numarator.Replace(5, "")
        numarator = numarator.Replace(6, "")
        numarator = numarator.Replace(7, "")
        numarator = numarator.Replace(8, "")
        numarator = numarator.Replace(9, "")
        ns_b = numarator
        ns_b = ""
        If numarator = "" Then ns_b = ""
        ' The second pass starts again from the original input and removes the non-digit
        ' characters.
        numarator = belgeno
        numarator = numarator.Replace("A", "")
        numarator = numarator.Replace("B", "")
        numarator = numarator.Replace("C", "")
        numarator = numarator.Replace("Ç", "")
        numarator = numarator.Replace("D", "")
        numarator = numarator.Replace("E", "")
        numarator = numarator.Replace("F", "")
        numarator = numarator.Replace("G", "")
        numarator = numarator.Replace("H", "")
        numarator = numarator.Replace("I", "")
        numarator = numarator.Replace("İ", "")
        numarator = numarator.Replace("J", "")
        numarator = numarator.Replace("K", "")
        numarator = numarator.Replace("L", "")
        numarator = numarator.Replace("M", "")
        numarator = numarator.Replace("N", "")
        numarator = numarator.Replace("O", "")
        numarator = numarator.Replace("Ö", "")
        numarator = numarator.Replace("P", "")
        numarator = numarator.Replace("R", "")
        numarator = numarator.Replace("S", "")
        numarator = numarator.Replace("Ş", "")
        numarator = numarator.Replace("T", "")
        numarator = numarator.Replace("U", "")
        numarator = numarator.Replace("Ü", "")
        numarator = numarator.Replace("V", "")
        numarator = numarator.Replace("Y", "")
        numarator = numarator.Replace("Z", "")
        numarator = numarator.Replace("X", "")
        numarator = numarator.Replace("W", "")
        numarator = numarator.Replace("_", "")
        numarator = numarator.Replace("-", "")
        numarator = numarator.Replace("*", "")
        numarator = numarator.Replace("/", "")
        numarator = numarator.Replace("+", "")
        numarator = numarator.Replace(" ", "")
        Try
            If islem = 0 Then
                as_b = CInt(numarator) + 1
            Else
                as_b = CInt(numarator)
            End If

            ' Six-digit padding: 42 becomes "000042"; a longer value keeps only its first six
            ' characters.
            as_b = columnuzunlukinteger_sifir(as_b.ToString, 6)
            belgeno = ns_b + as_b.ToString
        Catch ex As Exception
            belgeno = ns_b + columnuzunlukinteger_sifir(1, 6)
        End Try

        Return belgeno

    End Function
    ''' <summary>
    ''' Pads a trimmed value on the left with zeros up to uzunluk, or cuts it to its first uzunluk
    ''' characters. Example: "42" with 6 gives "000042", and "1234567" with 6 gives "123456". An
    ''' Integer argument such as 1 arrives as "1" and becomes "000001".
    ''' </summary>
    Private Function columnuzunlukinteger_sifir(ByVal deger As String, ByVal uzunluk As Integer) As String
        Dim say As Integer
        Dim sonuc As String
        Dim i As Integer
        sonuc = Trim(deger)
        say = Len(sonuc)
        If Len(sonuc) < uzunluk Then
            With sonuc
                ' One zero is inserted at the front for each missing character; say holds the
                ' trimmed length, taken before the loop starts.
                For i = 1 To uzunluk - say
                    sonuc = sonuc.Insert(0, "0")
                Next
            End With
        Else
            sonuc = Microsoft.VisualBasic.Left(sonuc, uzunluk)
        End If
        Return sonuc
    End Function
End Class
