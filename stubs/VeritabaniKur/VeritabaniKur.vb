' Set-up tool for the stand-ins (no part of DordeTra): creates a database file from T-SQL
' scripts through the SQL Server Compact stand-in, when the file is missing.
'   mono VeritabaniKur.exe <database file> <script.sql> [<script.sql> ...]
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Text.RegularExpressions

Public Module VeritabaniKur

    Public Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("VeritabaniKur <database file> <script.sql> ...")
            Return 2
        End If
        If File.Exists(args(0)) Then
            Console.WriteLine(args(0) & ": already there")
            Return 0
        End If
        Dim scriptler(args.Length - 2) As String
        Array.Copy(args, 1, scriptler, 0, scriptler.Length)
        kur(args(0), scriptler)
        Console.WriteLine(args(0) & ": created")
        Return 0
    End Function

    ''' <summary>
    ''' Runs every statement of the scripts, in order; a statement ends with ';' at a line's end.
    ''' </summary>
    Public Sub kur(ByVal dosya As String, ByVal scriptler() As String)
        Using baglanti As New SqlCeConnection("Data Source=" & dosya)
            baglanti.Open()
            For Each script As String In scriptler
                Dim metin As String = Regex.Replace(File.ReadAllText(script), "^\s*--.*$", "", RegexOptions.Multiline)
                For Each komutMetni As String In Regex.Split(metin, ";\s*$", RegexOptions.Multiline)
                    If komutMetni.Trim = "" Then Continue For
                    Dim komut As New SqlCeCommand
                    komut.Connection = baglanti
                    komut.CommandText = komutMetni
                    komut.ExecuteNonQuery()
                Next
            Next
        End Using
    End Sub

End Module
