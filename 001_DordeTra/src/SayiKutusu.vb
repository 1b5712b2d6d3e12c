''' <summary>
''' The number boxes of Form_Main and of both forms' Başlık tab. Mono's NumericUpDown gets no
''' text change when the text it writes back is unchanged, then takes the user's next change as
''' its own and keeps the old Value; here every text change counts as the user's.
''' </summary>
Public Class SayiKutusu
    Inherits System.Windows.Forms.NumericUpDown

    Protected Overrides Sub OnTextBoxTextChanged(ByVal source As Object, ByVal e As System.EventArgs)
        ChangingText = False
        MyBase.OnTextBoxTextChanged(source, e)
    End Sub
End Class
