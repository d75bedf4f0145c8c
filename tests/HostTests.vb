''' <summary>
''' Goes end to end: a hotkey typed into plug-in 21's dialog and added toward action 1 of plug-in 14
''' moves the pointer when pressed.
''' </summary>
Public Class HostTests
    Inherits HostTest

    <Fact>
    Public Sub AddedHotkeyDefinitionMovesThePointer()
        Drive("Hotkey definieren", "key ctrl+alt+k sleep 0.3 key Return")
        TheHost.Run("add 21 0 14 1")
        Assert.Contains("0: HotKey: Strg+Alt+K -> MausTastatur: Maus rechts", Output.ToString())
        Cursor.Position = New Point(300, 300)
        Press("ctrl+alt+k")
        Assert.True(WaitFor(Function() Cursor.Position.X = 320))
    End Sub
End Class
