' Stand-in for Microsoft.WindowsCE.Forms (a Windows CE library that can't be had here).
' A MessageWindow gets a handle of its own; a message sent to that handle reaches the window's
' WndProc.

Namespace Microsoft.WindowsCE.Forms

    Public Structure Message
        Public HWnd As IntPtr
        Public Msg As Integer
        Public WParam As IntPtr
        Public LParam As IntPtr
        Public Result As IntPtr

        Public Shared Function Create(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wparam As IntPtr, ByVal lparam As IntPtr) As Message
            Dim m As New Message
            m.HWnd = hWnd
            m.Msg = msg
            m.WParam = wparam
            m.LParam = lparam
            Return m
        End Function
    End Structure

    Public Class MessageWindow
        Implements IDisposable

        Private Shared ReadOnly pencereler As New Dictionary(Of IntPtr, MessageWindow)
        Private Shared sonHwnd As Integer = 0
        Private ReadOnly _hwnd As IntPtr

        Public Sub New()
            SyncLock pencereler
                ' Handles are counters from 1 kept in this class's table, not system window
                ' handles as on Windows CE, so only this SendMessage reaches them.
                sonHwnd += 1
                _hwnd = New IntPtr(sonHwnd)
                pencereler.Add(_hwnd, Me)
            End SyncLock
        End Sub

        Public ReadOnly Property Hwnd() As IntPtr
            Get
                Return _hwnd
            End Get
        End Property

        Protected Overridable Sub WndProc(ByRef m As Message)
        End Sub

        Private Shared Function pencere_bul(ByVal hWnd As IntPtr) As MessageWindow
            Dim pencere As MessageWindow = Nothing
            SyncLock pencereler
                pencereler.TryGetValue(hWnd, pencere)
            End SyncLock
            Return pencere
        End Function

        ' Delivers the message to its window's WndProc before returning.
        Public Shared Sub SendMessage(ByRef m As Message)
            Dim pencere As MessageWindow = pencere_bul(m.HWnd)
            If pencere IsNot Nothing Then pencere.WndProc(m)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            SyncLock pencereler
                pencereler.Remove(_hwnd)
            End SyncLock
        End Sub
    End Class

End Namespace
