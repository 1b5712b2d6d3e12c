Imports System.Data.SqlServerCe

''' <summary>
''' What both forms share: the local database, the user's settings and the text helpers for
''' queries and print columns.
''' </summary>
Public Module KeyCode

    ''' <summary>
    ''' The local database's connection string. A relative file name in My.Settings is taken
    ''' beside the program.
    ''' </summary>
    Public ReadOnly Property sDatabase() As String
        Get
            Return "Data Source=" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, My.Settings.sVeritabani)
        End Get
    End Property

    Public ReadOnly Property sDepo() As String
        Get
            Return My.Settings.sDepo
        End Get
    End Property

    Public ReadOnly Property sDil() As String
        Get
            Return My.Settings.sDil
        End Get
    End Property

    Public ReadOnly Property bFiyatKdvHaric() As Boolean
        Get
            Return My.Settings.bFiyatKdvHaric
        End Get
    End Property

    ''' <summary>
    ''' Runs a query on the local database; its rows come back in Table1.
    ''' </summary>
    Public Function sorgu(ByVal query As String, ByVal ParamArray parametreler() As SqlCeParameter) As DataSet
        Dim ds As New DataSet
        Dim da As New SqlCeDataAdapter
        Dim sConnection As New SqlCeConnection(sDatabase)
        da.SelectCommand = komut(sConnection, query, parametreler)
        If sConnection.State = ConnectionState.Closed Then sConnection.Open()
        da.Fill(ds, "Table1")
        sConnection.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Runs an INSERT, UPDATE or DELETE on the local database and returns the rows it touched.
    ''' </summary>
    Public Function sorgu_calistir(ByVal query As String, ByVal ParamArray parametreler() As SqlCeParameter) As Integer
        Dim sConnection As New SqlCeConnection(sDatabase)
        sConnection.Open()
        sorgu_calistir = komut(sConnection, query, parametreler).ExecuteNonQuery()
        sConnection.Close()
    End Function

    ''' <summary>
    ''' The first column of a query's first row on the local database; Nothing where it has no row.
    ''' </summary>
    Public Function sorgu_deger(ByVal query As String, ByVal ParamArray parametreler() As SqlCeParameter) As Object
        Dim sConnection As New SqlCeConnection(sDatabase)
        sConnection.Open()
        sorgu_deger = komut(sConnection, query, parametreler).ExecuteScalar()
        sConnection.Close()
    End Function

    ''' <summary>
    ''' The code of a scanned "quantity*code" text, and its quantity into miktar: "3*CAY001" gives
    ''' CAY001 and 3; a bare code gives a quantity of 1. A quantity that isn't a number gets the
    ''' numeric warning and gives Nothing.
    ''' </summary>
    Public Function sorgu_miktar_kod(ByVal metin As String, ByRef miktar As Decimal) As String
        Dim parcalar() As String = Split(metin, "*", 2)
        miktar = 1
        If parcalar.Length = 2 Then
            If parcalar(0) <> "" AndAlso Not IsNumeric(parcalar(0)) Then
                MsgBox("Lütfen Sayısal Veri Giriniz...!", MsgBoxStyle.Critical, "Uyarı")
                Return Nothing
            End If
            miktar = sorgu_sayi(parcalar(0), 1)
        End If
        Return Trim(parcalar(parcalar.Length - 1))
    End Function

    ''' <summary>
    ''' Runs an INSERT on the local database and returns the IND (identity) it gave the new row.
    ''' </summary>
    Public Function sorgu_ekle(ByVal query As String, ByVal ParamArray parametreler() As SqlCeParameter) As Long
        Dim sConnection As New SqlCeConnection(sDatabase)
        sConnection.Open()
        komut(sConnection, query, parametreler).ExecuteNonQuery()
        sorgu_ekle = komut(sConnection, "SELECT @@IDENTITY", New SqlCeParameter() {}).ExecuteScalar()
        sConnection.Close()
    End Function

    Private Function komut(ByVal sConnection As SqlCeConnection, ByVal query As String, ByVal parametreler() As SqlCeParameter) As SqlCeCommand
        Dim s As New SqlCeCommand
        s.CommandTimeout = 0
        s.Connection = sConnection
        s.CommandText = sorgu_query(query)
        For Each p As SqlCeParameter In parametreler
            s.Parameters.Add(p)
        Next
        Return s
    End Function

    ''' <summary>
    ''' Every SQL text passes through here before it reaches either database.
    ''' </summary>
    Public Function sorgu_query(ByVal query As String) As String
        Return query
    End Function

    ''' <summary>
    ''' The month/day/year text that the queries compare dates against: 15.12.2026 gives
    ''' "12/15/2026". Text that is not a date throws.
    ''' </summary>
    Public Function sorgu_tarih_mdy(ByVal tarih As Object) As String
        Return CDate(tarih).ToString("MM\/dd\/yyyy")
    End Function

    ''' <summary>
    ''' An empty value or DBNull becomes sonuc; anything else goes through CDec.
    ''' </summary>
    Public Function sorgu_sayi(ByVal deger As Object, ByVal sonuc As Long) As Decimal
        If deger Is Nothing OrElse deger.ToString = "" Then
            deger = sonuc
        End If
        Return CDec(deger)
    End Function

    ''' <summary>
    ''' The text in the user's language; the texts are written in Turkish and stay so.
    ''' </summary>
    Public Function sorgu_sDil(ByVal metin As String, ByVal dil As String) As String
        Return metin
    End Function

    ''' <summary>
    ''' Fixed-width text: cut to uzunluk, or filled with spaces on the right.
    ''' </summary>
    Public Function degeruzunlukkontrol(ByVal deger As Object, ByVal uzunluk As Integer) As String
        Return Left(deger.ToString, uzunluk).PadRight(uzunluk)
    End Function

    ''' <summary>
    ''' A right-aligned print column: filled with dolgu on the left, or cut to uzunluk.
    ''' </summary>
    Public Function sayiuzunlukkontrol_deger(ByVal deger As Object, ByVal uzunluk As Integer, ByVal dolgu As String) As String
        Return uzunluk_tamamla(deger.ToString, uzunluk, dolgu)
    End Function

    ''' <summary>
    ''' Fills metin with dolgu on the left up to uzunluk and keeps its first uzunluk characters:
    ''' "5.00" with 5 and "0" gives "05.00".
    ''' </summary>
    Public Function uzunluk_tamamla(ByVal metin As String, ByVal uzunluk As Integer, ByVal dolgu As String) As String
        Return Left(metin.PadLeft(uzunluk, CChar(dolgu)), uzunluk)
    End Function

End Module
