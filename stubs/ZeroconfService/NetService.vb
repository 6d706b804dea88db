'Stand-in for ZeroconfService, the .NET wrapper of Apple's Bonjour service, which is not on this machine.
'Only the members that RemoteServer calls: the registration is written to standard output, not announced.
Namespace ZeroconfService

    Public Class NetService
        Private ReadOnly Domain As String
        Private ReadOnly Type As String
        Private ReadOnly Name As String
        Private ReadOnly Port As Integer

        Public Sub New(ByVal domain As String, ByVal type As String, ByVal name As String, ByVal port As Integer)
            Me.Domain = domain
            Me.Type = type
            Me.Name = name
            Me.Port = port
        End Sub

        Public Sub Publish()
            Console.WriteLine("Bonjour: registered """ & Name & """ as " & Type & "." & Domain & " on port " & Port)
        End Sub

        Public Sub [Stop]()
            Console.WriteLine("Bonjour: withdrew """ & Name & """ (" & Type & ")")
        End Sub
    End Class

End Namespace
