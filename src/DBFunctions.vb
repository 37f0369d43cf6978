''' <summary>
''' The company connection that every lookup reads through: dsnCompType is the invariant name of an
''' ADO.NET provider that the calling program has registered with DbProviderFactories.
''' </summary>
Module DBFunctions

    Public dsnCompType As String
    Public dsnCompStr As String

    Public Function getdata(ByVal type As String, ByVal connStr As String, ByVal sql As String) As DataTable
        Dim factory = Common.DbProviderFactories.GetFactory(type)
        getdata = New DataTable
        Using conn = factory.CreateConnection(), adapter = factory.CreateDataAdapter()
            conn.ConnectionString = connStr
            conn.Open()
            adapter.SelectCommand = conn.CreateCommand()
            adapter.SelectCommand.CommandText = sql
            adapter.Fill(getdata)
        End Using
    End Function

End Module
