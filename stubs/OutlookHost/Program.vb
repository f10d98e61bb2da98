' Stand-in for Outlook as the program that loads the add-in. It runs in an application domain of
' its own, as add-ins run in Outlook, where no managed program is the entry assembly.
'   OutlookHost --register <add-in.dll>     what regasm /codebase does for a COM add-in
'   OutlookHost --unregister <add-in.dll>   what regasm /u does
'   OutlookHost [version]                   Outlook of that version (11, 12, 14...; default 14),
'                                           then one command a line on standard input: see Host.Execute
Module Program

    Function Main(ByVal args As String()) As Integer
        Dim outlook As AppDomain = AppDomain.CreateDomain("Outlook", Nothing, AppDomain.CurrentDomain.SetupInformation)
        outlook.SetData("args", args)
        outlook.DoCallBack(AddressOf Run)
        Return 0
    End Function

    Private Sub Run()
        Dim args As String() = CType(AppDomain.CurrentDomain.GetData("args"), String())
        If args.Length = 2 AndAlso (args(0) = "--register" OrElse args(0) = "--unregister") Then
            Host.Register(args(1), args(0) = "--unregister", Console.Out)
            Return
        End If

        Dim outlook As New Host(If(args.Length > 0, args(0), "14"), Console.Out)
        outlook.Start()
        ' The end of the input quits Outlook. A failed command is told and the next one read.
        Dim running As Boolean = True
        While running
            Try
                running = outlook.Execute(If(Console.ReadLine(), "quit"))
            Catch ex As Exception
                Console.WriteLine("error: " & ex.Message)
            End Try
        End While
    End Sub

End Module
