Imports System.Text

''' <summary>
''' A top-level window, known by its handle.
''' </summary>
Friend Class WindowInfo

    Private Declare Auto Function GetWindowTextLength Lib "user32.dll" (hWnd As IntPtr) As Integer
    Private Declare Auto Function GetWindowText Lib "user32.dll" (hWnd As IntPtr, lpString As StringBuilder, nMaxCount As Integer) As Integer

    Private ReadOnly _handle As IntPtr

    Public Sub New(ByVal handle As IntPtr)
        _handle = handle
    End Sub

    ''' <summary>
    ''' The window's caption.
    ''' </summary>
    Public Function GetTitle() As String
        ' The extra 1 leaves room for the terminating null, which GetWindowText counts in
        ' nMaxCount: a five-character caption needs capacity 6, or its last character is cut off.
        Dim title As New StringBuilder(GetWindowTextLength(_handle) + 1)
        GetWindowText(_handle, title, title.Capacity)
        ' A window without a caption gives an empty string.
        Return title.ToString()
    End Function

End Class
