''' <summary>
''' The start: loads the plug-ins, then reads commands from standard input and runs each on the UI
''' thread, whose message loop keeps hotkeys and timers working.
''' </summary>
Public Module Program
    Public Sub Main()
        Dim TheHost As New Host()
        Dim UiThread As New WindowsFormsSynchronizationContext()
        Dim Reader As New Threading.Thread(
            Sub()
                Dim Command As String = Console.ReadLine()
                Do Until Command Is Nothing OrElse Command.Trim() = "quit"
                    If Command.Trim() <> "" Then UiThread.Send(Sub(State) TheHost.Run(Command), Nothing)
                    Command = Console.ReadLine()
                Loop
                UiThread.Send(Sub(State) TheHost.UnloadPlugins(), Nothing)
                UiThread.Send(Sub(State) Application.ExitThread(), Nothing)
            End Sub)
        Reader.IsBackground = True
        Reader.Start()
        Application.Run()
    End Sub
End Module
