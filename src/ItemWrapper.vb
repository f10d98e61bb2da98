Imports NetOffice.OutlookApi
Imports NetOffice.OutlookApi.Enums

''' <summary>
''' An Outlook item that can be exported for STDL: a mail or a task, the item types for which
''' Addin.GetControlsVisible shows the controls.
''' </summary>
Friend Class ItemWrapper
    Implements IExportableItemWrapper

    Private ReadOnly _item As Object

    Public Shared Function IsSupported(ByVal item As Object) As Boolean
        Return TypeOf item Is MailItem OrElse TypeOf item Is TaskItem
    End Function

    Public Sub New(ByVal item As Object)
        _item = item
    End Sub

    Public ReadOnly Property Item() As Object Implements IExportableItemWrapper.Item
        Get
            Return _item
        End Get
    End Property

    ''' <summary>
    ''' Saves the item as an Outlook .msg file. Mail and task items share no type, so the call is
    ''' late-bound.
    ''' </summary>
    Public Sub SaveAs(ByVal path As String) Implements IExportableItemWrapper.SaveAs
        _item.SaveAs(path, OlSaveAsType.olMSG)
    End Sub

End Class
