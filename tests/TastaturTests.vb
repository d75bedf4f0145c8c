''' <summary>
''' Drives plug-in 21, whose events are hotkeys. Its dialog takes a key with modifiers, Cancel
''' refuses, and on edit it offers the stored key, which OK keeps. A loaded hotkey raises events
''' until the list is cleared, and a key loaded twice keeps working beside another.
''' </summary>
Public Class TastaturTests
    Inherits HostTest

    <Fact>
    Public Sub CatchAddinfoTakesAPressedKeyWithModifiers()
        Dim TheEvent As New StrucEvent(21, 0, "")
        Drive("Hotkey definieren", "key ctrl+shift+k sleep 0.3 key Return")
        Assert.True(TheHost.Inputs(21).CatchAddinfo(TheEvent, False))
        Assert.Equal("101075", TheEvent.AdditionalInformation)
        Assert.Equal("HotKey: Strg+Shift+K", TheEvent.Description)
        ' A stored value that no key pressed here gives, so OK without a keypress is seen to keep
        ' it.
        TheEvent.AdditionalInformation = "11007"
        Drive("^OK$", "click 1")
        Assert.True(TheHost.Inputs(21).CatchAddinfo(TheEvent, True))
        Assert.Equal("11007", TheEvent.AdditionalInformation)
    End Sub

    <Fact>
    Public Sub CatchAddinfoRefusesCancel()
        Dim TheEvent As New StrucEvent(21, 0, "")
        Drive("^Abbrechen$", "click 1")
        Assert.False(TheHost.Inputs(21).CatchAddinfo(TheEvent, False))
    End Sub

    <Fact>
    Public Sub RaisesALoadedHotkeyUntilCleared()
        TheHost.Inputs(21).EventLoadedToDefinitionList(New StrucEvent(21, 0, "110075"))
        Press("ctrl+alt+k")
        Assert.True(WaitFor(Function() Output.ToString().Contains("Event 21 0 110075")))
        TheHost.Inputs(21).DefinitionListCleared()
        Press("ctrl+alt+k")
        ' More than two parts means a second "Event 21" line, and the hotkey must stay silent once
        ' cleared.
        Assert.False(WaitFor(Function() Output.ToString().Split({"Event 21"}, StringSplitOptions.None).Length > 2, 1))
    End Sub

    ''' <summary>
    ''' Loading a key string again takes its atom with one more reference and gives that back; were
    ''' the id freed then, ctrl+alt+j would be given it and put ctrl+alt+k out.
    ''' </summary>
    <Fact>
    Public Sub HotkeysKeepTheirIdsWhileReferenced()
        For Each KeyString As String In {"110075", "110075", "110074"}
            TheHost.Inputs(21).EventLoadedToDefinitionList(New StrucEvent(21, 0, KeyString))
        Next
        Press("ctrl+alt+k ctrl+alt+j")
        Assert.True(WaitFor(Function() Output.ToString().Contains("Event 21 0 110075") AndAlso Output.ToString().Contains("Event 21 0 110074")))
    End Sub
End Class
