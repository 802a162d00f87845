' Stand-in for the framework's MicroFour.StrataFrame.Data namespace: the connections of the
' program's data sources, served by SQLite (Mono.Data.Sqlite) in place of SQL Server.
Imports System.Configuration
Imports Mono.Data.Sqlite

Namespace Data

    Public Enum DataSourceTypeOptions
        SqlServer
    End Enum

    Public NotInheritable Class ConnectionManager

        Public Shared Property ApplicationKey As String
        Public Shared Property ApplicationDefaultTitle As String
        Public Shared Property ApplicationDefaultDescription As String

        Private Shared ReadOnly _RequiredKeys As New List(Of String)
        Private Shared ReadOnly _Connections As New Dictionary(Of String, String)

        Public Shared Sub AddRequiredDataSourceItem(ByVal key As String, ByVal title As String, ByVal type As DataSourceTypeOptions, ByVal defaultDatabase As String, ByVal description As String)
            _RequiredKeys.Add(key)
        End Sub

        ''' <summary>Gives each required data source the connection string that the .config holds under ApplicationKey.</summary>
        Public Shared Sub SetConnections()
            Dim setting = ConfigurationManager.ConnectionStrings(ApplicationKey)
            If setting Is Nothing Then
                Throw New ConfigurationErrorsException("The program's .config file has no <connectionStrings> entry named '" & ApplicationKey & "'.")
            End If
            For Each key In _RequiredKeys
                _Connections(key) = setting.ConnectionString
            Next
        End Sub

        Friend Shared Function OpenConnection(ByVal key As String) As SqliteConnection
            Dim connection As New SqliteConnection(_Connections(key))
            connection.Open()
            Return connection
        End Function

    End Class

End Namespace
