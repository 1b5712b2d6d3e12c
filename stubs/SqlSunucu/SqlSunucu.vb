' Stand-in for DordeTra's central SQL Server (which can't be had here). It listens on 127.0.0.1
' and speaks as much TDS (7.0 to 7.4) as Mono's SqlClient needs: PRELOGIN without encryption,
' LOGIN7 with any user, and SQL batches. Each batch goes to SQLite through TSqlCeviri, the T-SQL
' handling it shares with the SQL Server Compact stand-in; rows, a row count or an error
' (raised by SqlClient as SqlException) come back.
'   mono SqlSunucu.exe <port> <database file> [<script.sql> ...]
' The scripts create the database file when it is missing.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Mono.Data.Sqlite

Public Module SqlSunucu

    Private veritabani As String

    Public Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("SqlSunucu <port> <database file> [<script.sql> ...]")
            Return 2
        End If
        veritabani = args(1)
        If Not File.Exists(veritabani) AndAlso args.Length > 2 Then
            Dim scriptler(args.Length - 3) As String
            Array.Copy(args, 2, scriptler, 0, scriptler.Length)
            VeritabaniKur.VeritabaniKur.kur(veritabani, scriptler)
        End If
        Dim dinleyici As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        dinleyici.Start()
        Console.WriteLine("ready")
        Do
            Dim istemci As TcpClient = dinleyici.AcceptTcpClient()
            Dim is_parcacigi As New Thread(Sub() baglanti_sur(istemci))
            is_parcacigi.IsBackground = True
            is_parcacigi.Start()
        Loop
    End Function

    ''' <summary>One client: its messages until it closes the connection.</summary>
    Private Sub baglanti_sur(ByVal istemci As TcpClient)
        Dim surum As Integer = &H71000001
        Try
            Using akis As NetworkStream = istemci.GetStream(), baglanti As New SqliteConnection("Data Source=" & veritabani)
                baglanti.Open()
                Do
                    Dim tip As Byte
                    Dim veri() As Byte = mesaj_oku(akis, tip)
                    If veri Is Nothing Then Exit Do
                    Select Case tip
                        Case &H12 ' PRELOGIN: version, then encryption not supported
                            mesaj_yaz(akis, {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 9, 0, 0, 0, 0, 0, 2})
                        Case &H10 ' LOGIN7
                            surum = BitConverter.ToInt32(veri, 4)
                            mesaj_yaz(akis, giris_cevabi(surum))
                        Case &H1 ' SQL batch
                            Dim basla As Integer = 0
                            If (surum And &HFF000000) >= &H72000000 Then basla = BitConverter.ToInt32(veri, 0)
                            mesaj_yaz(akis, calistir(baglanti, Encoding.Unicode.GetString(veri, basla, veri.Length - basla), surum))
                        Case Else
                            ' Any other message, an RPC request among them, gets only a DONE and
                            ' nothing runs, whereas SQL Server would carry out the RPC.
                            mesaj_yaz(akis, bitti(0, 0, surum))
                    End Select
                Loop
            End Using
        Catch ex As IOException
        End Try
        istemci.Close()
    End Sub

    ''' <summary>A whole message, its packets joined; Nothing when the client has gone.</summary>
    Private Function mesaj_oku(ByVal akis As Stream, ByRef tip As Byte) As Byte()
        Dim mesaj As New MemoryStream
        Dim baslik(7) As Byte
        Do
            If Not tam_oku(akis, baslik) Then Return Nothing
            tip = baslik(0)
            Dim govde((baslik(2) * 256 + baslik(3)) - 9) As Byte
            If Not tam_oku(akis, govde) Then Return Nothing
            mesaj.Write(govde, 0, govde.Length)
        Loop Until (baslik(1) And 1) = 1
        Return mesaj.ToArray
    End Function

    Private Function tam_oku(ByVal akis As Stream, ByVal tampon() As Byte) As Boolean
        Dim okunan As Integer = 0
        Do While okunan < tampon.Length
            Dim n As Integer = akis.Read(tampon, okunan, tampon.Length - okunan)
            If n = 0 Then Return False
            okunan += n
        Loop
        Return True
    End Function

    ''' <summary>A tabular result, in packets of at most 4096 bytes.</summary>
    Private Sub mesaj_yaz(ByVal akis As Stream, ByVal veri() As Byte)
        Dim konum As Integer = 0
        Dim paket As Byte = 1
        Do
            Dim boy As Integer = Math.Min(4088, veri.Length - konum)
            Dim son As Boolean = konum + boy = veri.Length
            akis.Write({4, If(son, 1, 0), (boy + 8) \ 256, (boy + 8) Mod 256, 0, 0, paket, 0}, 0, 8)
            akis.Write(veri, konum, boy)
            konum += boy
            paket = CByte((paket + 1) Mod 256)
            If son Then Exit Do
        Loop
        akis.Flush()
    End Sub

    Private Function giris_cevabi(ByVal surum As Integer) As Byte()
        Dim y As New Yazici
        Dim ack As New Yazici
        ack.bayt(1)
        ack.bayt((surum >> 24) And &HFF, (surum >> 16) And &HFF, (surum >> 8) And &HFF, surum And &HFF)
        ack.b_metin("SqlSunucu")
        ack.bayt(9, 0, 0, 0)
        y.bayt(&HAD)
        y.kisa(ack.Length)
        y.ekle(ack)
        ' The database is always reported as changed from master to DordeTra, whatever database
        ' the login named; SQL Server reports the one the login asked for.
        ortam(y, 1, "DordeTra", "master")
        ' The packet size is always given as 4096, not negotiated from the size the login asked
        ' for as SQL Server does.
        ortam(y, 4, "4096", "4096")
        y.ekle(bitti(0, 0, surum))
        Return y.ToArray
    End Function

    Private Sub ortam(ByVal y As Yazici, ByVal tip As Byte, ByVal yeni As String, ByVal eski As String)
        Dim e As New Yazici
        e.bayt(tip)
        e.b_metin(yeni)
        e.b_metin(eski)
        y.bayt(&HE3)
        y.kisa(e.Length)
        y.ekle(e)
    End Sub

    ''' <summary>The DONE token: 0x10 says the count is valid, 0x02 that an error came.</summary>
    Private Function bitti(ByVal durum As Integer, ByVal sayi As Long, ByVal surum As Integer) As Byte()
        Dim y As New Yazici
        y.bayt(&HFD)
        y.kisa(durum)
        y.kisa(&HC1)
        If (surum And &HFF000000) >= &H72000000 Then y.uzun(sayi) Else y.tam(CInt(sayi))
        Return y.ToArray
    End Function

    ''' <summary>Runs one batch: its rows, its row count, or the error it raised.</summary>
    Private Function calistir(ByVal baglanti As SqliteConnection, ByVal sql As String, ByVal surum As Integer) As Byte()
        Dim y As New Yazici
        Try
            Using komut As New SqliteCommand(TSqlCeviri.cevir(sql), baglanti), okuyucu As SqliteDataReader = komut.ExecuteReader()
                If okuyucu.FieldCount = 0 Then
                    okuyucu.Close()
                    y.ekle(bitti(&H10, CLng(New SqliteCommand("SELECT changes()", baglanti).ExecuteScalar()), surum))
                    Return y.ToArray
                End If
                Dim tipler(okuyucu.FieldCount - 1) As Type
                y.bayt(&H81)
                y.kisa(tipler.Length)
                For i As Integer = 0 To tipler.Length - 1
                    tipler(i) = okuyucu.GetFieldType(i)
                    If (surum And &HFF000000) >= &H72000000 Then y.tam(0) Else y.kisa(0)
                    y.kisa(1)
                    kolon_tipi(y, tipler(i), surum)
                    y.b_metin(okuyucu.GetName(i))
                Next
                Dim sayi As Integer = 0
                Do While okuyucu.Read()
                    y.bayt(&HD1)
                    For i As Integer = 0 To tipler.Length - 1
                        deger_yaz(y, tipler(i), okuyucu.GetValue(i))
                    Next
                    sayi += 1
                Loop
                y.ekle(bitti(&H10, sayi, surum))
            End Using
        Catch ex As SqliteException
            y = New Yazici
            Dim h As New Yazici
            h.tam(50000)
            h.bayt(1, 16)
            h.us_metin(ex.Message)
            h.b_metin("SqlSunucu")
            h.b_metin("")
            If (surum And &HFF000000) >= &H72000000 Then h.tam(1) Else h.kisa(1)
            y.bayt(&HAA)
            y.kisa(h.Length)
            y.ekle(h)
            y.ekle(bitti(2, 0, surum))
        End Try
        Return y.ToArray
    End Function

    ' SQL Server's types for SQLite's: bigint, float, datetime, bit, and nvarchar for the rest.
    Private Sub kolon_tipi(ByVal y As Yazici, ByVal tip As Type, ByVal surum As Integer)
        If tip Is GetType(Long) OrElse tip Is GetType(Integer) Then
            y.bayt(&H26, 8)
        ElseIf tip Is GetType(Double) OrElse tip Is GetType(Decimal) Then
            y.bayt(&H6D, 8)
        ElseIf tip Is GetType(DateTime) Then
            y.bayt(&H6F, 8)
        ElseIf tip Is GetType(Boolean) Then
            y.bayt(&H68, 1)
        Else
            y.bayt(&HE7)
            y.kisa(8000)
            If (surum And &HFF000000) >= &H71000000 Then y.bayt(9, 4, &HD0, 0, &H34)
        End If
    End Sub

    Private Sub deger_yaz(ByVal y As Yazici, ByVal tip As Type, ByVal deger As Object)
        Dim bos As Boolean = deger Is Nothing OrElse TypeOf deger Is DBNull
        If tip Is GetType(Long) OrElse tip Is GetType(Integer) Then
            If bos Then y.bayt(0) Else y.bayt(8) : y.uzun(CLng(deger))
        ElseIf tip Is GetType(Double) OrElse tip Is GetType(Decimal) Then
            If bos Then y.bayt(0) Else y.bayt(8) : y.ekle(BitConverter.GetBytes(CDbl(deger)))
        ElseIf tip Is GetType(DateTime) Then
            If bos Then
                y.bayt(0)
            Else
                Dim tarih As DateTime = CDate(deger)
                y.bayt(8)
                y.tam(CInt((tarih.Date - #1/1/1900#).TotalDays))
                y.tam(CInt(tarih.TimeOfDay.TotalMilliseconds * 3 / 10))
            End If
        ElseIf tip Is GetType(Boolean) Then
            If bos Then y.bayt(0) Else y.bayt(1, If(CBool(deger), 1, 0))
        ElseIf bos Then
            y.kisa(&HFFFF)
        Else
            Dim metin() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(deger, Globalization.CultureInfo.InvariantCulture))
            y.kisa(metin.Length)
            y.ekle(metin)
        End If
    End Sub

    ''' <summary>Little-endian TDS values into a buffer.</summary>
    Private Class Yazici
        Inherits MemoryStream

        Public Sub bayt(ByVal ParamArray b() As Integer)
            For Each x As Integer In b
                WriteByte(CByte(x And &HFF))
            Next
        End Sub
        Public Sub kisa(ByVal x As Integer)
            bayt(x And &HFF, (x >> 8) And &HFF)
        End Sub
        Public Sub tam(ByVal x As Integer)
            ekle(BitConverter.GetBytes(x))
        End Sub
        Public Sub uzun(ByVal x As Long)
            ekle(BitConverter.GetBytes(x))
        End Sub
        Public Sub ekle(ByVal b() As Byte)
            Write(b, 0, b.Length)
        End Sub
        Public Sub ekle(ByVal diger As Yazici)
            ekle(diger.ToArray)
        End Sub
        Public Sub b_metin(ByVal s As String)
            bayt(s.Length)
            ekle(Encoding.Unicode.GetBytes(s))
        End Sub
        Public Sub us_metin(ByVal s As String)
            kisa(s.Length)
            ekle(Encoding.Unicode.GetBytes(s))
        End Sub
    End Class

End Module
