' Stand-in for System.Data.SqlServerCe (SQL Server Compact, which can't be had here): the
' members DordeTra calls, handing the work on to SQLite through Mono.Data.Sqlite. The T-SQL
' they get is rewritten by TSqlCeviri. "Data Source=file" names the database file.
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Implements IDisposable

        Friend ReadOnly sqlite As New SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString() As String
            Get
                Return sqlite.ConnectionString
            End Get
            Set(ByVal value As String)
                sqlite.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                Return sqlite.State
            End Get
        End Property

        Public Sub Open()
            sqlite.Open()
        End Sub

        Public Sub Close()
            sqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            sqlite.Dispose()
        End Sub
    End Class

    Public Class SqlCeParameter
        Public ParameterName As String
        Public Value As Object

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Inherits List(Of SqlCeParameter)

        Public Overloads Function Add(ByVal value As SqlCeParameter) As SqlCeParameter
            MyBase.Add(value)
            Return value
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As SqlCeParameter
            Return Add(New SqlCeParameter(parameterName, value))
        End Function
    End Class

    Public Class SqlCeCommand
        Implements IDisposable

        Private _timeout As Integer
        Public Connection As SqlCeConnection
        Public CommandText As String
        Public ReadOnly Parameters As New SqlCeParameterCollection

        ''' <summary>SQL Server Compact takes 0 alone.</summary>
        Public Property CommandTimeout() As Integer
            Get
                Return _timeout
            End Get
            Set(ByVal value As Integer)
                If value <> 0 Then Throw New ArgumentException("SqlCeCommand.CommandTimeout: 0 only")
                _timeout = value
            End Set
        End Property

        Friend Function sqlite_komutu() As SqliteCommand
            Dim komut As New SqliteCommand(TSqlCeviri.cevir(CommandText), Connection.sqlite)
            For Each p As SqlCeParameter In Parameters
                komut.Parameters.Add(New SqliteParameter(p.ParameterName, TSqlCeviri.parametre_degeri(p.Value)))
            Next
            Return komut
        End Function

        Public Function ExecuteScalar() As Object
            Using komut As SqliteCommand = sqlite_komutu()
                Return komut.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using komut As SqliteCommand = sqlite_komutu()
                Return komut.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Does nothing, unlike SqlCeCommand, whose Dispose frees the command; each Execute call
        ''' here makes and disposes its own SQLite command.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Implements IDisposable

        Public SelectCommand As SqlCeCommand

        ''' <summary>
        ''' Adds the rows to srcTable, as SqlCeDataAdapter does; a repeated column name gets 1, 2, ...
        ''' SQL Server Compact types every column. SQLite types an expression only from its first
        ''' row, so without one DordeTra's prefixes decide: l and n numbers, dte dates, others text.
        ''' </summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            ' The connection must already be open, since SQLite refuses a closed one, whereas the
            ' real adapter opens a closed connection for the fill and closes it again afterwards.
            Using komut As SqliteCommand = SelectCommand.sqlite_komutu(), okuyucu As SqliteDataReader = komut.ExecuteReader()
                Dim tablo As DataTable = dataSet.Tables(srcTable)
                If tablo Is Nothing Then tablo = dataSet.Tables.Add(srcTable)
                Dim adlar(okuyucu.FieldCount - 1) As String
                For i As Integer = 0 To adlar.Length - 1
                    Dim ad As String = okuyucu.GetName(i)
                    Dim n As Integer = 0
                    Do While Array.IndexOf(adlar, If(n = 0, ad, ad & n), 0, i) >= 0
                        n += 1
                    Loop
                    adlar(i) = If(n = 0, ad, ad & n)
                    If Not tablo.Columns.Contains(adlar(i)) Then tablo.Columns.Add(adlar(i), kolon_tipi(okuyucu.GetFieldType(i), ad))
                Next
                Dim sayi As Integer = 0
                Dim degerler(adlar.Length - 1) As Object
                Do While okuyucu.Read()
                    okuyucu.GetValues(degerler)
                    Dim satir As DataRow = tablo.NewRow()
                    For i As Integer = 0 To adlar.Length - 1
                        satir(adlar(i)) = degerler(i)
                    Next
                    tablo.Rows.Add(satir)
                    satir.AcceptChanges()
                    sayi += 1
                Loop
                Return sayi
            End Using
        End Function

        Private Shared Function kolon_tipi(ByVal tip As Type, ByVal ad As String) As Type
            If tip IsNot GetType(Object) Then Return tip
            If Text.RegularExpressions.Regex.IsMatch(ad, "^[ln][A-Z]") Then Return GetType(Double)
            If ad.StartsWith("dte") Then Return GetType(DateTime)
            Return GetType(String)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
