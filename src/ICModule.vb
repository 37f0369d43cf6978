''' <summary>
''' Reads lookup lists of projects, items, item groups, item types and control items from the
''' company database. Each function passes one fixed SQL query with dsnCompType and dsnCompStr to
''' DBFunctions.getdata and returns a sorted DataTable; item groups and types return only their name
''' column, the rest every column.
''' </summary>
Module ICModule

#Region "Data Routines"

    Public Function GetProjects() As DataTable
        GetProjects = DBFunctions.getdata(dsnCompType, dsnCompStr, "select * from glprojects order by projdesc")
    End Function


    Public Function GetItemCode() As DataTable
        GetItemCode = DBFunctions.getdata(dsnCompType, dsnCompStr, "select * from icitems order by itemdesc")
    End Function

    Public Function GetItemGroup() As DataTable
        GetItemGroup = DBFunctions.getdata(dsnCompType, dsnCompStr, "select itemgroup from icitemgroup order by itemgroup")
    End Function

    Public Function GetItemType() As DataTable
        GetItemType = DBFunctions.getdata(dsnCompType, dsnCompStr, "select itemType from icitemType order by itemtype")
    End Function

    Public Function GetCtrlItems() As DataTable
        GetCtrlItems = DBFunctions.getdata(dsnCompType, dsnCompStr, "select * from icitemctrl order by ctrldesc")
    End Function

#End Region


#Region "Data Processing"

#End Region

End Module
