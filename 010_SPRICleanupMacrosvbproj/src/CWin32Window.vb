Imports System.Windows.Forms


Public Class CWin32Window
    'This is required because you need to give the child window
    'an object that implements IWin32Window and whose handle is 
    'is the HWND of the parent window on which the child is dependent. 
    'if you do not give the child a parent window it will not always stay 
    'on top of the given window.


    Implements IWin32Window
    ''' <summary>
    ''' The handle is stored unchanged and never checked, so IntPtr.Zero is accepted and Handle
    ''' returns it.
    ''' </summary>
    Public Sub New(ByVal hWnd As IntPtr)
        _hWnd = hWnd
    End Sub

    Private _hWnd As IntPtr

    Public ReadOnly Property Handle() As System.IntPtr Implements System.Windows.Forms.IWin32Window.Handle
        Get
            Return _hWnd
        End Get
    End Property
End Class
