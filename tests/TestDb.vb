Imports System.IO
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>A fresh data folder with a new database made by the program's own start.</summary>
Public Module TestDb
    Public Function new_database() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "fitest" & Guid.NewGuid.ToString("N"))
        sDbasepath = sFolder
        open_database()
        Return sFolder
    End Function

    Public Function rows(ByVal sSql As String) As DataTable
        Dim wda As New WDABase
        Dim dt As New DataTable
        wda.SQL = sSql
        wda.FillDataTable(dt)
        wda.Dispose()
        Return dt
    End Function
End Module
