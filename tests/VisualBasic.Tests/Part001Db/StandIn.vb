' Where the database tests find the SQL Server stand-in (stubs/SqlServer, started by its start.sh):
' the connection string in the environment variable SQLSERVER_STANDIN, else the stand-in's port on
' this machine.
Friend Module StandIn

    Friend ReadOnly Property ConnectionString As String
        Get
            Dim setting As String = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN")
            If String.IsNullOrEmpty(setting) Then
                setting = "Data Source=127.0.0.1,14330;Initial Catalog=sqlstandin;User ID=test;Password=test"
            End If
            Return setting
        End Get
    End Property

End Module
