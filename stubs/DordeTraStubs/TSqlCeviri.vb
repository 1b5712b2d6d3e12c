' The T-SQL handling shared by the SQL Server Compact stand-in and the central SQL Server
' stand-in: it rewrites the T-SQL that DordeTra sends into SQLite's dialect, and writes every
' date in one form, so that '12/15/2026' finds by = a DATETIME column that holds that day.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Public Module TSqlCeviri

    Private ReadOnly tarihBicimleri() As String = { _
        "M/d/yyyy", "M/d/yyyy H:mm", "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm:ss tt", "M/d/yyyy h:mm tt", _
        "d.M.yyyy", "d.M.yyyy H:mm", "d.M.yyyy H:mm:ss", _
        "yyyy-M-d", "yyyy-M-d H:mm", "yyyy-M-d H:mm:ss", "yyyy-M-d'T'H:mm:ss", "yyyy-M-d H:mm:ss.FFFFFFF", "yyyy-M-d'T'H:mm:ss.FFFFFFF"}

    ''' <summary>The one form that dates are stored and compared in.</summary>
    Public Const TarihBicimi As String = "yyyy-MM-dd HH:mm:ss"

    ''' <summary>
    ''' Gives the stored form of a date written as text, or Nothing when the text is no date.
    ''' </summary>
    Public Function tarih_metni(ByVal metin As String) As String
        Dim tarih As DateTime
        If DateTime.TryParseExact(metin.Trim, tarihBicimleri, CultureInfo.InvariantCulture, DateTimeStyles.None, tarih) Then
            Return tarih.ToString(TarihBicimi, CultureInfo.InvariantCulture)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' A parameter's value as SQLite keeps it: dates in the stored form.
    ''' </summary>
    Public Function parametre_degeri(ByVal deger As Object) As Object
        If TypeOf deger Is DateTime Then Return CType(deger, DateTime).ToString(TarihBicimi, CultureInfo.InvariantCulture)
        If TypeOf deger Is String Then
            Dim tarih As String = tarih_metni(CStr(deger))
            If tarih IsNot Nothing Then Return tarih
        End If
        Return deger
    End Function

    ''' <summary>
    ''' Rewrites one T-SQL batch for SQLite. String literals are left as they are, but for
    ''' dates, which take the stored form.
    ''' </summary>
    Public Function cevir(ByVal sql As String) As String
        Dim sonuc As New StringBuilder
        Dim parcalar As MatchCollection = Regex.Matches(sql, "'(?:[^']|'')*'|[^']+")
        Dim limit As String = Nothing
        For Each parca As Match In parcalar
            Dim metin As String = parca.Value
            If metin.StartsWith("'") Then
                Dim tarih As String = tarih_metni(metin.Substring(1, metin.Length - 2))
                If tarih IsNot Nothing Then metin = "'" & tarih & "'"
            Else
                metin = Regex.Replace(metin, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
                metin = Regex.Replace(metin, "\bSUBSTRING\s*\(", "SUBSTR(", RegexOptions.IgnoreCase)
                metin = Regex.Replace(metin, "@@IDENTITY", "last_insert_rowid()", RegexOptions.IgnoreCase)
                metin = Regex.Replace(metin, "\bINT\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(\s+NOT\s+NULL)?\s+PRIMARY\s+KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
                ' SELECT TOP n becomes a LIMIT n at the end of the statement.
                Dim top As Match = Regex.Match(metin, "\bSELECT(\s+DISTINCT)?\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase)
                If top.Success Then
                    limit = top.Groups(2).Value
                    metin = metin.Remove(top.Index, top.Length).Insert(top.Index, "SELECT" & top.Groups(1).Value & " ")
                End If
            End If
            sonuc.Append(metin)
        Next
        If limit IsNot Nothing Then
            Return sonuc.ToString.TrimEnd.TrimEnd(";"c) & " LIMIT " & limit
        End If
        Return sonuc.ToString
    End Function

End Module
