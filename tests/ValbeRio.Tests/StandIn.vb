' Starts the SQL Server stand-in once for the test run, on 127.0.0.1:14330 with a fresh seed; tests that talk to it join the "SqlServer" collection.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StandIn
    Private Shared ReadOnly Started As New Lazy(Of SqlServerStandIn.Server)(Function() SqlServerStandIn.Server.Start(14330))

    Public Sub New()
        Dim s = Started.Value
    End Sub
End Class

<CollectionDefinition("SqlServer")>
Public Class SqlServerCollection
    Implements ICollectionFixture(Of StandIn)
End Class
