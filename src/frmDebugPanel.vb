''' <summary>
''' Its constructor only calls InitializeComponent, which builds the components before use.
''' </summary>
Friend Class frmDebugPanel

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
