''' <summary>
''' Turns an image into the picture that a command bar button's Picture and Mask take.
''' </summary>
Friend Class PictureDispConverter
    Inherits AxHost

    Private Sub New()
        MyBase.New(Nothing)
    End Sub

    ''' <summary>
    ''' Nothing where the platform has no COM pictures (Mono): the button is then built whole,
    ''' without its picture.
    ''' </summary>
    Public Shared Function Convert(ByVal image As Image) As stdole.IPictureDisp
        Try
            Return CType(GetIPictureDispFromPicture(image), stdole.IPictureDisp)
        Catch ex As NotImplementedException
            Return Nothing
        End Try
    End Function

End Class
