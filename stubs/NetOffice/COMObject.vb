' Stand-in for NetOffice (not served here): the base class of its COM wrappers. The objects of
' this stand-in are themselves a small in-memory Outlook, so there is no COM proxy to release:
' a disposed object stays usable and keeps its event handlers, as the add-in expects of Outlook.
Namespace NetOffice

    Public Class COMObject
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Public Sub Dispose(ByVal disposeEventBinding As Boolean)
        End Sub

    End Class

End Namespace
