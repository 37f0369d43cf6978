Imports System.Data
Imports System.Data.Common
Imports MODOESQTREGS
Imports Npgsql
Imports Xunit

''' <summary>
''' xUnit builds a new instance for each test, so this constructor resets the shared module fields,
''' undoing the search-path change made in ListsFollowTheCompanyConnection.
''' </summary>
Public Class LookupTests

    Private Shared ReadOnly CompanyDb As String = Environment.GetEnvironmentVariable("COMPANY_DB")

    Public Sub New()
        DbProviderFactories.RegisterFactory("Npgsql", NpgsqlFactory.Instance)
        dsnCompType = "Npgsql"
        dsnCompStr = CompanyDb
    End Sub

    Private Shared Sub Exec(sql As String, ParamArray values() As String)
        Using conn As New NpgsqlConnection(CompanyDb), cmd As New NpgsqlCommand(sql, conn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            conn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Joining values in row order with commas checks content and ordering together.
    ''' </summary>
    Private Shared Function Column(table As DataTable, name As String) As String
        Return String.Join(",", table.Rows.Cast(Of DataRow).Select(Function(r) r(name)))
    End Function

    <Theory>
    <InlineData("GetProjects", "glprojects", "projcode", "projdesc")>
    <InlineData("GetItemCode", "icitems", "itemcode", "itemdesc")>
    <InlineData("GetItemGroup", "icitemgroup", Nothing, "itemgroup")>
    <InlineData("GetItemType", "icitemtype", Nothing, "itemtype")>
    <InlineData("GetCtrlItems", "icitemctrl", "ctrlcode", "ctrldesc")>
    Public Sub LookupListsRowsInDescriptionOrder(lookup As String, table As String, code As String, desc As String)
        Exec("delete from " & table)
        ' Each string packs a code digit and a description letter; sorting by description gives
        ' a,b,c with codes 3,2,1, unlike code order 1,2,3, so the two orderings are told apart.
        For Each row In {"2b", "1c", "3a"}
            If code Is Nothing Then
                Exec($"insert into {table} values (@p0)", row.Substring(1))
            Else
                Exec($"insert into {table} values (@p0, @p1)", row.Substring(0, 1), row.Substring(1))
            End If
        Next

        ' The lookup is found by name on ICModule and invoked as a shared method with no
        ' arguments.
        Dim result As DataTable = GetType(ICModule).GetMethod(lookup).Invoke(Nothing, Nothing)

        Dim columns = If(code Is Nothing, {desc}, {code, desc})
        Assert.Equal(columns, result.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal("a,b,c", Column(result, desc))
        If code IsNot Nothing Then Assert.Equal("3,2,1", Column(result, code))
    End Sub

    <Fact>
    Public Sub ListsFollowTheCompanyConnection()
        ' The second schema copies glprojects' structure so the same table name holds different
        ' rows.
        Exec("create schema if not exists second; create table if not exists second.glprojects (like public.glprojects)")
        Exec("delete from glprojects; delete from second.glprojects")
        Exec("insert into glprojects values (@p0, @p1)", "1", "first company")
        Exec("insert into second.glprojects values (@p0, @p1)", "1", "second company")

        ' Only the lookup's connection gets the second search path, while Exec keeps writing
        ' through CompanyDb.
        dsnCompStr = CompanyDb & ";Search Path=second"

        Assert.Equal("second company", Column(GetProjects(), "projdesc"))
    End Sub

End Class
