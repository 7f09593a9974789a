' Stand-in for the SQL Server services of this computer (see Instance.vb): one service for each
' instance folder, running unless the folder holds the "stopped" file.
Imports System.Collections.ObjectModel

Namespace Global.Microsoft.SqlServer.Management.Smo.Wmi

    Public Enum ServiceState
        Stopped = 1
        Running = 4
    End Enum

    Public Class Service
        Public ReadOnly Property Name As String
        Public ReadOnly Property ServiceState As ServiceState

        Friend Sub New(ByVal name As String, ByVal state As ServiceState)
            Me.Name = name
            ServiceState = state
        End Sub
    End Class

    Public Class ServiceCollection
        Inherits ReadOnlyCollection(Of Service)

        Friend Sub New(ByVal services As IList(Of Service))
            MyBase.New(services)
        End Sub

        ' Nothing for a name that no service has.
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Service
            Get
                Return Items.FirstOrDefault(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class ManagedComputer
        Public ReadOnly Property Services As ServiceCollection
            Get
                Dim found As New List(Of Service)
                For Each instance As Instance In Instance.All()
                    found.Add(New Service(instance.ServiceName, If(instance.Running, ServiceState.Running, ServiceState.Stopped)))
                Next
                Return New ServiceCollection(found)
            End Get
        End Property
    End Class

End Namespace
