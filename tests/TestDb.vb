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

    ''' <summary>Answers each modal box (MsgBox and dialogs) that opens while the test runs.</summary>
    Public Function answer_dialogs(ByVal oAnswer As System.Windows.Forms.DialogResult) As System.Windows.Forms.Timer
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 Dim oForms = System.Windows.Forms.Application.OpenForms
                                 For i As Integer = oForms.Count - 1 To 0 Step -1
                                     If oForms(i).Modal Then oForms(i).DialogResult = oAnswer
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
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
