Public Class frmHotkey
    ''' <summary>
    ''' KeyEventArgs has no Windows modifier, so this flag tracks the Win key between KeyDown and
    ''' KeyUp.
    ''' </summary>
    Dim WindowsTasteUnten As Boolean
    Dim CurrentResult As New StrucKeyResult
    'Nutzereingabe für KeyCode durchgeführt?
    Dim KeyCodeEingabeAktiv As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub frmHotkey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.LWin, Keys.RWin
                WindowsTasteUnten = True
                ' Pressing a modifier alone toggles its box rather than setting it.
                chkWindows.Checked = Not (chkWindows.Checked)
            Case Keys.ShiftKey
                chkShift.Checked = Not (chkShift.Checked)
            Case Keys.ControlKey
                chkStrg.Checked = Not (chkStrg.Checked)
            Case Keys.Menu
                chkAlt.Checked = Not (chkAlt.Checked) 'Alt macht Placek, deswegen behandelt
                e.Handled = True
            Case Else
                ' Enter confirms the dialog only once a key code has been chosen. Before that,
                ' Enter is taken as the key itself.
                If e.KeyCode = Keys.Enter AndAlso CurrentResult.KeyCode <> Keys.None Then
                    OK_Button.PerformClick()
                    e.Handled = True
                    Exit Sub
                End If
                'Merke mir die Nummer
                CurrentResult.KeyCode = e.KeyCode
                ' A non-modifier key overwrites all modifier boxes with the state actually held at
                ' that moment.
                chkStrg.Checked = e.Control
                chkAlt.Checked = e.Alt
                chkShift.Checked = e.Shift
                chkWindows.Checked = WindowsTasteUnten
                If System.Enum.IsDefined(GetType(Keys), e.KeyCode) Then 'Kann man den ComboBox-Eintrag auswählen?
                    'Den Keys-selektierten Eintrag auswählen
                    CurrentResult.KeyDescription = System.Enum.GetName(GetType(Keys), e.KeyCode)
                    cboKeys.SelectedItem = CurrentResult.KeyDescription
                Else 'Nein: Eintrag 1 ändern und Boolean auf True
                    ' Set before entry 0 is replaced, so that a SelectedIndexChanged raised by the
                    ' replacement skips the input box.
                    KeyCodeEingabeAktiv = True
                    CurrentResult.KeyDescription = "KeyCode " & CInt(e.KeyCode)
                    cboKeys.Items(0) = CurrentResult.KeyDescription
                    KeyCodeEingabeAktiv = False
                End If
                e.Handled = True
        End Select


    End Sub
    Private Sub frmHotkey_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' With KeyPreview on, this keeps typed characters out of the combo box text.
        e.Handled = True
    End Sub
    Private Sub frmHotkey_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If (e.KeyCode = Keys.LWin) Or (e.KeyCode = Keys.RWin) Then
            WindowsTasteUnten = False
        End If
    End Sub

    Public Function GetHotKey(ByVal mDefault As StrucKeyResult) As StrucKeyResult
        'Text für die Anzeige vorbereiten
        cboKeys.Items.AddRange(System.Enum.GetNames(GetType(Keys)))
        If Not mDefault Is Nothing Then
            ' Setting the selection and the boxes fires their change handlers, which copy the
            ' defaults into CurrentResult. A key code without an enum name has no entry to select,
            ' so the default key is copied first and then shown as the box's text.
            CurrentResult.KeyCode = mDefault.KeyCode
            CurrentResult.KeyDescription = mDefault.KeyDescription
            cboKeys.SelectedItem = System.Enum.GetName(GetType(Keys), mDefault.KeyCode)
            If cboKeys.SelectedIndex = -1 Then cboKeys.Text = mDefault.KeyDescription
            chkStrg.Checked = mDefault.Strg
            chkAlt.Checked = mDefault.Alt
            chkShift.Checked = mDefault.Shift
            chkWindows.Checked = mDefault.Win
        End If
        If ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Returns the dialog's own instance. Cancel returns Nothing.
            Return CurrentResult
        Else
            Return Nothing
        End If
    End Function

    Private Sub cboKeys_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKeys.SelectedIndexChanged
        Select Case cboKeys.SelectedIndex
            Case 0
                ' Guards against re-entry when entry 0 is rewritten below.
                If KeyCodeEingabeAktiv = True Then
                    Exit Sub
                Else
                    KeyCodeEingabeAktiv = True
                End If
                Dim s As String = InputBox("Bitte geben Sie den KeyCode in dezimaler Schreibweise ein.", "Keycodeeingabe (dezimal)")
                ' On non-numeric input, or a number too large for a key code, the current key code is
                ' left unchanged.
                If Not IsNumeric(s) OrElse Math.Abs(CDbl(s)) > Integer.MaxValue Then
                    KeyCodeEingabeAktiv = False
                    Exit Sub
                End If
                CurrentResult.KeyCode = CInt(s)
                CurrentResult.KeyDescription = "KeyCode " & CInt(CurrentResult.KeyCode)
                cboKeys.Items(0) = CurrentResult.KeyDescription
                KeyCodeEingabeAktiv = False
                Exit Sub
            Case 1
                CurrentResult.KeyCode = Keys.Enter
            Case 2
                CurrentResult.KeyCode = Keys.Space
            Case 3
                CurrentResult.KeyCode = Keys.Tab
            Case 4
                CurrentResult.KeyCode = Keys.Left
            Case 5
                CurrentResult.KeyCode = Keys.Right
            Case 6
                CurrentResult.KeyCode = Keys.Up
            Case 7
                CurrentResult.KeyCode = Keys.Down
            Case Else
                CurrentResult.KeyCode = System.Enum.Parse(GetType(Keys), cboKeys.SelectedItem)

        End Select
        CurrentResult.KeyDescription = cboKeys.SelectedItem
    End Sub

    Private Sub chkStrg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStrg.CheckedChanged
        CurrentResult.Strg = chkStrg.Checked
    End Sub

    Private Sub chkAlt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlt.CheckedChanged
        CurrentResult.Alt = chkAlt.Checked
    End Sub

    Private Sub chkShift_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShift.CheckedChanged
        CurrentResult.Shift = chkShift.Checked
    End Sub

    Private Sub chkWindows_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWindows.CheckedChanged
        CurrentResult.Win = chkWindows.Checked
    End Sub

    Public Class StrucKeyResult
        Public KeyCode As Keys
        Public KeyDescription As String
        Public Strg As Boolean
        Public Alt As Boolean
        Public Win As Boolean
        Public Shift As Boolean

        Public Function GetTheShortString() As String
            Dim s As String
            ' Boolean True converts to -1 in VB, so Abs(-flag) yields 1 or 0. The result is four
            ' flag digits in the order Strg, Alt, Shift, Win, then the decimal key code. For
            ' example, Strg+Shift+Enter (13) gives "101013".
            s = Math.Abs(-Strg).ToString & Math.Abs(-Alt).ToString & Math.Abs(-Shift).ToString & Math.Abs(-Win).ToString & CInt(KeyCode).ToString
            Return s
        End Function
        Public Function GetKeyDescription() As String
            Return IIf(Strg, "Strg+", "") & IIf(Alt, "Alt+", "") & IIf(Shift, "Shift+", "") & IIf(Win, "Win+", "") & KeyDescription
        End Function

        ''' <summary>
        ''' Reads the format written by GetTheShortString. Null, too short or non-numeric input
        ''' throws inside the Try and returns Nothing.
        ''' </summary>
        Public Shared Function FromString(ByVal xString As String) As StrucKeyResult
            Try
                Dim mRes As New StrucKeyResult
                mRes.Strg = CBool(xString.Substring(0, 1))
                mRes.Alt = CBool(xString.Substring(1, 1))
                mRes.Shift = CBool(xString.Substring(2, 1))
                mRes.Win = CBool(xString.Substring(3, 1))
                ' Everything after the four flag digits is the key code, so it may have any number
                ' of digits.
                mRes.KeyCode = CInt(xString.Substring(4))
                If System.Enum.IsDefined(GetType(Keys), mRes.KeyCode) Then 'Kann man den ComboBox-Eintrag auswählen?
                    'Den Keys-selektierten Eintrag auswählen
                    mRes.KeyDescription = System.Enum.GetName(GetType(Keys), mRes.KeyCode)
                Else 'Nein: Eintrag 1 ändern und Boolean auf True
                    mRes.KeyDescription = "KeyCode " & CInt(mRes.KeyCode)
                End If
                Return mRes
            Catch
                Return Nothing
            End Try
        End Function
    End Class

End Class
