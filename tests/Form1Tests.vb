<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The program's jobs, run on Form1 under Mono with an X server.</summary>
Public Class Form1Tests

    ''' <summary>
    ''' The timer must start before Invoke, because Invoke blocks until the main form closes; its
    ''' Tick then runs inside the message loop that Sub Main starts.
    ''' </summary>
    <Fact>
    Public Sub StartShowsForm1AsMainFormAndEndsWhenItCloses()
        Dim shown As Form = Nothing
        Dim rows As Integer
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                   ' Stopping first makes the handler run once.
                                   timer.Stop()
                                   shown = Application.OpenForms(0)
                                   rows = GridOf(shown).Rows.Count
                                   ' Closing the main form ends Sub Main, so Invoke returns and
                                   ' the asserts below run.
                                   shown.Close()
                               End Sub
        timer.Start()
        ' Sub Main, which the compiler supplies for My.MyApplication, returns once the main form closes.
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        Assert.IsType(Of Form1)(shown)
        Assert.Equal("Standard WinGrid Test", shown.Text)
        ' 13 is the same customer count that the Load test checks row by row.
        Assert.Equal(13, rows)
    End Sub

    <Fact>
    Public Sub LoadListsThe13CustomersInSixColumns()
        Using form As New Form1()
            form.Show()
            Dim grid As UltraGrid = GridOf(form)
            Assert.Equal({"CustomerID", "CompanyName", "ContactName", "Address", "City", "Country"},
                         grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(column) column.HeaderText))
            Assert.Equal(13, grid.Rows.Count)
            Assert.Equal("ALFKI", grid.Rows(0).Cells(0).Value)
            Assert.Equal("CENTC", grid.Rows(12).Cells(0).Value)
            Assert.False(grid.RowHeadersVisible)
            ' ApplyLayout copies the override's SelectedRowAppearance.BackColor into
            ' DefaultCellStyle, so the form's chosen colour shows up here.
            Assert.Equal(Color.FromArgb(255, 255, 192), grid.DefaultCellStyle.SelectionBackColor)
        End Using
    End Sub

    <Fact>
    Public Sub CustomerIDIsThePrimaryKey()
        Using form As New Form1()
            form.Show()
            ' DataSource gives back the DataSet exactly as it was set, not the first table that
            ' the DataGridView is bound to, so the cast works.
            Dim table As DataTable = DirectCast(GridOf(form).DataSource, DataSet).Tables("Customers")
            Assert.Equal("CustomerID", table.PrimaryKey.Single().ColumnName)
            ' A second row with the key ALFKI breaks the primary key constraint.
            Assert.Throws(Of ConstraintException)(Sub() table.Rows.Add("ALFKI"))
        End Using
    End Sub

    <Fact>
    Public Sub MouseDownOnACellSelectsThatRowAloneAndReportsOne()
        Using form As New Form1()
            form.Show()
            Dim grid As UltraGrid = GridOf(form)
            ' The press lands on column 1, row 2, and then on column 3, row 5; each returns the
            ' text of the message box that the form shows.
            Assert.Equal("1", MouseDownOn(grid, 1, 2))
            Assert.Equal("1", MouseDownOn(grid, 3, 5))
            ' The second press replaces the first selection rather than adding to it.
            Assert.Equal({5}, grid.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(row) row.Index))
            Assert.Same(grid.Rows(5).Cells(3), grid.CurrentCell)
            ' CellClickAction.RowSelect makes ApplyLayout set the grid read-only, so the press
            ' enters no edit mode.
            Assert.False(grid.IsCurrentCellInEditMode)
            ' SelectType.Single: neither Ctrl nor Shift adds a second row.
            Assert.False(grid.MultiSelect)
        End Using
    End Sub

    <Fact>
    Public Sub MouseDownOnAHeaderShowsNoMessageAndKeepsSelectionAndActiveCell()
        Using form As New Form1()
            form.Show()
            Dim grid As UltraGrid = GridOf(form)
            MouseDownOn(grid, 1, 2)
            ' Row -1 is the header, so the hit test is not a Cell, UltraGridCell stays Nothing and
            ' the form shows no message.
            Assert.Null(MouseDownOn(grid, 4, -1))
            ' The selection and active cell from the press on row 2 are kept.
            Assert.Equal({2}, grid.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(row) row.Index))
            Assert.Same(grid.Rows(2).Cells(1), grid.CurrentCell)
        End Using
    End Sub

    Private Shared Function GridOf(ByVal form As Form) As UltraGrid
        Return DirectCast(form.Controls("UltraGrid1"), UltraGrid)
    End Function

    ''' <summary>
    ''' Presses the left button over the middle of the grid's cell (column, row); row -1 is the
    ''' header. Closes the message box that this shows and returns its text, or Nothing if none shows.
    ''' </summary>
    Private Shared Function MouseDownOn(ByVal grid As UltraGrid, ByVal column As Integer, ByVal row As Integer) As String
        Dim message As String = Nothing
        ' The Tick runs inside the modal message box's own loop, so the Invoke below returns only
        ' after the handler closes the box.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms
                                       If Not TypeOf box Is Form1 Then
                                           ' Mono's message box keeps its text in this field.
                                           message = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                                           box.Close()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        ' With cutOverflow False this is the whole cell; for X 100 and width 80 the press lands at
        ' x 100 + 80 \ 2 = 140.
        Dim cell As Rectangle = grid.GetCellDisplayRectangle(column, row, False)
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)
        ' OnMouseDown is Protected, so it is called by reflection; virtual dispatch still reaches
        ' UltraGrid's override.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {press})
        ' Disposing the timer stops it from ticking during later presses.
        timer.Dispose()
        Return message
    End Function
End Class
