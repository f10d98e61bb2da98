Imports NetOffice.OfficeApi.Enums
Imports NetOffice.OfficeApi

''' <summary>
''' Store command bar position (location and appearance)
''' </summary>
''' <remarks>
''' CommandBarPosition enables us to read and restore command bar position. This is used
''' to control command bars in Outlook Inspector and Explorer windows where we need to
''' show/hide them based on where user selection moves and/or load them when at least
''' one message is selected.
''' </remarks>
<Serializable()>
Public Structure CommandBarPosition

    Public Position As MsoBarPosition
    Public Top As Integer
    Public Left As Integer
    Public RowIndex As Integer

    ''' <summary>
    ''' Comparing to Nothing compares to each field's default, zero. A position whose four fields
    ''' are all zero counts as empty.
    ''' </summary>
    Public ReadOnly Property IsEmpty() As Boolean
        Get
            If Me.Position <> Nothing Then Return False
            If Me.Top <> Nothing Then Return False
            If Me.Left <> Nothing Then Return False
            If Me.RowIndex <> Nothing Then Return False
            Return True
        End Get
    End Property

    Public Shared Function Extract(ByVal bar As CommandBar) As CommandBarPosition
        Return New CommandBarPosition() With {.Position = bar.Position, .RowIndex = bar.RowIndex, .Top = bar.Top, .Left = bar.Left}
    End Function

    Public Shared Sub Inject(ByVal bar As CommandBar, ByVal position As CommandBarPosition)
        ' An empty value, such as a default structure, leaves the bar as it is rather than moving
        ' it to zero coordinates.
        If position.IsEmpty Then Return

        bar.Position = position.Position
        bar.Left = position.Left
        bar.Top = position.Top
        bar.RowIndex = position.RowIndex
    End Sub

End Structure
