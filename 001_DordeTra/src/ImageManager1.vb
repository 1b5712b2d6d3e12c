' Hands out bitmaps by name through one shared image manager that is created on first use. Unload
' disposes that manager and clears it, so the next GetImage call builds a fresh one.
Imports System.Drawing
<System.Diagnostics.DebuggerNonUserCode()> _
Class ImageManager1
    Private Shared _imageManager As Resco.ImageManager.ImageManager
    Friend Sub New()
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared ReadOnly Property ImageManager() As Resco.ImageManager.ImageManager
        Get
            ' Nothing is allocated until an image is first requested.
            If _imageManager Is Nothing Then _imageManager = New Resco.ImageManager.ImageManager(GetType(ImageManager1))
            Return _imageManager
        End Get
    End Property

    Friend Shared Function GetImage(ByVal name As String) As Bitmap
        Return ImageManager.GetImage(name)
    End Function

    Friend Shared Sub Unload()
        If Not _imageManager Is Nothing Then
            ' Collect is called before Dispose, while the instance is still usable.
            _imageManager.Collect(False)
            _imageManager.Dispose()
        End If
        _imageManager = Nothing
        GC.Collect()
    End Sub
End Class
