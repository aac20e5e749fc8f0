Imports System.IO
Imports System.Collections.Generic
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>A fresh data folder with a new database made by the program's own start.</summary>
Public Module TestDb
    ''' <summary>
    ''' sDbasepath and the other globals are shared, which is why tests run one at a time; a fresh
    ''' GUID in the folder name keeps every database apart.
    ''' </summary>
    Public Function new_database() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "fitest" & Guid.NewGuid.ToString("N"))
        sDbasepath = sFolder
        open_database()
        Return sFolder
    End Function

    ''' <summary>The type names of the boxes that answer_dialogs answered, each followed by "|".</summary>
    Public sAnswered As String

    ''' <summary>Answers each modal box (MsgBox and dialogs) that opens while the test runs.</summary>
    Public Function answer_dialogs(ByVal oAnswer As System.Windows.Forms.DialogResult) As System.Windows.Forms.Timer
        ' The timer is returned so the caller can dispose it in a Using block, which stops the
        ' answering.
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 200}
        ' sAnswered is reset on each call, so it lists only the boxes met during this use.
        sAnswered = ""
        AddHandler tmr.Tick, Sub()
                                 Dim oForms = System.Windows.Forms.Application.OpenForms
                                 For i As Integer = oForms.Count - 1 To 0 Step -1
                                     If oForms(i).Modal Then
                                         sAnswered &= oForms(i).GetType.Name & "|"
                                         oForms(i).DialogResult = oAnswer
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>Runs what prints, closes the modal boxes it opens and returns the previewed document.</summary>
    Public Function print_and_capture(ByVal oPrint As Action) As C1.C1PrintDocument.C1PrintDocument
        Dim oDoc As C1.C1PrintDocument.C1PrintDocument = Nothing
        ' The timer ticks while oPrint waits in the modal preview: it finds the C1PrintPreview in
        ' the form's controls, keeps its Document and cancels the form so that oPrint returns.
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 Dim oForms = System.Windows.Forms.Application.OpenForms
                                 For i As Integer = oForms.Count - 1 To 0 Step -1
                                     If oForms(i).Modal Then
                                         ' A stack walks every nested child control without
                                         ' recursion.
                                         Dim oStack As New Stack(Of System.Windows.Forms.Control)
                                         oStack.Push(oForms(i))
                                         Do While oStack.Count > 0
                                             Dim ctl = oStack.Pop()
                                             If TypeOf ctl Is C1.Win.C1PrintPreview.C1PrintPreview Then oDoc = CType(ctl, C1.Win.C1PrintPreview.C1PrintPreview).Document
                                             For Each child As System.Windows.Forms.Control In ctl.Controls
                                                 oStack.Push(child)
                                             Next
                                         Loop
                                         oForms(i).DialogResult = System.Windows.Forms.DialogResult.Cancel
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        oPrint()
        ' Disposing the timer stops it once printing has returned, and oDoc stays Nothing if no
        ' preview opened.
        tmr.Dispose()
        Return oDoc
    End Function

    ''' <summary>The texts of a document's page, its tables' cells included.</summary>
    Public Function page_text(ByVal oDoc As C1.C1PrintDocument.C1PrintDocument, ByVal iPage As Integer) As String
        Dim sText As String = ""
        ' Only RenderText items and table body cells are read, each followed by "|", with tables
        ' read row by row from left to right.
        For Each oItem In oDoc.Pages(iPage)
            If TypeOf oItem Is C1.C1PrintDocument.RenderText Then sText &= CType(oItem, C1.C1PrintDocument.RenderText).Text & "|"
            If TypeOf oItem Is C1.C1PrintDocument.RenderTable Then
                Dim oTable = CType(oItem, C1.C1PrintDocument.RenderTable)
                For r As Integer = 0 To oTable.Body.Rows.Count - 1
                    For c As Integer = 0 To oTable.Columns.Count - 1
                        sText &= oTable.Body.Cell(r, c).RenderText.Text & "|"
                    Next
                Next
            End If
        Next
        Return sText
    End Function

    ''' <summary>
    ''' Invokes a protected On… method of Control by name with an empty EventArgs by default, so the
    ''' control's own handlers run; the name must be a non-public instance method declared on
    ''' Control.
    ''' </summary>
    Public Sub raise(ByVal ctl As System.Windows.Forms.Control, ByVal sOn As String, Optional ByVal e As EventArgs = Nothing)
        GetType(System.Windows.Forms.Control).GetMethod(sOn, System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).Invoke(ctl, {If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>A mouse press and click on a grid's cell, scrolled into view, through the grid's own events.</summary>
    Public Sub click_cell(ByVal grd As FlexCell.Grid, ByVal iRow As Integer, ByVal iCol As Integer)
        Dim dgv As System.Windows.Forms.DataGridView = grd.Controls(0)
        ' Scrolling the row and column into first place brings the cell into view, so its display
        ' rectangle is not empty.
        dgv.FirstDisplayedScrollingRowIndex = iRow
        dgv.FirstDisplayedScrollingColumnIndex = iCol
        Dim rct As System.Drawing.Rectangle = dgv.GetCellDisplayRectangle(iCol, iRow, True)
        ' The press lands two pixels inside the cell's top-left corner and is followed by a plain
        ' Click.
        GetType(System.Windows.Forms.DataGridView).GetMethod("OnMouseDown", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).Invoke(dgv, {New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, rct.X + 2, rct.Y + 2, 0)})
        raise(dgv, "OnClick")
    End Sub

    ''' <summary>What typing into a box does: it gets the focus, takes the text, loses the focus.</summary>
    Public Sub type_in(ByVal ctl As System.Windows.Forms.Control, ByVal sText As String)
        ' Raising GotFocus and LostFocus directly runs the box's focus handlers even on a form
        ' that is never shown.
        raise(ctl, "OnGotFocus")
        ctl.Text = sText
        raise(ctl, "OnLostFocus")
    End Sub

    ''' <summary>
    ''' Fills a new DataTable from any SQL through WDABase; callers read whole rows or a single
    ''' value at Rows(0)(0).
    ''' </summary>
    Public Function rows(ByVal sSql As String) As DataTable
        Dim wda As New WDABase
        Dim dt As New DataTable
        wda.SQL = sSql
        wda.FillDataTable(dt)
        wda.Dispose()
        Return dt
    End Function
End Module
