'Stand-in for the Windows Task Scheduler, used off Windows where the TaskScheduler package can't reach it.
'Only the members that PlaceInStartup and RemoveFromStartup call. Registered tasks are kept in memory.

Namespace Microsoft.Win32.TaskScheduler

    Public Enum TaskRunLevel
        Highest
    End Enum

    Public Enum TaskLogonType
        Group
    End Enum

    Public Enum TaskInstancesPolicy
        Parallel
    End Enum

    Public Class TaskService
        Public Function NewTask() As TaskDefinition
            Return New TaskDefinition()
        End Function

        Public ReadOnly Property RootFolder() As TaskFolder
            Get
                Return New TaskFolder()
            End Get
        End Property
    End Class

    Public Class TaskFolder
        Private Shared ReadOnly Tasks As New Dictionary(Of String, TaskDefinition)

        ''' <summary>
        ''' Prints each action and logon trigger and returns nothing, where the library's
        ''' RegisterTaskDefinition registers the task with Windows and returns it.
        ''' </summary>
        Public Sub RegisterTaskDefinition(ByVal path As String, ByVal definition As TaskDefinition)
            Tasks(path) = definition
            For Each action As ExecAction In definition.Actions
                Console.WriteLine("Task Scheduler: registered " & path & " to run " & action.Path)
            Next
            For Each trigger As LogonTrigger In definition.Triggers
                Console.WriteLine("Task Scheduler: " & path & " starts at logon after " & trigger.Delay.ToString())
            Next
        End Sub

        Public Sub DeleteTask(ByVal path As String)
            If Not Tasks.Remove(path) Then Throw New IO.FileNotFoundException("No task at " & path)
            Console.WriteLine("Task Scheduler: deleted " & path)
        End Sub
    End Class

    Public Class TaskDefinition
        Public ReadOnly RegistrationInfo As New TaskRegistrationInfo
        Public ReadOnly Principal As New TaskPrincipal
        Public ReadOnly Actions As New List(Of ExecAction)
        Public ReadOnly Triggers As New TriggerCollection
        Public ReadOnly Settings As New TaskSettings
    End Class

    Public Class TaskRegistrationInfo
        Public Description As String
        Public Author As String
    End Class

    Public Class TaskPrincipal
        Public RunLevel As TaskRunLevel
        Public GroupId As String
        Public LogonType As TaskLogonType
    End Class

    Public Class TaskSettings
        Public DisallowStartIfOnBatteries As Boolean
        Public StopIfGoingOnBatteries As Boolean
        Public MultipleInstances As TaskInstancesPolicy
        Public AllowDemandStart As Boolean
        Public StartWhenAvailable As Boolean
        Public ExecutionTimeLimit As TimeSpan
    End Class

    Public Class ExecAction
        Public ReadOnly Path As String

        ''' <summary>
        ''' Keeps only the program path and drops the arguments and working directory, which the
        ''' library's ExecAction keeps.
        ''' </summary>
        Public Sub New(ByVal path As String, ByVal arguments As String, ByVal workingDirectory As String)
            Me.Path = path
        End Sub
    End Class

    Public Class LogonTrigger
        Public Delay As TimeSpan
    End Class

    Public Class TriggerCollection
        Inherits List(Of LogonTrigger)

        Public Shadows Function Add(ByVal trigger As LogonTrigger) As LogonTrigger
            MyBase.Add(trigger)
            Return trigger
        End Function
    End Class

End Namespace
