#Region " Option Statements "

Option Strict On
Option Explicit On
Option Infer Off

#End Region


#Region " Imports "

Imports System.Windows.Forms
Imports X10Interfaces
#End Region

''' <summary>
''' This hidden form serves as both input and output plugin. The action arms a group of hotkeys, and
''' a press of one of them raises the event.
''' </summary>
Public Class clsAdvancedHotkeys
    Implements IInput, IOutput

#Region " Mandatory Plugin Functions for Input Plugins "

#Region " PluginID "

    Private MyHost As IHost
    Private Const MyPluginID As Integer = 27

#End Region

#Region " Hotkeymanagement "
    Private Hotkeys As HotkeyCollection
#End Region


#Region " Armed Group "

    ''' <summary>
    ''' This is the currently armed group number. -1 means no group is armed.
    ''' </summary>
    Private ActID As Integer = -1

#End Region

#End Region


#Region " Implemented Events "

    ''' <summary>
    ''' Characters 1 to 4 of the key string flag Control, Alt, Shift and Win, where "1" sets that
    ''' modifier. For example, "1010" gives 2 Or 4 = 6.
    ''' </summary>
    Private Sub HotKeyReg(ByRef HotKey As StrucHotKey)
        Dim xMKeys As ModKeys
        If Mid(HotKey.AdditionalInformation, 1, 1) = "1" Then
            xMKeys = xMKeys Or ModKeys.MOD_CONTROL
        End If
        If Mid(HotKey.AdditionalInformation, 2, 1) = "1" Then
            xMKeys = xMKeys Or ModKeys.MOD_ALT
        End If
        If Mid(HotKey.AdditionalInformation, 3, 1) = "1" Then
            xMKeys = xMKeys Or ModKeys.MOD_SHIFT
        End If
        If Mid(HotKey.AdditionalInformation, 4, 1) = "1" Then
            xMKeys = xMKeys Or ModKeys.MOD_WIN
        End If
        RegisterHotKey(Me.Handle, HotKey.ID, xMKeys, CInt(Mid(HotKey.AdditionalInformation, 5)))
    End Sub

    ''' <summary>
    ''' This releases the registration and the atom reference taken in GetHotKey.
    ''' </summary>
    Private Sub HotKeyUnReg(ByVal HotKey As StrucHotKey)
        UnregisterHotKey(Me.Handle, HotKey.ID)
        GlobalDeleteAtom(HotKey.ID)
    End Sub
    ''' <summary>
    ''' The collection is cleared after the loop, because removing items inside the For Each would
    ''' break the enumeration.
    ''' </summary>
    Private Sub UnRegAll()
        For Each tmphot As StrucHotKey In Hotkeys
            HotKeyUnReg(tmphot)
        Next
        Hotkeys.Clear()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' Only ids held in Hotkeys are handled here. Every message still reaches the base WndProc.
        If m.Msg = WM_HOTKEY AndAlso Hotkeys.Contains(CInt(m.WParam)) Then
            ' The event string is the armed group followed by the key string. Group 3 with
            ' "1000..." gives "31000...". It must be built before UnRegAll empties Hotkeys.
            Dim AddInf As String = ActID & Hotkeys.Item(CInt(m.WParam)).AdditionalInformation
            ' Firing disarms the group, so the next press needs the action to run again.
            UnRegAll()
            ActID = -1
            MyHost.EventRaised(New StrucEvent(MyPluginID, 0, AddInf))
        End If
        MyBase.WndProc(m)

    End Sub

    Public Sub DefinitionListCleared() Implements X10Interfaces.IInput.DefinitionListCleared
        ActID = -1
        UnRegAll()
    End Sub

    Public Sub ExecuteAction(ByRef ActionID As Integer, ByRef AdditionalInformation As String) Implements X10Interfaces.IOutput.ExecuteAction
        ' Every call drops the current hotkeys first, so at most one group is ever armed.
        UnRegAll()
        ' Running the action for the group already armed cancels it instead of arming it again.
        If ActID = CDbl(AdditionalInformation) Then
            ActID = -1
            Info.Show(EnumInfowichtigkeit.Bestaetigung, "Abgebrochen")
            Exit Sub
        End If
        ' Only this plugin's definitions whose first character equals the group number are armed.
        ' The rest of their string is the key combination.
        Dim MyDefList As Collections.ObjectModel.Collection(Of StrucDefinition) = CType(MyHost.GetAdvancedController, IDefinitionControlling).GetDefinitionList()
        Dim Gefunden As Boolean = False
        For Each tmpdef As StrucDefinition In MyDefList
            'Die Aktionen durchsuchen, die angefangen werden sollen...
            If tmpdef.Input.PluginID = MyPluginID AndAlso tmpdef.Input.AdditionalInformation.Substring(0, 1) = AdditionalInformation Then
                'Die angezeigte Hotkey definieren
                Dim MyNewKey As StrucHotKey = StrucHotKey.GetHotKey(tmpdef.Input.AdditionalInformation.Substring(1))
                'Falls bereits vorhanden, entfernen und neu hinzufügen...
                If Hotkeys.Contains(MyNewKey.ID) Then
                    ' An equal key string yields the same atom ID, so the old entry is released
                    ' and replaced rather than added twice.
                    HotKeyUnReg(Hotkeys.Item(MyNewKey.ID))
                    Hotkeys.Remove(MyNewKey.ID)
                End If
                'Und registrieren
                HotKeyReg(MyNewKey)
                Hotkeys.Add(MyNewKey)
                Gefunden = True
            End If
        Next
        ' ActID is set only if at least one definition matched. Otherwise nothing stays armed.
        If Gefunden Then
            Info.Show(EnumInfowichtigkeit.Bestaetigung, "ID " & AdditionalInformation & " aktiviert")
            ActID = CInt(AdditionalInformation)
        Else
            Info.Show(EnumInfowichtigkeit.Warnung, "Der ID " & AdditionalInformation & " sind keine weiteren Hotkeys zugeordnet")
        End If

    End Sub

    Public Function CatchAddinfo(ByRef TheAction As StrucAction, ByVal IsEdit As Boolean) As Boolean Implements X10Interfaces.IOutput.CatchAddinfo
        ' The group must be a number from 0 to 9. Cancelled or invalid input returns False.
        Dim ActStr As String = InputBox("Bitte geben Sie die ID (eine beliebige einstellige Zahl) des Tastenkürzels ein, das initialisiert werden soll.", "ID", TheAction.AdditionalInformation)
        If Not IsNumeric(ActStr) Then Return False
        If CDbl(ActStr) < 0 Or CDbl(ActStr) > 9 Then Return False
        TheAction.AdditionalInformation = ActStr
        TheAction.Description = "Tastenkürzel " & ActStr & " initialisieren"
        Return True
    End Function

    ''' <summary>
    ''' The stored string is the one-digit group followed by the dialog's short key string.
    ''' Substring(0, 1) and Substring(1) split it again on edit.
    ''' </summary>
    Private Function CatchAddinfo(ByRef TheEvent As StrucEvent, ByVal IsEdit As Boolean) As Boolean Implements X10Interfaces.IInput.CatchAddinfo
        Dim ActID As String
        If IsEdit Then
            ActID = InputBox("Bitte geben Sie die ID (die der Action, die vor dieser Tastenkombination ausgeführt werden soll) ein.", "ID", TheEvent.AdditionalInformation.Substring(0, 1))
        Else
            ActID = InputBox("Bitte geben Sie die ID (die der Action, die vor dieser Tastenkombination ausgeführt werden soll) ein.", "ID")
        End If
        If Not IsNumeric(ActID) Then Return False
        If CDbl(ActID) < 0 Or CDbl(ActID) > 9 Then Return False

        Dim MyHotForm As New frmHotkey
        Dim MyHotResult As frmHotkey.StrucKeyResult = Nothing
        If IsEdit Then
            MyHotResult = MyHotForm.GetHotKey(frmHotkey.StrucKeyResult.FromString(TheEvent.AdditionalInformation.Substring(1)))
        Else
            MyHotResult = MyHotForm.GetHotKey(Nothing)
        End If
        ' Nothing means the key dialog was cancelled, so no event is saved.
        If MyHotResult Is Nothing Then Return False
        TheEvent.AdditionalInformation = ActID & MyHotResult.GetTheShortString
        TheEvent.Description = "ID " & ActID & ", dann: " & MyHotResult.GetKeyDescription
        Return True
    End Function

    Public Sub EventLoadedToDefinitionList(ByRef TheEvent As StrucEvent) Implements X10Interfaces.IInput.EventLoadedToDefinitionList
    End Sub

