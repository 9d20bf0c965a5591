' Stand-in for the .NET Compact Framework assembly Microsoft.WindowsCE.Forms, with the members
' the program uses. There is no soft input panel here, and no window system delivers messages to
' a MessageWindow: SendMessage hands a message to the window that Hwnd names, as the device would.
Namespace Microsoft.WindowsCE.Forms

    ''' <summary>The soft input panel (on-screen keyboard); here it only keeps its state.</summary>
    Public Class InputPanel
        Public Property Enabled As Boolean
    End Class

    Public Class MessageWindow
        Private Shared ReadOnly windows As New Dictionary(Of IntPtr, MessageWindow)
        Private Shared lastHandle As Integer
        Private ReadOnly handle As IntPtr

        Public Sub New()
            SyncLock windows
                lastHandle += 1
                handle = New IntPtr(lastHandle)
                windows(handle) = Me
            End SyncLock
        End Sub

        Public ReadOnly Property Hwnd As IntPtr
            Get
                Return handle
            End Get
        End Property

        Protected Overridable Sub WndProc(ByRef m As Message)
        End Sub

        ''' <summary>Delivers m to the WndProc of the window whose Hwnd is m.HWnd.</summary>
        Public Shared Sub SendMessage(ByRef m As Message)
            Dim target As MessageWindow = Nothing
            SyncLock windows
                windows.TryGetValue(m.HWnd, target)
            End SyncLock
            If target IsNot Nothing Then target.WndProc(m)
        End Sub
    End Class

    Public Structure Message
        Public Property HWnd As IntPtr
        Public Property Msg As Integer
        Public Property WParam As IntPtr
        Public Property LParam As IntPtr
        Public Property Result As IntPtr

        Public Shared Function Create(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wparam As IntPtr, ByVal lparam As IntPtr) As Message
            Return New Message With {.HWnd = hWnd, .Msg = msg, .WParam = wparam, .LParam = lparam}
        End Function
    End Structure

End Namespace
