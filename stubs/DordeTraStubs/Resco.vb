' Stand-ins for the Resco controls that DordeTra uses (can't be had here): the on-screen
' keyboard, a plain control that the forms show and hide, and the image manager, which reads
' its images from the resources of a type's assembly.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Resco.Controls.KeyboardPro

    Public Class KeyboardPro
        Inherits Control
    End Class

End Namespace

Namespace Resco.ImageManager

    Public Class ImageManager
        Implements IDisposable

        Private ReadOnly tip As Type
        Private ReadOnly resimler As New Dictionary(Of String, Bitmap)

        Public Sub New(ByVal type As Type)
            tip = type
        End Sub

        ''' <summary>
        ''' The image whose resource name ends in name; Nothing where there is none.
        ''' </summary>
        Public Function GetImage(ByVal name As String) As Bitmap
            Dim resim As Bitmap = Nothing
            If resimler.TryGetValue(name, resim) Then Return resim
            Dim derleme As Reflection.Assembly = tip.Assembly
            For Each kaynak As String In derleme.GetManifestResourceNames()
                If kaynak = name OrElse kaynak.EndsWith("." & name) Then
                    resim = New Bitmap(derleme.GetManifestResourceStream(kaynak))
                    resimler(name) = resim
                    Exit For
                End If
            Next
            Return resim
        End Function

        ''' <summary>Frees the images loaded so far; they load again when asked for.</summary>
        Public Sub Collect(ByVal force As Boolean)
            For Each resim As Bitmap In resimler.Values
                resim.Dispose()
            Next
            resimler.Clear()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Collect(True)
        End Sub
    End Class

End Namespace
