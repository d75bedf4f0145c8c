''' <summary>
''' Shows frmTaste's key dialog. With no key given it returns the key pressed; given one, such as
''' code 32 for Keys.Space, OK returns it, and Cancel returns Nothing. FromString takes a key code
''' number, not a key name.
''' </summary>
Public Class FrmTasteTests
    Inherits HostTest

    <Fact>
    Public Sub GivesThePressedKey()
        Drive("NET . Taste", "key F5")
        Dim Result As frmTaste.StrucKeyResult = New frmTaste().GetHotKey(Nothing)
        Assert.Equal(Keys.F5, Result.KeyCode)
        Assert.Equal("F5", Result.KeyDescription)
    End Sub

    <Fact>
    Public Sub GivesThePickedKey()
        Drive("^OK$", "click 1")
        Dim Result As frmTaste.StrucKeyResult = New frmTaste().GetHotKey(frmTaste.StrucKeyResult.FromString("32"))
        Assert.Equal(Keys.Space, Result.KeyCode)
        Assert.Equal("Space", Result.KeyDescription)
    End Sub

    <Fact>
    Public Sub GivesNothingOnCancelOrForAKeyName()
        Drive("^Abbrechen$", "click 1")
        Assert.Null(New frmTaste().GetHotKey(Nothing))
        Assert.Null(frmTaste.StrucKeyResult.FromString("Enter"))
    End Sub
End Class
