''' <summary>
''' Each test gets the example host with freshly loaded plug-ins, on this display, and the console
''' text that the host and the plug-ins' Info write.
''' </summary>
Public MustInherit Class HostTest
    Implements IDisposable

    Protected ReadOnly Output As New IO.StringWriter()
    Protected ReadOnly TheHost As X10Host.Host
    Private ReadOnly OldOut As IO.TextWriter = Console.Out

    Protected Sub New()
        Console.SetOut(Output)
        TheHost = New X10Host.Host()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TheHost.Run("clear")
        TheHost.UnloadPlugins()
        Console.SetOut(OldOut)
    End Sub

    ''' <summary>
    ''' Runs this shell script beside the test, giving up after 20 seconds.
    ''' </summary>
    Protected Shared Sub Shell(ByVal Script As String)
        Diagnostics.Process.Start("timeout", "20 bash -c """ & Script & """")
    End Sub

    ''' <summary>
    ''' Once a window whose title matches Title shows, focuses it, puts the pointer in its corner,
    ''' lets it settle and then runs these xdotool commands (key, click, ...) as a user's presses;
    ''' the test opens the dialog meanwhile.
    ''' </summary>
    Protected Shared Sub Drive(ByVal Title As String, ByVal Commands As String)
        Shell("sleep 0.5; xdotool search --sync --onlyvisible --name '" & Title & "' windowfocus --sync mousemove --window %1 5 5 sleep 0.5; xdotool " & Commands)
    End Sub

    ''' <summary>
    ''' Presses these keys (xdotool names, such as ctrl+alt+k) a moment later, as a user would. With
    ''' no window manager here, nothing gives the keyboard focus back once a dialog closes, and keys
    ''' pressed without focus are dropped, so the root window gets it first, as on a desktop.
    ''' </summary>
    Protected Shared Sub Press(ByVal Keys As String)
        Shell("xdotool search --maxdepth 0 --name '' windowfocus --sync sleep 0.3; xdotool key " & Keys)
    End Sub

    ''' <summary>
    ''' Runs this thread's messages until Condition holds or Seconds have passed.
    ''' </summary>
    Protected Shared Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Double = 5) As Boolean
        Dim Deadline As Date = Now.AddSeconds(Seconds)
        Do Until Condition() OrElse Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return Condition()
    End Function
End Class
