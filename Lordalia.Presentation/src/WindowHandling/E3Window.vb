' Wraps the E3 application's window as a WinForms IWin32Window, reconnecting through the injected
' connector on every Handle read and parsing its reported window handle text.
Imports Lordalia.Interfaces.E3.Connectivity

Namespace WindowHandling
Public Class E3Window
    Implements System.Windows.Forms.IWin32Window

    Private ReadOnly _conectToE3 As IConnectToE3

    Public Sub New(conectToE3 As IConnectToE3)
        _conectToE3 = conectToE3
    End Sub

    Public ReadOnly Property Handle As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
        Get
            Dim e3 As Object = Nothing
            ' A failed connection yields IntPtr.Zero instead of throwing.
            If Not _conectToE3.Connect(e3) Then
                Return IntPtr.Zero
            End If

            Dim e3Handle As Integer
            Dim handleText As String = CStr(e3.GetProcessProperty("WindowHandle"))
            ' Text that doesn't parse as an Integer also falls back to IntPtr.Zero.
            If Not Integer.TryParse(handleText, e3Handle) Then
                Return IntPtr.Zero
            End If

            Return (New IntPtr(e3Handle))
        End Get
    End Property
End Class
End Namespace
