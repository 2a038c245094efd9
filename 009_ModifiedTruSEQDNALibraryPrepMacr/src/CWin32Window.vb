' Wraps a raw window handle as an IWin32Window so that a native window can be passed as the owner
' to Windows Forms calls that take one, such as ShowDialog or MessageBox.Show.
Imports System.Windows.Forms

Public Class CWin32Window
    Implements IWin32Window

    ' *************************************************************************
    ' Constructor.
    ' *************************************************************************
    Public Sub New(ByVal hWnd As System.IntPtr)
        _hWnd = hWnd
    End Sub

    ' *************************************************************************
    ' Handle property.
    ' *************************************************************************
    Public ReadOnly Property Handle() As System.IntPtr Implements System.Windows.Forms.IWin32Window.Handle
        Get
            Return _hWnd
        End Get
    End Property
    ''' <summary>
    ''' Set once in the constructor and never changed; the handle is not checked when stored.
    ''' </summary>
    Private _hWnd As System.IntPtr

End Class
