'Stand-in for the Windows Task Scheduler service, which the TaskScheduler package reaches through COM.
'It has the package's assembly and namespace names and only the members GR WinUp calls, in the package's
'signatures. Each registered task (one daily trigger, one program to run) is kept in a file of its own in
'the local application data folder, so that GetTask finds it and DeleteTask removes it. On Windows the
'build takes the real package instead.

Public NotInheritable Class TaskService
    Implements IDisposable

    Friend Shared ReadOnly Property Folder As String
        Get
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskScheduler")
        End Get
    End Property

    Friend Shared Function FileOf(taskPath As String) As String
        Return IO.Path.Combine(Folder, taskPath.Trim("\"c).Replace("\"c, "."c) & ".task")
    End Function

    Public ReadOnly Property RootFolder As New TaskFolder()

    Public Function NewTask() As TaskDefinition
        Return New TaskDefinition()
    End Function

    'The task registered under taskPath, or Nothing
    Public Function GetTask(taskPath As String) As Task
        Dim file As String = FileOf(taskPath)
        If Not IO.File.Exists(file) Then Return Nothing
        Dim lines As String() = IO.File.ReadAllLines(file)
        Dim definition As New TaskDefinition()
        Dim trigger As New DailyTrigger()
        trigger.StartBoundary = Date.Parse(lines(0), Nothing, Globalization.DateTimeStyles.RoundtripKind)
        definition.Triggers.Add(trigger)
        definition.Principal.RunLevel = CType([Enum].Parse(GetType(TaskRunLevel), lines(1)), TaskRunLevel)
        definition.Actions.Add(lines(2), lines(3), lines(4))
        Return New Task(definition)
    End Function

    ''' <summary>
    ''' Does nothing here, while the package's TaskService releases its connection to the scheduler
    ''' service.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public NotInheritable Class TaskFolder
    Public Function RegisterTaskDefinition(path As String, definition As TaskDefinition) As Task
        Dim action As ExecAction = CType(definition.Actions(0), ExecAction)
        IO.Directory.CreateDirectory(TaskService.Folder)
        ' Only the first trigger's start, the run level and the first action are stored, so
        ' GetTask returns nothing else; the package keeps the whole definition.
        IO.File.WriteAllLines(TaskService.FileOf(path), {definition.Triggers(0).StartBoundary.ToString("o"),
                              definition.Principal.RunLevel.ToString(), action.Path, action.Arguments, action.WorkingDirectory})
        Return New Task(definition)
    End Function

    Public Sub DeleteTask(name As String, Optional exceptionOnNotExists As Boolean = True)
        Dim file As String = TaskService.FileOf(name)
        If Not IO.File.Exists(file) AndAlso exceptionOnNotExists Then Throw New IO.FileNotFoundException("No task " & name)
        IO.File.Delete(file)
    End Sub
End Class

Public Class Task
    Friend Sub New(definition As TaskDefinition)
        Me.Definition = definition
    End Sub

    Public ReadOnly Property Definition As TaskDefinition
End Class

Public NotInheritable Class TaskDefinition
    Public ReadOnly Property Triggers As New TriggerCollection()
    Public ReadOnly Property Actions As New ActionCollection()
    Public ReadOnly Property Principal As New TaskPrincipal()
End Class

Public NotInheritable Class TriggerCollection
    Private ReadOnly mItems As New List(Of Trigger)

    Public Function Add(Of TTrigger As Trigger)(unboundTrigger As TTrigger) As TTrigger
        mItems.Add(unboundTrigger)
        Return unboundTrigger
    End Function

    Default Public ReadOnly Property Item(index As Integer) As Trigger
        Get
            Return mItems(index)
        End Get
    End Property
End Class

Public NotInheritable Class ActionCollection
    Private ReadOnly mItems As New List(Of Action)

    Public Function Add(path As String, Optional arguments As String = Nothing, Optional workingDirectory As String = Nothing) As ExecAction
        Dim action As New ExecAction() With {.Path = path, .Arguments = arguments, .WorkingDirectory = workingDirectory}
        mItems.Add(action)
        Return action
    End Function

    Default Public ReadOnly Property Item(index As Integer) As Action
        Get
            Return mItems(index)
        End Get
    End Property
End Class

Public NotInheritable Class TaskPrincipal
    Public Property RunLevel As TaskRunLevel
End Class

Public Enum TaskRunLevel
    LUA
    Highest
End Enum

Public MustInherit Class Trigger
    Public Property StartBoundary As Date
End Class

Public NotInheritable Class DailyTrigger
    Inherits Trigger

    ''' <summary>
    ''' daysInterval is ignored here, unlike the package, which keeps it as DaysInterval.
    ''' </summary>
    Public Sub New(Optional daysInterval As Short = 1)
    End Sub
End Class

Public MustInherit Class Action
End Class

Public Class ExecAction
    Inherits Action

    Public Property Path As String
    Public Property Arguments As String
    Public Property WorkingDirectory As String
End Class
