' Stand-in for the host program's plug-in contract (the host is not to be had): only the members
' the plug-ins and the example host call.

Public Enum EnumPluginType
    Output
    Bidirect
    InputAdvancedOutputAdvanced
End Enum

Public Structure StrucEvent
    Public PluginID As Integer
    Public EventID As Integer
    Public AdditionalInformation As String
    Public Description As String

    Public Sub New(ByVal PluginID As Integer, ByVal EventID As Integer, ByVal AdditionalInformation As String)
        Me.PluginID = PluginID
        Me.EventID = EventID
        Me.AdditionalInformation = AdditionalInformation
    End Sub
End Structure

Public Structure StrucAction
    Public PluginID As Integer
    Public ActionID As Integer
    Public AdditionalInformation As String
    Public Description As String
End Structure

Public Structure StrucDefinition
    Public Input As StrucEvent
    Public Output As StrucAction
End Structure

Public Interface IHost
    Sub EventRaised(ByVal TheEvent As StrucEvent)
    Function GetAdvancedController() As Object
End Interface

Public Interface IDefinitionControlling
    Function GetDefinitionList() As Collections.ObjectModel.Collection(Of StrucDefinition)
End Interface

Public Interface IPlugInControl
    ReadOnly Property HasOptionWindow() As Boolean
    ReadOnly Property PluginID() As Integer
    ReadOnly Property PluginName() As String
    ReadOnly Property PluginType() As EnumPluginType
    Sub LoadPlugin(ByRef mHost As IHost)
    Sub ShowOptions()
    Sub UnloadPlugin()
End Interface

Public Interface IInput
    Inherits IPlugInControl
    Function CatchAddinfo(ByRef TheEvent As StrucEvent, ByVal IsEdit As Boolean) As Boolean
    Sub EventLoadedToDefinitionList(ByRef TheEvent As StrucEvent)
    Sub DefinitionListCleared()
    Function GetEventList() As String()
End Interface

Public Interface IOutput
    ReadOnly Property HasOptionWindow() As Boolean
    ReadOnly Property PluginID() As Integer
    ReadOnly Property PluginName() As String
    ReadOnly Property PluginType() As EnumPluginType
    Sub LoadPlugin(ByRef mHost As IHost)
    Sub ShowOptions()
    Sub UnloadPlugin()
    Function CatchAddinfo(ByRef TheAction As StrucAction, ByVal IsEdit As Boolean) As Boolean
    Sub ExecuteAction(ByRef ActionID As Integer, ByRef AdditionalInformation As String)
    Function GetActionList() As String()
End Interface

Public Module modInfo
    Public Enum EnumInfowichtigkeit
        Bestaetigung
        Warnung
        Langer
    End Enum

    ''' <summary>
    ''' The host shows this text on screen; the stand-in writes it to the console.
    ''' </summary>
    Public Class Info
        Public Shared Sub Show(ByVal Wichtigkeit As EnumInfowichtigkeit, ByVal Text As String)
            Console.WriteLine(Wichtigkeit.ToString() & ": " & Text)
        End Sub
    End Class
End Module
