''' <summary>
''' The program's main window and its start. Its MsgWindow hands the printer's messages to
''' OnPrinterMessage, and the last one stays shown in lbl_yazici.
''' </summary>
Public Class Form_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbl_yazici As System.Windows.Forms.Label
    Friend msgWindow As M3PosPrinterDemoNet.MsgWindow

    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New Form_Main)
    End Sub

    Public Sub New()
        Me.lbl_yazici = New System.Windows.Forms.Label
        Me.lbl_yazici.Location = New System.Drawing.Point(4, 4)
        Me.lbl_yazici.Size = New System.Drawing.Size(232, 20)
        Me.lbl_yazici.Text = "Yazıcı mesajı yok"
        Me.Controls.Add(Me.lbl_yazici)
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Text = "DordeTra"
        Me.msgWindow = New M3PosPrinterDemoNet.MsgWindow(Me)
    End Sub

    Public Sub OnPrinterMessage(ByVal WParam As IntPtr, ByVal LParam As IntPtr)
        lbl_yazici.Text = "Yazıcı mesajı: " & WParam.ToInt32 & " / " & LParam.ToInt32
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        msgWindow.Dispose()
        MyBase.OnClosed(e)
    End Sub
End Class
