Imports System.Data
Imports System.Data.Common
Imports MODOESQTREGS
Imports Npgsql

' The calling program's part: pick the company connection, then show each lookup's list.
Module Program

    ''' <summary>
    ''' Main assigns dsnCompType and dsnCompStr before the first lookup call, since the lookups read
    ''' through the company connection set here; an unset COMPANY_DB leaves dsnCompStr as Nothing.
    ''' </summary>
    Sub Main()
        DbProviderFactories.RegisterFactory("Npgsql", NpgsqlFactory.Instance)
        dsnCompType = "Npgsql"
        dsnCompStr = Environment.GetEnvironmentVariable("COMPANY_DB")

        Show("GetProjects", GetProjects())
        Show("GetItemCode", GetItemCode())
        Show("GetItemGroup", GetItemGroup())
        Show("GetItemType", GetItemType())
        Show("GetCtrlItems", GetCtrlItems())
    End Sub

    ''' <summary>
    ''' Show prints the heading, then one tab-separated line per row, so an empty list prints only
    ''' its heading.
    ''' </summary>
    Private Sub Show(heading As String, list As DataTable)
        Console.WriteLine(heading)
        For Each row As DataRow In list.Rows
            Console.WriteLine(String.Join(vbTab, row.ItemArray))
        Next
    End Sub

End Module
