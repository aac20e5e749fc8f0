' Stands in for the FlexCell.Grid control (a third-party grid not available here): a Panel
' holding a DataGridView, with only the members fi uses. Row 0 and column 0 are the fixed header
' row and column; a width or height of 0 hides a column or row; other cells the user can edit.
Imports System.Collections.Generic

Namespace Global.FlexCell

    Public Enum SortEnum
        Ascending
    End Enum

    Public Enum AlignmentEnum
        LeftCenter
        CenterCenter
    End Enum

    Public Enum ScrollBarsEnum
        None
        Horizontal
        Vertical
        Both
    End Enum

    Public Class Grid
        Inherits Panel

        Private ReadOnly dgv As New DataGridView
        Private iMouseRow As Integer = -1
        Private iMouseCol As Integer = -1
        Private bExtend As Boolean
        Private bFocusRect As Boolean = True

        ' Raised once, when the grid is first shown.
        Public Event Load As EventHandler
        Public Property CheckedImage As Bitmap
        Public Property UncheckedImage As Bitmap
        ' When True a click on a cell of row 0 sorts the rows below by that column.
        Public Property AllowUserSort As Boolean

        Public Sub New()
            With dgv
                .Dock = DockStyle.Fill
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .MultiSelect = False
                .BackgroundColor = SystemColors.Window
            End With
            AddHandler dgv.MouseDown, AddressOf Dgv_MouseDown
            AddHandler dgv.Click, Sub(s, e) OnClick(e)
            AddHandler dgv.MouseClick, Sub(s, e) OnMouseClick(e)
            AddHandler dgv.CellMouseClick, AddressOf Dgv_CellMouseClick
            AddHandler dgv.CellPainting, AddressOf Dgv_CellPainting
            Controls.Add(dgv)
            Cols = 5
            Rows = 10
        End Sub

        ' Number of rows, the fixed row 0 included. Growing or shrinking keeps the other cells.
        Public Property Rows As Integer
            Get
                Return dgv.RowCount
            End Get
            Set(value As Integer)
                Commit()
                ' Mono's grid keeps a current cell that the new size leaves out, and fails on it later.
                If dgv.CurrentCellAddress.Y >= value Then dgv.CurrentCell = Nothing
                dgv.RowCount = value
                If value > 0 Then
                    With dgv.Rows(0)
                        Fixed(.DefaultCellStyle)
                        .ReadOnly = True
                    End With
                End If
            End Set
        End Property

        ' Number of columns, the fixed column 0 included.
        Public Property Cols As Integer
            Get
                Return dgv.ColumnCount
            End Get
            Set(value As Integer)
                Commit()
                If dgv.CurrentCellAddress.X >= value Then dgv.CurrentCell = Nothing
                dgv.ColumnCount = value
                For Each c As DataGridViewColumn In dgv.Columns
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                If value > 0 Then
                    With dgv.Columns(0)
                        Fixed(.DefaultCellStyle)
                        .ReadOnly = True
                    End With
                End If
                Arrange()
            End Set
        End Property

        Private Sub Fixed(st As DataGridViewCellStyle)
            st.BackColor = SystemColors.Control
            st.SelectionBackColor = SystemColors.Control
            st.SelectionForeColor = SystemColors.ControlText
        End Sub

        Public Function Cell(row As Integer, col As Integer) As Cell
            Return New Cell(dgv(col, row))
        End Function

        Public Function Column(col As Integer) As Column
            Return New Column(Me, dgv.Columns(col))
        End Function

        Public Function Row(index As Integer) As Row
            Return New Row(dgv, dgv.Rows(index))
        End Function

        Public Function Range(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer) As Range
            Dim cells As New List(Of DataGridViewCell)
            For r As Integer = Math.Max(0, Math.Min(row1, row2)) To Math.Min(dgv.RowCount - 1, Math.Max(row1, row2))
                For c As Integer = Math.Max(0, Math.Min(col1, col2)) To Math.Min(dgv.ColumnCount - 1, Math.Max(col1, col2))
                    cells.Add(dgv(c, r))
                Next
            Next
            Return New Range(cells)
        End Function

        Public Sub RemoveItem(row As Integer)
            Commit()
            dgv.Rows.RemoveAt(row)
        End Sub

        ' The row and column under the last mouse press, -1 when it was not on a cell.
        Public ReadOnly Property MouseRow As Integer
            Get
                Return iMouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol As Integer
            Get
                Return iMouseCol
            End Get
        End Property

        ' The last visible column stretches to the grid's right edge.
        Public Property ExtendLastCol As Boolean
            Get
                Return bExtend
            End Get
            Set(value As Boolean)
                bExtend = value
                Arrange()
            End Set
        End Property

        Public Property DisplayFocusRect As Boolean
            Get
                Return bFocusRect
            End Get
            Set(value As Boolean)
                bFocusRect = value
                dgv.Invalidate()
            End Set
        End Property

        Public Shadows Property DefaultFont As Font
            Get
                Return dgv.DefaultCellStyle.Font
            End Get
            Set(value As Font)
                dgv.DefaultCellStyle.Font = value
            End Set
        End Property

        Public Property ScrollBars As ScrollBarsEnum
            Get
                Return CType(dgv.ScrollBars, ScrollBarsEnum)
            End Get
            Set(value As ScrollBarsEnum)
                dgv.ScrollBars = CType(value, System.Windows.Forms.ScrollBars)
            End Set
        End Property

        Friend Sub Arrange()
            Dim last As DataGridViewColumn = Nothing
            For Each c As DataGridViewColumn In dgv.Columns
                If c.Visible Then last = c
                If c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill Then
                    c.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    c.MinimumWidth = 5
                    If c.Tag IsNot Nothing Then c.Width = CInt(c.Tag)
                End If
            Next
            ' The last column takes the rest of the grid's width, but not less than the width set for it.
            If bExtend AndAlso last IsNot Nothing Then
                If last.Tag IsNot Nothing Then last.MinimumWidth = CInt(last.Tag)
                last.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End If
        End Sub

        ' Puts rows 1 and on in ascending text order of one column; row 0 stays where it is and
        ' rows with equal text keep their order.
        Friend Sub SortBy(col As Integer)
            Commit()
            Dim n As Integer = dgv.RowCount - 1
            Dim vals(n)() As Object, styles(n)() As DataGridViewCellStyle, heights(n) As Integer, shown(n) As Boolean
            Dim order As New List(Of Integer)
            For r As Integer = 1 To n
                vals(r) = New Object(dgv.ColumnCount - 1) {}
                styles(r) = New DataGridViewCellStyle(dgv.ColumnCount - 1) {}
                For c As Integer = 0 To dgv.ColumnCount - 1
                    vals(r)(c) = dgv(c, r).Value
                    If dgv(c, r).HasStyle Then styles(r)(c) = dgv(c, r).Style
                Next
                heights(r) = dgv.Rows(r).Height
                shown(r) = dgv.Rows(r).Visible
                order.Add(r)
            Next
            order.Sort(Function(a, b)
                           Dim k As Integer = String.Compare("" & vals(a)(col), "" & vals(b)(col), StringComparison.CurrentCulture)
                           Return If(k <> 0, k, a.CompareTo(b))
                       End Function)
            For r As Integer = 1 To n
                Dim src As Integer = order(r - 1)
                For c As Integer = 0 To dgv.ColumnCount - 1
                    dgv(c, r).Value = vals(src)(c)
                    dgv(c, r).Style = styles(src)(c)
                Next
                dgv.Rows(r).Height = heights(src)
                dgv.Rows(r).Visible = shown(src)
            Next
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            RaiseEvent Load(Me, EventArgs.Empty)
        End Sub

        ' FlexCell's grid holds the focus itself, so it loses the focus when the focus leaves it;
        ' here the focus is on the DataGridView inside.
        Protected Overrides Sub OnLeave(e As EventArgs)
            MyBase.OnLeave(e)
            OnLostFocus(e)
        End Sub

        ' Ends the user's typing in a cell, so the cell's Text holds what was typed.
        Private Sub Commit()
            If dgv.IsCurrentCellInEditMode Then dgv.EndEdit()
        End Sub

        Private Sub Dgv_MouseDown(sender As Object, e As MouseEventArgs)
            ' Under Mono the grid can miss the keyboard focus after an edit ended elsewhere.
            If Not dgv.Focused AndAlso Not dgv.IsCurrentCellInEditMode Then dgv.Focus()
            Dim hit As DataGridView.HitTestInfo = dgv.HitTest(e.X, e.Y)
            If hit.Type = DataGridViewHitTestType.Cell Then
                iMouseRow = hit.RowIndex
                iMouseCol = hit.ColumnIndex
            Else
                iMouseRow = -1
                iMouseCol = -1
            End If
            OnMouseDown(e)
        End Sub

        Private Sub Dgv_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
            If AllowUserSort AndAlso e.RowIndex = 0 AndAlso e.ColumnIndex >= 0 Then SortBy(e.ColumnIndex)
        End Sub

        ' Leaves out the focus rectangle when DisplayFocusRect is False, and draws wrapped text
        ' on several lines (Mono's own painting keeps a centred cell to one line).
        Private Sub Dgv_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim parts As DataGridViewPaintParts = e.PaintParts
            If Not bFocusRect Then parts = parts And Not DataGridViewPaintParts.Focus
            Dim wrap As Boolean = e.CellStyle.WrapMode = DataGridViewTriState.True AndAlso Not dgv(e.ColumnIndex, e.RowIndex).IsInEditMode
            If wrap Then parts = parts And Not DataGridViewPaintParts.ContentForeground
            Dim bImage As Boolean = dgv(e.ColumnIndex, e.RowIndex).Tag IsNot Nothing
            If parts = e.PaintParts AndAlso Not bImage Then Return
            e.Paint(e.ClipBounds, parts)
            ' A cell given an image by SetImage shows a small red mark in place of the picture.
            If bImage Then e.Graphics.FillEllipse(Brushes.Red, e.CellBounds.X + 3, e.CellBounds.Y + (e.CellBounds.Height - 9) \ 2, 9, 9)
            If wrap Then
                Dim fore As Color = If((e.State And DataGridViewElementStates.Selected) <> 0, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor)
                Dim flags As TextFormatFlags = TextFormatFlags.WordBreak Or TextFormatFlags.VerticalCenter Or
                    If(e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter, TextFormatFlags.HorizontalCenter, TextFormatFlags.Left)
                TextRenderer.DrawText(e.Graphics, "" & e.FormattedValue, e.CellStyle.Font, Rectangle.Inflate(e.CellBounds, -2, -1), fore, flags)
            End If
            e.Handled = True
        End Sub
    End Class

    Public Class Cell
        Private ReadOnly c As DataGridViewCell

        Friend Sub New(cell As DataGridViewCell)
            c = cell
        End Sub

        Public Property Text As String
            Get
                Return If(c.Value Is Nothing, "", c.Value.ToString())
            End Get
            Set(value As String)
                If c.IsInEditMode Then c.DataGridView.EndEdit()
                c.Value = value
            End Set
        End Property

        Public Property WrapText As Boolean
            Get
                Return c.InheritedStyle.WrapMode = DataGridViewTriState.True
            End Get
            Set(value As Boolean)
                c.Style.WrapMode = If(value, DataGridViewTriState.True, DataGridViewTriState.False)
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return c.InheritedStyle.Font.Bold
            End Get
            Set(value As Boolean)
                Dim f As Font = c.InheritedStyle.Font
                c.Style.Font = New Font(f, If(value, f.Style Or FontStyle.Bold, f.Style And Not FontStyle.Bold))
            End Set
        End Property

        ' The grid holds no images: a cell given a key shows a small mark; "" takes it away.
        Public Sub SetImage(key As String)
            c.Tag = If(key = "", Nothing, key)
            If c.DataGridView IsNot Nothing Then c.DataGridView.InvalidateCell(c)
        End Sub
    End Class

    Public Class Column
        Private ReadOnly g As Grid
        Private ReadOnly col As DataGridViewColumn

        Friend Sub New(grid As Grid, column As DataGridViewColumn)
            g = grid
            col = column
        End Sub

        ' Width in pixels; 0 hides the column and keeps its cells.
        Public Property Width As Integer
            Get
                Return If(col.Visible, col.Width, 0)
            End Get
            Set(value As Integer)
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                col.Visible = value > 0
                If value > 0 Then
                    col.Width = value
                    col.Tag = value
                End If
                g.Arrange()
            End Set
        End Property

        Public Property Alignment As AlignmentEnum
            Get
                Return If(col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter, AlignmentEnum.CenterCenter, AlignmentEnum.LeftCenter)
            End Get
            Set(value As AlignmentEnum)
                col.DefaultCellStyle.Alignment = If(value = AlignmentEnum.CenterCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleLeft)
            End Set
        End Property

        Public Sub Sort(order As SortEnum)
            g.SortBy(col.Index)
        End Sub
    End Class

    Public Class Row
        Private ReadOnly dgv As DataGridView
        Private ReadOnly r As DataGridViewRow

        Friend Sub New(grid As DataGridView, row As DataGridViewRow)
            dgv = grid
            r = row
        End Sub

        ' Height in pixels; 0 hides the row and keeps its cells.
        Public Property Height As Integer
            Get
                Return If(r.Visible, r.Height, 0)
            End Get
            Set(value As Integer)
                r.Visible = value > 0
                If value > 0 Then r.Height = value
            End Set
        End Property

        ' Fits the row's height to its cells' text.
        Public Sub AutoFit()
            dgv.AutoResizeRow(r.Index, DataGridViewAutoSizeRowMode.AllCells)
        End Sub
    End Class

    Public Class Range
        Private ReadOnly cells As List(Of DataGridViewCell)

        Friend Sub New(list As List(Of DataGridViewCell))
            cells = list
        End Sub

        Public Sub ClearText()
            For Each c As DataGridViewCell In cells
                If c.IsInEditMode Then c.DataGridView.EndEdit()
                c.Value = Nothing
            Next
        End Sub

        ' Clears the text and the cell formats (font, wrapping).
        Public Sub ClearAll()
            ClearText()
            For Each c As DataGridViewCell In cells
                c.Style = Nothing
            Next
        End Sub
    End Class

End Namespace
