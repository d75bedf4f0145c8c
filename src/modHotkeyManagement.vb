#Region " Option Statements "

Option Strict On
Option Explicit On
Option Infer Off

#End Region

Module modHotkeyManagement

#Region " Hotkey Registration Stuff "

    ''' <summary>
    ''' WM_HOTKEY is the message Windows posts to the registering window when a hotkey is pressed.
    ''' Its wParam carries the hotkey id.
    ''' </summary>
    Friend Const WM_HOTKEY As Integer = &H312
    Friend Const GWL_WNDPROC As Long = -4

    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="RegisterHotKey")> _
    Friend Function RegisterHotKey(ByVal hWnd As IntPtr, _
        ByVal id As Integer, _
        ByVal fsModifier As Integer, _
        ByVal vk As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="UnregisterHotKey")> _
    Friend Sub UnregisterHotKey(ByVal hWnd As IntPtr, _
        ByVal id As Integer)
    End Sub

    <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GlobalAddAtom")> _
    Friend Function GlobalAddAtom(ByVal lpString As String) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GlobalDeleteAtom")> _
    Friend Function GlobalDeleteAtom(ByVal nAtom As Integer) As Integer
    End Function

    ''' <summary>
    ''' These are the Win32 modifier flags and can be combined with Or. For example, Control plus
    ''' Shift gives 2 Or 4 = 6. Key_NONE is the empty combination.
    ''' </summary>
    Friend Enum ModKeys
        MOD_ALT = 1
        MOD_CONTROL = 2
        MOD_SHIFT = 4
        MOD_WIN = 8
        Key_NONE = 0
    End Enum

    ''' <summary>
    ''' Items are keyed by ID, so two hotkeys with the same ID cannot be held at once. Add throws on
    ''' a duplicate key.
    ''' </summary>
    Friend Class HotkeyCollection
        Inherits Collections.ObjectModel.KeyedCollection(Of Integer, StrucHotKey)
        Protected Overrides Function GetKeyForItem(ByVal item As StrucHotKey) As Integer
            Return item.ID
        End Function
    End Class

    Friend Structure StrucHotKey
        Public ID As Integer
        Public AdditionalInformation As String

        Public Shared Function GetHotKey(ByVal xID As Integer, ByVal xAddInf As String) As StrucHotKey
            Dim ret As New StrucHotKey
            ret.ID = xID
            ret.AdditionalInformation = xAddInf
            Return ret
        End Function

        ''' <summary>
        ''' The ID is the global atom for the key string, so an equal string yields the same ID
        ''' while the atom lives. Each call adds a reference that one GlobalDeleteAtom releases.
        ''' </summary>
        Public Shared Function GetHotKey(ByVal xAddInf As String) As StrucHotKey
            Dim ret As New StrucHotKey
            ret.ID = GlobalAddAtom(xAddInf)
            ret.AdditionalInformation = xAddInf
            Return ret
        End Function
    End Structure

#End Region

End Module
