''' <summary>
''' Runs plug-in 14's actions straight from the test, each with empty extra information. Actions 0
''' to 3 move the pointer one step left, right, up and down. Action 4 clicks and 6 right-clicks at
''' the pointer, 7 presses and releases the left button in turn, and 8 and 9 raise and lower the
''' sensitivity that sets the step.
''' </summary>
Public Class MausTests
    Inherits HostTest

    Private Sub Run(ByVal ActionID As Integer)
        TheHost.Outputs(14).ExecuteAction(ActionID, "")
    End Sub

    <Fact>
    Public Sub MovesThePointerByTheStep()
        Cursor.Position = New Point(300, 300)
        Run(1)
        Assert.Equal(New Point(320, 300), Cursor.Position)
        Run(3)
        Assert.Equal(New Point(320, 320), Cursor.Position)
        Run(0)
        Run(2)
        Assert.Equal(New Point(300, 300), Cursor.Position)
    End Sub

    ''' <summary>
    ''' Shows a form with a button in its corner that records the clicks and the mouse buttons
    ''' pressed and released on it.
    ''' </summary>
    Private Shared Function ShowForm(ByVal Seen As List(Of String)) As Form
        Dim TheForm As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(100, 100)}
        Dim TheButton As New Button With {.Text = "Klick"}
        AddHandler TheButton.Click, Sub() Seen.Add("Click")
        AddHandler TheForm.MouseDown, Sub(Sender, e) Seen.Add("Down " & e.Button.ToString())
        AddHandler TheForm.MouseUp, Sub(Sender, e) Seen.Add("Up " & e.Button.ToString())
        TheForm.Controls.Add(TheButton)
        TheForm.Show()
        ' Only pumps messages for half a second, so the form shows before the pointer moves onto
        ' it.
        WaitFor(Function() False, 0.5)
        Return TheForm
    End Function

    <Fact>
    Public Sub ClicksAtThePointer()
        Dim Seen As New List(Of String)
        Using TheForm As Form = ShowForm(Seen)
            ' Controls(0) is the button, and 10,10 lies inside it.
            Cursor.Position = TheForm.Controls(0).PointToScreen(New Point(10, 10))
            Run(4)
            Assert.True(WaitFor(Function() Seen.Contains("Click")))
            ' 150,150 is on the form, beyond the button's default 75 by 23 size, so the form gets
            ' the mouse events.
            Cursor.Position = TheForm.PointToScreen(New Point(150, 150))
            Run(6)
            Assert.True(WaitFor(Function() Seen.Contains("Up Right")))
            ' The left click went to the button, so the form saw no left Down or Up.
            Assert.Equal({"Click", "Down Right", "Up Right"}, Seen)
        End Using
    End Sub

    <Fact>
    Public Sub PressesAndReleasesInTurn()
        Dim Seen As New List(Of String)
        Using TheForm As Form = ShowForm(Seen)
            Cursor.Position = TheForm.PointToScreen(New Point(150, 150))
            Run(7)
            Assert.True(WaitFor(Function() Seen.Contains("Down Left")))
            ' The first Run(7) only presses, so no release may come for half a second.
            Assert.False(WaitFor(Function() Seen.Contains("Up Left"), 0.5))
            Run(7)
            Assert.True(WaitFor(Function() Seen.Contains("Up Left")))
        End Using
    End Sub

    <Fact>
    Public Sub StepChangesWithinItsBounds()
        Run(8)
        Assert.Contains("Langer: Mausempfindlichkeit: 15%", Output.ToString())
        Cursor.Position = New Point(300, 300)
        Run(1)
        ' The step was 20 pixels before; at 15% it is 35.
        Assert.Equal(335, Cursor.Position.X)
        For Faster As Integer = 1 To 15
            Run(8)
        Next
        Assert.Contains("Mausempfindlichkeit: 100%", Output.ToString())
        Run(1)
        ' Fifteen more raises stop at 100%, where the step is 200 pixels (335 to 535).
        Assert.Equal(535, Cursor.Position.X)
        For Slower As Integer = 1 To 15
            Run(9)
        Next
        Assert.Contains("Mausempfindlichkeit: 0%", Output.ToString())
        Run(0)
        ' At 0% the step is still 5 pixels, not nothing.
        Assert.Equal(530, Cursor.Position.X)
    End Sub

    <Fact>
    Public Sub DescribesTheAction()
        Dim TheAction As New StrucAction With {.PluginID = 14, .ActionID = 6}
        Assert.True(TheHost.Outputs(14).CatchAddinfo(TheAction, False))
        Assert.Equal("MausTastatur: Rechtsklick", TheAction.Description)
    End Sub
End Class
