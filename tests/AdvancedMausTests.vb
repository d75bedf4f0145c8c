''' <summary>
''' Drives plug-in 71. Action 0 starts a pointer movement whose direction is one typed digit, where
''' 2 is right. Action 1 stops only the movement of the direction it is given and leaves others
''' running.
''' </summary>
Public Class AdvancedMausTests
    Inherits HostTest

    <Theory>
    <InlineData("2", True)>
    <InlineData("5", False)>
    <InlineData("x", False)>
    Public Sub CatchAddinfoTakesOnlyADirection(ByVal Typed As String, ByVal Taken As Boolean)
        Dim Start As New StrucAction With {.PluginID = 71, .ActionID = 0}
        Drive("^X10MausTastatur$", "key " & Typed & " Return")
        Assert.Equal(Taken, TheHost.Outputs(71).CatchAddinfo(Start, False))
        If Taken Then
            Assert.Equal("Mausbewegung nach Rechts starten", Start.Description)
            Assert.Equal("2", Start.AdditionalInformation)
        End If
    End Sub

    <Fact>
    Public Sub StopsOnlyWithTheStopOfItsDirection()
        Cursor.Position = New Point(100, 300)
        TheHost.Outputs(71).ExecuteAction(0, "2")
        Assert.True(WaitFor(Function() Cursor.Position.X > 110))
        ' Stopping direction 1 leaves the rightward movement going.
        TheHost.Outputs(71).ExecuteAction(1, "1")
        Dim Before As Integer = Cursor.Position.X
        Assert.True(WaitFor(Function() Cursor.Position.X > Before + 10))
        TheHost.Outputs(71).ExecuteAction(1, "2")
        Before = Cursor.Position.X
        ' Direction 2 is stopped, so X must not change over 0.7 seconds.
        Threading.Thread.Sleep(700)
        Assert.Equal(Before, Cursor.Position.X)
    End Sub
End Class
