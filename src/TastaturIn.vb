Imports X10Interfaces

Public Class TastaturIn
    Implements X10Interfaces.IInput

    Private HotKeys As New modHotkeyManagement.HotkeyCollection
    Const MyPluginID As Integer = 21
    Private MyHost As IHost


    <System.Diagnostics.DebuggerStepThrough()> _
   Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' WParam of WM_HOTKEY carries the ID that HotKeyReg passed to RegisterHotKey. The
        ' reported event ID is 0, the index of the only entry in GetEventList.
        If m.Msg = WM_HOTKEY Then
            If HotKeys.Contains(m.WParam) Then
                MyHost.EventRaised(New StrucEvent(Me.MyPluginID, 0, HotKeys(m.WParam).AdditionalInformation))
            End If
        End If
        ' All messages, hotkey or not, still go to the base form.
        MyBase.WndProc(m)
    End Sub


    Private Sub HotKeyReg(ByRef HotKey As modHotkeyManagement.StrucHotKey)
        Dim m As modHotkeyManagement.ModKeys = Nothing
        ' AdditionalInformation holds four flag characters (Ctrl, Alt, Shift, Win, "1" meaning
        ' set) and then the key from position 5. For example, "1010" followed by a key gives
        ' Control+Shift. Mid returns "" past the end, so missing flags count as unset.
        If (Mid(HotKey.AdditionalInformation, 1, 1) = "1") Then m = m Or modHotkeyManagement.ModKeys.MOD_CONTROL
        If (Mid(HotKey.AdditionalInformation, 2, 1) = "1") Then m = m Or modHotkeyManagement.ModKeys.MOD_ALT
        If (Mid(HotKey.AdditionalInformation, 3, 1) = "1") Then m = m Or modHotkeyManagement.ModKeys.MOD_SHIFT
        If (Mid(HotKey.AdditionalInformation, 4, 1) = "1") Then m = m Or modHotkeyManagement.ModKeys.MOD_WIN
        modHotkeyManagement.RegisterHotKey(Me.Handle, HotKey.ID, m, Mid(HotKey.AdditionalInformation, 5))

    End Sub


    Private Sub HotKeyUnReg(ByVal HotKey As modHotkeyManagement.StrucHotKey)
        modHotkeyManagement.UnregisterHotKey(Me.Handle, HotKey.ID)
        ' The ID is unregistered first and then released as a global atom.
        modHotkeyManagement.GlobalDeleteAtom(HotKey.ID)
    End Sub

    Public Sub DefinitionListCleared() Implements X10Interfaces.IInput.DefinitionListCleared
        For Each HotKey As modHotkeyManagement.StrucHotKey In HotKeys
            HotKeyUnReg(HotKey)
        Next
        ' Clear only after the loop, because the loop walks this same collection.
        HotKeys.Clear()
    End Sub

    Public Function CatchAddinfo(ByRef TheEvent As X10Interfaces.StrucEvent, ByVal IsEdit As Boolean) As Boolean Implements X10Interfaces.IInput.CatchAddinfo

        Select Case TheEvent.EventID

            Case 0
                Dim HotKeyres As frmHotkey.StrucKeyResult
                Dim HotKeyForm As New frmHotkey
                HotKeyres = HotKeyForm.GetHotKey(frmHotkey.StrucKeyResult.FromString(TheEvent.AdditionalInformation))

                ' Nothing means the dialog gave no result, so TheEvent stays unchanged.
                If HotKeyres Is Nothing Then Return False
                TheEvent.AdditionalInformation = HotKeyres.GetTheShortString
                TheEvent.Description = "HotKey: " & HotKeyres.GetKeyDescription
                Return True

            Case Else
                Return False
        End Select
    End Function

    Public Sub EventLoadedToDefinitionList(ByRef TheEvent As X10Interfaces.StrucEvent) Implements X10Interfaces.IInput.EventLoadedToDefinitionList
        Dim HotKey As modHotkeyManagement.StrucHotKey
        HotKey = modHotkeyManagement.StrucHotKey.GetHotKey(TheEvent.AdditionalInformation)
        ' Loading an ID that is already held replaces the old registration instead of adding a
        ' second one.
        If HotKeys.Contains(HotKey.ID) Then
            HotKeyUnReg(HotKeys(HotKey.ID))
            HotKeys.Remove(HotKey.ID)
        End If
        HotKeyReg(HotKey)
        HotKeys.Add(HotKey)
    End Sub

    Public Function GetEventList() As String() Implements X10Interfaces.IInput.GetEventList
        Dim MyTypeArray(0) As String

        MyTypeArray(0) = "Hotkey gedrückt"
        Return MyTypeArray
    End Function

    Public ReadOnly Property HasOptionWindow() As Boolean Implements X10Interfaces.IPlugInControl.HasOptionWindow
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property PluginID() As Integer Implements X10Interfaces.IPlugInControl.PluginID
        Get
            Return MyPluginID
        End Get
    End Property

    Public ReadOnly Property PluginName() As String Implements X10Interfaces.IPlugInControl.PluginName
        Get
            Return "Tastatur"
        End Get
    End Property

    Public ReadOnly Property PluginType() As X10Interfaces.EnumPluginType Implements X10Interfaces.IPlugInControl.PluginType
        Get
            Return EnumPluginType.Bidirect
        End Get
    End Property

    Public Sub LoadPlugin(ByRef mHost As X10Interfaces.IHost) Implements X10Interfaces.IPlugInControl.LoadPlugin
        MyHost = mHost
        HotKeys = New modHotkeyManagement.HotkeyCollection
    End Sub

    Public Sub ShowOptions() Implements X10Interfaces.IPlugInControl.ShowOptions
    End Sub

    Public Sub UnloadPlugin() Implements X10Interfaces.IPlugInControl.UnloadPlugin
        MyHost = Nothing
        DefinitionListCleared()
        ' DefinitionListCleared iterates HotKeys, so it must run before the collection is dropped.
        HotKeys = Nothing

    End Sub

    Private Sub TastaturIn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form is only a window handle to receive WM_HOTKEY, so it stays hidden.
        Me.Hide()
    End Sub
End Class
