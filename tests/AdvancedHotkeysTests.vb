''' <summary>
''' Drives plug-in 27, whose actions take a group ID and whose events pair a group with a hotkey.
''' Its action dialog takes a single digit. Its event dialogs ask first for the group, then for the
''' key, and offer both again on edit. Action 0 arms a group, so that one press of one of its keys
''' raises the event and disarms the group; running it again cancels, and a group with no keys only
''' warns.
''' </summary>
Public Class AdvancedHotkeysTests
    Inherits HostTest

    <Fact>
    Public Sub ActionTakesOnlyAGroupDigit()
        Dim TheAction As New StrucAction With {.PluginID = 27}
        Drive("^ID$", "key 3 Return")
        Assert.True(TheHost.Outputs(27).CatchAddinfo(TheAction, False))
        Assert.Equal("3", TheAction.AdditionalInformation)
        Assert.Equal("Tastenkürzel 3 initialisieren", TheAction.Description)
        Drive("^ID$", "key 1 2 Return")
        Assert.False(TheHost.Outputs(27).CatchAddinfo(New StrucAction With {.PluginID = 27}, False))
    End Sub

    <Fact>
    Public Sub EventTakesAGroupAndAKeyAndOffersThemOnEdit()
        Dim TheEvent As New StrucEvent(27, 0, "")
        Drive("^ID$", "key 3 Return")
        Drive("Hotkey definieren", "key ctrl+k sleep 0.3 key Return")
        Assert.True(TheHost.Inputs(27).CatchAddinfo(TheEvent, False))
        Assert.Equal("3100075", TheEvent.AdditionalInformation)
        Assert.Equal("ID 3, dann: Strg+K", TheEvent.Description)
        Drive("^ID$", "key Return")
        Drive("Hotkey definieren", "key Return")
        Assert.True(TheHost.Inputs(27).CatchAddinfo(TheEvent, True))
        Assert.Equal("3100075", TheEvent.AdditionalInformation)
    End Sub

    ''' <summary>
    ''' Group 3 holds ctrl+k, whose definition moves the pointer right.
    ''' </summary>
    Private Sub DefineGroup3()
        ' Added straight to the list, past Define, so no plug-in is told of it; arming group 3
        ' alone is enough to make ctrl+k raise the event.
        TheHost.GetDefinitionList().Add(New StrucDefinition With {.Input = New StrucEvent(27, 0, "3100075"), .Output = New StrucAction With {.PluginID = 14, .ActionID = 1}})
    End Sub

    <Fact>
    Public Sub ActionArmsItsGroupUntilOneOfItsKeysIsPressed()
        DefineGroup3()
        ' Action 1 of plug-in 14 moves the pointer 20 pixels right, so one press gives X = 320.
        Cursor.Position = New Point(300, 300)
        TheHost.Outputs(27).ExecuteAction(0, "3")
        Assert.Contains("Bestaetigung: ID 3 aktiviert", Output.ToString())
        Press("ctrl+k")
        Assert.True(WaitFor(Function() Cursor.Position.X = 320))
        Assert.Contains("Event 27 0 3100075", Output.ToString())
        Press("ctrl+k")
        ' The pointer must stay at 320 for a second, since after one key the group is no longer
        ' armed.
        Assert.False(WaitFor(Function() Cursor.Position.X <> 320, 1))
    End Sub

    <Fact>
    Public Sub ActionCancelsItsArmedGroupAndWarnsOfAnEmptyOne()
        DefineGroup3()
        TheHost.Outputs(27).ExecuteAction(0, "3")
        TheHost.Outputs(27).ExecuteAction(0, "3")
        Assert.Contains("Bestaetigung: Abgebrochen", Output.ToString())
        TheHost.Outputs(27).ExecuteAction(0, "5")
        Assert.Contains("Warnung: Der ID 5 sind keine weiteren Hotkeys zugeordnet", Output.ToString())
    End Sub
End Class
