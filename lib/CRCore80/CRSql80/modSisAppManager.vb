Namespace CRSql80

    ''' <summary>
    ''' State shared by the data libraries of one program: the class of the open database
    ''' (0 Access, 1 Oracle, 2 SQL Server, 3 PostgreSQL, 4 HANA; -1 = not set). The callers never
    ''' tell CRSql the class: whoever opens the connection sets it here.
    ''' </summary>
    Public Module modSisAppManager

        Public CR_ClasseBD As Short = -1

    End Module

End Namespace
