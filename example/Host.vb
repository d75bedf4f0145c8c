''' <summary>
''' The host's part, and no more: it loads the plug-ins, keeps the definitions "event -> action" and
''' runs the actions of the definitions whose event a plug-in raises.
''' </summary>
Public Class Host
    Implements IHost, IDefinitionControlling

    ''' <summary>
    ''' Kept as Object, so the calls on a plug-in here and in UnloadPlugins are late-bound and
    ''' resolved by name at run time.
    ''' </summary>
    Private ReadOnly Plugins As New List(Of Object)
    ''' <summary>
    ''' Keyed by PluginID, and Add throws on a repeated ID. A plug-in that is both input and output
    ''' sits in both dictionaries.
    ''' </summary>
    Public ReadOnly Inputs As New Dictionary(Of Integer, IInput)
    Public ReadOnly Outputs As New Dictionary(Of Integer, IOutput)
    ''' <summary>
    ''' Its positions are the N of "edit N". GetDefinitionList hands out this same collection, so
    ''' EventRaised also matches definitions added through it.
    ''' </summary>
    Private ReadOnly Definitions As New Collections.ObjectModel.Collection(Of StrucDefinition)

    ''' <summary>
    ''' Creates one instance of every public plug-in class of the library, loads it and prints it
    ''' with its events and actions.
    ''' </summary>
    Public Sub New()
        ' Only exported types that implement IInput or IOutput are created, each through its
        ' parameterless constructor.
        For Each PluginClass As Type In Reflection.Assembly.Load("X10MausTastatur").GetExportedTypes()
            If Not GetType(IInput).IsAssignableFrom(PluginClass) AndAlso Not GetType(IOutput).IsAssignableFrom(PluginClass) Then Continue For
            Dim Plugin As Object = Activator.CreateInstance(PluginClass)
            Plugins.Add(Plugin)
            ' The plug-in gets the host before its ID, name and lists are read.
            Plugin.LoadPlugin(CType(Me, IHost))
            Console.WriteLine(Plugin.PluginID & ": " & Plugin.PluginName & " (" & Plugin.PluginType.ToString() & ")")
            If TypeOf Plugin Is IInput Then
                Inputs.Add(Plugin.PluginID, CType(Plugin, IInput))
                PrintList("Event", CType(Plugin, IInput).GetEventList())
            End If
            If TypeOf Plugin Is IOutput Then
                Outputs.Add(Plugin.PluginID, CType(Plugin, IOutput))
                PrintList("Action", CType(Plugin, IOutput).GetActionList())
            End If
        Next
    End Sub

    Private Sub PrintList(ByVal Kind As String, ByVal Names() As String)
        For Index As Integer = 0 To Names.Length - 1
            Console.WriteLine("  " & Kind & " " & Index & ": " & Names(Index))
        Next
    End Sub

    ''' <summary>
    ''' Runs one typed command: "add IN EVENT OUT ACTION", "edit N" or "clear".
    ''' </summary>
    Public Sub Run(ByVal Command As String)
        Dim Words() As String = Command.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Try
            Select Case Words(0)
                Case "add"
                    ' "add 21 0 14 1" means input plug-in 21, event 0, output plug-in 14 and
                    ' action 1.
                    Dim TheAction As New StrucAction With {.PluginID = CInt(Words(3)), .ActionID = CInt(Words(4))}
                    Define(New StrucEvent(CInt(Words(1)), CInt(Words(2)), ""), TheAction, -1)
                Case "edit"
                    ' The stored event and action go back to their plug-ins as they are, and the
                    ' stored definition is replaced only once both plug-ins accept.
                    Define(Definitions(CInt(Words(1))).Input, Definitions(CInt(Words(1))).Output, CInt(Words(1)))
                Case "clear"
                    For Each Input As IInput In Inputs.Values
                        Input.DefinitionListCleared()
                    Next
                    Definitions.Clear()
                Case Else
                    Console.WriteLine("Commands: add IN EVENT OUT ACTION, edit N, clear, quit")
            End Select
        Catch ex As Exception
            ' A missing word, a non-number, an unknown plug-in ID or an index out of range all end
            ' here.
            Console.WriteLine("Not done: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the input and the output plug-in for their part of the definition; Index -1 adds a new
    ''' one, else definition Index is edited.
    ''' </summary>
    Private Sub Define(ByVal TheEvent As StrucEvent, ByVal TheAction As StrucAction, ByVal Index As Integer)
        ' OrElse asks the output plug-in only after the input plug-in accepts. Both fill the ByRef
        ' copies with their extra information and description.
        If Not Inputs(TheEvent.PluginID).CatchAddinfo(TheEvent, Index >= 0) OrElse Not Outputs(TheAction.PluginID).CatchAddinfo(TheAction, Index >= 0) Then
            Console.WriteLine("Nothing added")
            Exit Sub
        End If
        Dim Definition As New StrucDefinition With {.Input = TheEvent, .Output = TheAction}
        If Index >= 0 Then
            Definitions(Index) = Definition
        Else
            Definitions.Add(Definition)
            ' So the first add prints "0: ...".
            Index = Definitions.Count - 1
        End If
        ' Called on an edit as well as an add, once the definition is stored.
        Inputs(TheEvent.PluginID).EventLoadedToDefinitionList(TheEvent)
        Console.WriteLine(Index & ": " & TheEvent.Description & " -> " & TheAction.Description)
    End Sub

    Public Sub EventRaised(ByVal TheEvent As StrucEvent) Implements IHost.EventRaised
        Console.WriteLine("Event " & TheEvent.PluginID & " " & TheEvent.EventID & " " & TheEvent.AdditionalInformation)
        For Each Definition As StrucDefinition In Definitions
            ' Every definition whose plug-in, event and extra information all match runs, in list
            ' order.
            If Definition.Input.PluginID = TheEvent.PluginID AndAlso Definition.Input.EventID = TheEvent.EventID AndAlso Definition.Input.AdditionalInformation = TheEvent.AdditionalInformation Then
                ' Definition is the loop's copy of the structure, so changes made through the
                ' ByRef arguments don't reach the stored list.
                Outputs(Definition.Output.PluginID).ExecuteAction(Definition.Output.ActionID, Definition.Output.AdditionalInformation)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the host itself, which implements IDefinitionControlling, so a caller can reach the
    ''' definition list through it.
    ''' </summary>
    Public Function GetAdvancedController() As Object Implements IHost.GetAdvancedController
        Return Me
    End Function

    Public Function GetDefinitionList() As Collections.ObjectModel.Collection(Of StrucDefinition) Implements IDefinitionControlling.GetDefinitionList
        Return Definitions
    End Function

    Public Sub UnloadPlugins()
        For Each Plugin As Object In Plugins
            Plugin.UnloadPlugin()
        Next
    End Sub
End Class
