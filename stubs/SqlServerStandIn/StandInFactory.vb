' Stand-in for SQL Server used only on this machine.
' The ADO.NET factory registered in the program's config file under the invariant name SqlServerStandIn.

Public NotInheritable Class StandInFactory
    Inherits DbProviderFactory

    ' DbProviderFactories looks for this field.
    Public Shared ReadOnly Instance As New StandInFactory

    Public Overrides Function CreateConnection() As DbConnection
        Return New StandInConnection
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return New StandInCommand
    End Function

    Public Overrides Function CreateParameter() As DbParameter
        Return New SqliteParameter
    End Function

End Class