#End Region

#Region " Implemented Properties "
    Public Function GetActionList() As String() Implements IOutput.GetActionList
        Dim ret(0) As String
        ret(0) = "Mehrfachkürzel initialisieren"
        Return ret
    End Function

    Public Function GetEventList() As String() Implements IInput.GetEventList
        Dim ret(0) As String
        ret(0) = "Mehrfachkürzel gedrückt"
        Return ret
    End Function

    Public ReadOnly Property HasOptionWindow() As Boolean Implements IInput.HasOptionWindow, IOutput.HasOptionWindow
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property PluginID() As Integer Implements IInput.PluginID, IOutput.PluginID
        Get
            Return MyPluginID
        End Get
    End Property

    Public ReadOnly Property PluginName() As String Implements IInput.PluginName, IOutput.PluginName
        Get
            Return "Mehrfachtastenkürzel"
        End Get
    End Property

    Public ReadOnly Property PluginType() As EnumPluginType Implements IInput.PluginType, IOutput.PluginType
        Get
            Return EnumPluginType.InputAdvancedOutputAdvanced
        End Get
    End Property

#End Region

#Region " Implemented Functions "

    Public Sub LoadPlugin(ByRef mHost As IHost) Implements IInput.LoadPlugin, IOutput.LoadPlugin
        MyHost = mHost
        Hotkeys = New HotkeyCollection
    End Sub

    Public Sub ShowOptions() Implements IInput.ShowOptions, IOutput.ShowOptions
    End Sub
    Public Sub UnloadPlugin() Implements IInput.UnloadPlugin, IOutput.UnloadPlugin
        ActID = -1
        UnRegAll()
        MyHost = Nothing
    End Sub

#End Region

#Region " Form"
    ''' <summary>
    ''' The form exists only as a window for hotkey messages, so it hides itself on load.
    ''' </summary>
    Private Sub clsAdvancedHotkeys_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Hide()
    End Sub
#End Region

End Class
