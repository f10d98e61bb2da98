''' <summary>
''' Fixed COM registration identifiers for the add-in.
''' </summary>
Friend Module Constants

    Public Const PROG_ID As String = "Tellenia.StdlAddin"
    Public Const ADDIN_GUID_STR As String = "6A80FF4F-13D8-4BE3-AD84-915B304A0C1B"

End Module
