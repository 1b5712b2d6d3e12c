' Stand-in for CFPrinting (a serial page-printing library for Windows CE that can't be had
' here). A page of CreatePage's columns and rows takes text at a column and row (both from 0;
' text outside the page is cut off); Print writes the page's lines to the serial port named in
' Port, FormFeed a form feed, NewPage clears the page. The port stays open until a CommDevice
' on the same port closes it.
Imports System.IO.Ports

Namespace CFPrinting

    Public Class SmartDevicePrintEngine
        Public Port As String
        Private sayfa()() As Char

        Public Sub CreatePage(ByVal kolon As Integer, ByVal satir As Integer)
            ReDim sayfa(satir - 1)
            For i As Integer = 0 To satir - 1
                sayfa(i) = New String(" "c, kolon).ToCharArray
            Next
        End Sub

        Public Sub WriteToLogicalPage(ByVal kolon As Integer, ByVal satir As Integer, ByVal metin As String)
            If satir < 0 OrElse satir > sayfa.Length - 1 Then Return
            For i As Integer = 0 To metin.Length - 1
                If kolon + i >= 0 AndAlso kolon + i < sayfa(satir).Length Then sayfa(satir)(kolon + i) = metin(i)
            Next
        End Sub

        Public Sub FormFeed()
            CommDevice.Ac(Port).Write(vbFormFeed)
        End Sub

        Public Sub Print()
            Dim seri As SerialPort = CommDevice.Ac(Port)
            For Each satir As Char() In sayfa
                seri.Write(New String(satir).TrimEnd & vbCrLf)
            Next
        End Sub

        Public Sub NewPage()
            CreatePage(sayfa(0).Length, sayfa.Length)
        End Sub
    End Class

    Public Class CommDevice
        Public Port As String
        Private Shared ReadOnly acik As New Dictionary(Of String, SerialPort)

        ''' <summary>The open port of this name, opened at 9600 baud, 8N1, UTF-8 when it isn't.</summary>
        Friend Shared Function Ac(ByVal ad As String) As SerialPort
            SyncLock acik
                Dim seri As SerialPort = Nothing
                If Not acik.TryGetValue(ad, seri) Then
                    seri = New SerialPort(ad, 9600, Parity.None, 8, StopBits.One)
                    seri.Encoding = Text.Encoding.UTF8
                    seri.Open()
                    acik(ad) = seri
                End If
                Return seri
            End SyncLock
        End Function

        Public Sub ClosePort()
            SyncLock acik
                Dim seri As SerialPort = Nothing
                If Port IsNot Nothing AndAlso acik.TryGetValue(Port, seri) Then
                    seri.Close()
                    acik.Remove(Port)
                End If
            End SyncLock
        End Sub
    End Class

End Namespace
