Imports Microsoft.WindowsCE.Forms

Public Class Form_MainTests

    <Fact>
    Public Sub Yazici_mesaji_Form_Main_e_ulasir_baska_mesaj_ulasmaz()
        Using frm As New DordeTra.Form_Main
            ' Sent synchronously, message &H45A must put both of its parameters, 3 and 7, into
            ' lbl_yazici before the next line reads the label.
            Dim m As Message = Message.Create(frm.msgWindow.Hwnd, &H45A, New IntPtr(3), New IntPtr(7))
            MessageWindow.SendMessage(m)
            Dim gosterilen As String = frm.lbl_yazici.Text
            Assert.Contains("3", gosterilen)
            Assert.Contains("7", gosterilen)

            ' A different message number, &H45B, must leave the label exactly as the first message
            ' set it.
            Dim baska As Message = Message.Create(frm.msgWindow.Hwnd, &H45B, New IntPtr(5), New IntPtr(9))
            MessageWindow.SendMessage(baska)
            Assert.Equal(gosterilen, frm.lbl_yazici.Text)
        End Using
    End Sub

End Class
