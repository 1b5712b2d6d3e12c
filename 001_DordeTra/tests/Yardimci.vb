Imports System.IO
Imports System.Reflection
Imports System.Threading

' The forms and the settings are shared, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a fresh local database from the schema and the sample data, the order
''' form opened through Form_Main, keys and dialogs.
''' </summary>
Module Yardimci

    ''' <summary>A new local database file, which KeyCode uses from now on.</summary>
    Public Sub Veritabani_kur()
        Dim dosya As String = Path.Combine(Path.GetTempPath(), "dordetra-" & Guid.NewGuid.ToString("N") & ".sdf")
        Dim klasor As String = AppDomain.CurrentDomain.BaseDirectory
        VeritabaniKur.VeritabaniKur.kur(dosya, {Path.Combine(klasor, "Veritabani.sql"), Path.Combine(klasor, "ornek_veri.sql")})
        DordeTra.My.MySettings.Default.sVeritabani = dosya
    End Sub

    ''' <summary>Runs a batch on the central server; a query gives its first value.</summary>
    Public Function Merkez(ByVal sql As String) As Object
        Using baglanti As New SqlClient.SqlConnection(DordeTra.My.MySettings.Default.sConnection)
            baglanti.Open()
            Return New SqlClient.SqlCommand(sql, baglanti).ExecuteScalar()
        End Using
    End Function

    ''' <summary>Opens an order through Form_Main's button, as a user does.</summary>
    Public Function Siparis_ac(ByVal nFirmaID As Long, ByVal nSiparisTipi As Integer, ByVal dteTarih As Date, ByVal lSiparisNo As Long) As frm_tbSiparis
        Dim ana As New Form_Main
        ana.Show()
        ana.sec_nFirmaID.SelectedValue = nFirmaID
        ana.sec_nSiparisTipi.Text = nSiparisTipi.ToString
        ana.txt_dteSiparisTarihi.Value = dteTarih
        ana.txt_lSiparisNo.Value = lSiparisNo
        ana.btn_Siparis.PerformClick()
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of frm_tbSiparis).LastOrDefault
    End Function

    ''' <summary>Opens a new label request, or a new count, through Form_Main's buttons.</summary>
    Public Function Talep_ac(Optional ByVal sayim As Boolean = False) As frm_tbTalep
        Dim ana As New Form_Main
        ana.Show()
        If sayim Then ana.btn_Sayim.PerformClick() Else ana.btn_Talep.PerformClick()
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of frm_tbTalep).LastOrDefault
    End Function

    ''' <summary>The slip's lines as the grid shows them.</summary>
    Public Function Satir(ByVal frm As frm_tbTalep, ByVal i As Integer) As DataRow
        Return CType(frm.dg.DataSource, DataTable).Rows(i)
    End Function

    ''' <summary>Edits a slip's cell through the entry box (or, for a list column, its combo).</summary>
    Public Sub Hucre(ByVal frm As frm_tbTalep, ByVal satir As Integer, ByVal kolon As Integer, ByVal metin As String)
        frm.dg.CurrentCell = New DataGridCell(satir, kolon)
        If frm.sec_sKod.Visible Then frm.sec_sKod.Text = metin Else frm.txt_sAra.Text = metin
        frm.btn_degistir.PerformClick()
    End Sub

    ''' <summary>Scans a stock code into the slip.</summary>
    Public Sub Ekle(ByVal frm As frm_tbTalep, ByVal metin As String)
        frm.txt_sAra.Text = metin
        Tus(frm.txt_sAra, Keys.Enter)
    End Sub

    ''' <summary>The order's lines as the grid shows them.</summary>
    Public Function Satir(ByVal frm As frm_tbSiparis, ByVal i As Integer) As DataRow
        Return CType(frm.dg.DataSource, DataTable).Rows(i)
    End Function

    ''' <summary>Edits a grid cell through the entry box and the Değiş button.</summary>
    Public Sub Hucre(ByVal frm As frm_tbSiparis, ByVal satir As Integer, ByVal kolon As Integer, ByVal metin As String)
        frm.TabControl1.SelectedIndex = 0
        frm.dg.CurrentCell = New DataGridCell(satir, kolon)
        frm.txt_sAra.Text = metin
        frm.btn_degistir.PerformClick()
    End Sub

    ''' <summary>Presses a key on a control; a grid takes it as from its cell editor.</summary>
    Public Sub Tus(ByVal kontrol As Control, ByVal tus As Keys)
        Dim yontem As String = If(TypeOf kontrol Is DataGrid, "ProcessGridKey", "OnKeyDown")
        kontrol.GetType.GetMethod(yontem, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(kontrol, {New KeyEventArgs(tus)})
    End Sub

    ''' <summary>Raises a control's Validating, as leaving it does.</summary>
    Public Sub Dogrula(ByVal kontrol As Control)
        kontrol.GetType.GetMethod("OnValidating", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(kontrol, {New System.ComponentModel.CancelEventArgs})
    End Sub

    ''' <summary>Adds a stock line through the entry box.</summary>
    Public Sub Ekle(ByVal frm As frm_tbSiparis, ByVal metin As String)
        frm.txt_sAra.Text = metin
        Tus(frm.txt_sAra, Keys.Enter)
    End Sub

    ''' <summary>
    ''' Runs action while every dialog it opens is answered (the default button, after doldur
    ''' fills it in) and its caption kept.
    ''' </summary>
    Public Function Diyaloglar(ByVal action As Action, Optional ByVal cevap As DialogResult = DialogResult.OK, Optional ByVal doldur As Action(Of Form) = Nothing) As List(Of String)
        Dim gorulen As New List(Of String)
        Dim bitti As Boolean = False
        Dim izleyici As New Thread(Sub()
                                       Dim ele As New HashSet(Of Form)
                                       Do Until Volatile.Read(bitti)
                                           Thread.Sleep(100)
                                           Dim acik() As Form
                                           Try
                                               acik = Application.OpenForms.OfType(Of Form).ToArray
                                           Catch ex As InvalidOperationException
                                               Continue Do
                                           End Try
                                           For Each f As Form In acik
                                               If f.Visible AndAlso f.IsHandleCreated AndAlso f.Modal AndAlso ele.Add(f) Then
                                                   SyncLock gorulen
                                                       gorulen.Add(f.Text)
                                                   End SyncLock
                                                   f.BeginInvoke(Sub()
                                                                     If doldur IsNot Nothing Then doldur(f)
                                                                     f.DialogResult = cevap
                                                                     f.Close()
                                                                 End Sub)
                                               End If
                                           Next
                                       Loop
                                   End Sub)
        izleyici.IsBackground = True
        izleyici.Start()
        Try
            action()
        Finally
            Volatile.Write(bitti, True)
            izleyici.Join()
        End Try
        Return gorulen
    End Function

End Module

''' <summary>
''' A test class on a fresh local database, whose forms are gone after each test.
''' </summary>
<Collection("Merkez")>
Public MustInherit Class SiparisOrtami
    Implements IDisposable

    Public Sub New(ByVal merkez As MerkezSunucusu)
        Veritabani_kur()
        DordeTra.My.MySettings.Default.sConnection = merkez.sConnection
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DordeTra.My.MySettings.Default.bFiyatKdvHaric = False
        DordeTra.My.MySettings.Default.nKullaniciNo = 1
        Diyaloglar(Sub()
                       For Each f As Form In Application.OpenForms.OfType(Of Form).ToList
                           f.Dispose()
                       Next
                   End Sub)
    End Sub

    Protected Function Sayi(ByVal sorgu As String) As Decimal
        Return KeyCode.sorgu_sayi(KeyCode.sorgu_deger(sorgu), 0)
    End Function

End Class

''' <summary>
''' The central server's stand-in on a free port with the schema and the sample data, started
''' before the first test that needs it and stopped after the last.
''' </summary>
Public Class MerkezSunucusu
    Implements IDisposable

    Public ReadOnly sConnection As String
    Private ReadOnly sunucu As Process

    Public Sub New()
        Dim bos As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        bos.Start()
        Dim port As Integer = CType(bos.LocalEndpoint, Net.IPEndPoint).Port
        bos.Stop()
        Dim klasor As String = AppDomain.CurrentDomain.BaseDirectory
        Dim dosya As String = Path.Combine(Path.GetTempPath(), "merkez-" & Guid.NewGuid.ToString("N") & ".db")
        Dim bilgi As New ProcessStartInfo("mono", String.Join(" ", {Path.Combine(klasor, "SqlSunucu.exe"), port, dosya, Path.Combine(klasor, "Veritabani.sql"), Path.Combine(klasor, "ornek_veri.sql")}))
        bilgi.UseShellExecute = False
        bilgi.RedirectStandardOutput = True
        bilgi.RedirectStandardError = True
        sunucu = Process.Start(bilgi)
        sunucu.StandardOutput.ReadLine()
        sConnection = "Data Source=127.0.0.1," & port & ";Initial Catalog=DordeTra;User ID=dordetra;Password=dordetra"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        sunucu.Kill()
        sunucu.WaitForExit()
    End Sub

End Class

<CollectionDefinition("Merkez")>
Public Class MerkezKoleksiyonu
    Implements ICollectionFixture(Of MerkezSunucusu)
End Class

''' <summary>
''' A serial port for the print buttons, made with socat: a pty whose other end is the label
''' printer's stand-in, or whose bytes go to a file (for the page printer).
''' </summary>
Public Class SeriPort
    Implements IDisposable

    Public ReadOnly sPort As String
    Private ReadOnly klasor As String
    Private ReadOnly kayit As String
    Private ReadOnly surecler As New List(Of Process)

    Public Sub New(ByVal etiketYazici As Boolean)
        klasor = Path.Combine(Path.GetTempPath(), "seri-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(klasor)
        sPort = Path.Combine(klasor, "port")
        kayit = Path.Combine(klasor, "kayit")
        Dim yazici As String = Path.Combine(klasor, "yazici")
        If etiketYazici Then
            Baslat("socat", "pty,raw,echo=0,link=" & sPort & " pty,raw,echo=0,link=" & yazici)
            Do Until File.Exists(yazici) And File.Exists(sPort)
                Thread.Sleep(50)
            Loop
            Baslat("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PrinterStandIn.exe") & " --serial " & yazici & " --record " & kayit & " --name DORDE").StandardOutput.ReadLine()
        Else
            Baslat("socat", "-u pty,raw,echo=0,link=" & sPort & " CREATE:" & kayit)
            Do Until File.Exists(sPort)
                Thread.Sleep(50)
            Loop
        End If
    End Sub

    Private Function Baslat(ByVal dosya As String, ByVal arguman As String) As Process
        Dim bilgi As New ProcessStartInfo(dosya, arguman)
        bilgi.UseShellExecute = False
        bilgi.RedirectStandardOutput = True
        bilgi.EnvironmentVariables.Remove("LD_PRELOAD")
        surecler.Add(Process.Start(bilgi))
        Return surecler.Last
    End Function

    ''' <summary>What came out of the port, once it holds beklenen.</summary>
    Public Function Okunan(ByVal beklenen As String) As String
        Dim metin As String = ""
        For i As Integer = 1 To 50
            If File.Exists(kayit) Then
                Using f As New FileStream(kayit, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), okuyucu As New StreamReader(f, Text.Encoding.UTF8)
                    metin = okuyucu.ReadToEnd
                End Using
            End If
            If metin.Contains(beklenen) Then Exit For
            Thread.Sleep(100)
        Next
        Return metin
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In surecler
            p.Kill()
            p.WaitForExit()
        Next
        Directory.Delete(klasor, True)
    End Sub

End Class
