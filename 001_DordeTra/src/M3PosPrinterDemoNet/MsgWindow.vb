' Catches the printer command window message on a Windows CE message window and hands its WParam
' and LParam to the main form.
Imports M3.Pos.Printer

Namespace M3PosPrinterDemoNet

    Public Class MsgWindow
        Inherits Microsoft.WindowsCE.Forms.MessageWindow

        Const WM_PRINTER_COMMAND As Integer = &H45A   'WM_USER + 90

        Private msgform As Form_Main

        Public Sub New(ByVal msgform As Form_Main)
            Me.msgform = msgform
        End Sub

        Protected Overrides Sub WndProc(ByRef msg As Microsoft.WindowsCE.Forms.Message)
            Select Case msg.Msg
                Case WM_PRINTER_COMMAND
                    msgform.OnPrinterMessage(msg.WParam, msg.LParam)
                Case Else
            End Select
            ' Runs for every message, the printer one included, so default processing still
            ' happens after the form's handler returns.
            MyBase.WndProc(msg)
        End Sub
    End Class

End Namespace
