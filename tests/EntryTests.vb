Imports System.Reflection

Public Class EntryTests
    <Fact>
    Public Sub AddRefusesAnEmptyNameAndADuplicateAndCutsLongFields()
        ' With the HazDB folder removed, the test begins with no saved list.
        FirstStart()
        Run(Sub(f)
                AddChems(f, Acetone)
                Assert.Equal({Acetone}, GridRows(f))
                Assert.True(f.HazPlanDataGridView.Rows(0).Selected)
                ' The three rows are refused or mended in turn: an empty name, a repeat of
                ' Acetone, and a 51-character name. The checks below show the last one is still
                ' added, cut to 50 characters, and becomes the selected row.
                AddChems(f, "|1-1-1||||day", Acetone, New String("x"c, 51) & "|1-1-1||||day")
                Assert.Equal({Acetone, New String("x"c, 50) & "|1-1-1||||day"}, GridRows(f))
                Assert.True(f.HazPlanDataGridView.Rows(1).Selected)
            End Sub)
        ' The harness records one message box per refused or mended row, in the order they opened.
        Assert.Equal({"Please enter chemical name!", "Duplicate entries are not allowed!", "Exceeded allowed number of characters!"}, Shown)
    End Sub

    <Fact>
    Public Sub UpdateDeleteAndClear()
        FirstStart()
        Run(Sub(f)
                AddChems(f, Acetone, Toluene)
                f.txtLoc.Text = "Store"
                ' Update writes the fields back to the selected row, Toluene, the last one added,
                ' so its location changes from Shed to Store.
                f.btnUpdate.PerformClick()
                Assert.Equal({Acetone, "Toluene|108-88-3|Chem Co|Store|5 l|month"}, GridRows(f))
                ' Delete asks first; the OK passed to Run confirms it, and the message names the
                ' chemical.
                f.btnDelete.PerformClick()
                Assert.Equal({Acetone}, GridRows(f))
                ' DataTable.Select() leaves out deleted rows, so this checks that the row is gone
                ' from the data set as well as the grid.
                Assert.Equal(1, f.dsHaz.Tables("HazPlan").Select().Length)
                Assert.True(f.HazPlanDataGridView.Rows(0).Selected)
                ' After the delete, the remaining row is selected and its values fill the fields.
                Assert.Equal(Acetone, Fields(f))
                f.btnClear.PerformClick()
                ' Clear empties each text field, while the unit box is left at day.
                Assert.Equal("|||||day", Fields(f))
            End Sub, DialogResult.OK)
        Assert.Equal({"This chemical is going to be deleted: Toluene"}, Shown)
    End Sub

    <Fact>
    Public Sub ClickAndUpDownKeysLoadTheRow()
        FirstStart()
        Run(Sub(f)
                AddChems(f, Acetone, Toluene)
                f.btnClear.PerformClick()
                Dim grid As DataGridView = f.HazPlanDataGridView
                ' Column 1 is the Name cell of the first row, since column 0 is hidden; the clicks
                ' land 5 pixels inside it.
                Dim rect As Drawing.Rectangle = grid.GetCellDisplayRectangle(1, 0, False)
                Dim args As New MouseEventArgs(MouseButtons.Left, 1, rect.X + 5, rect.Y + 5, 0)
                ' The grid's protected handlers are called by reflection in the order a double
                ' click raises them, twice down, up and click.
                For Each strOn As String In {"OnMouseDown", "OnMouseUp", "OnClick", "OnMouseDown", "OnMouseUp", "OnClick"}
                    GetType(DataGridView).GetMethod(strOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {args})
                Next
                ' The clicked row is loaded into the fields without the cell being opened for
                ' editing.
                Assert.False(grid.IsCurrentCellInEditMode)
                Assert.Equal(Acetone, Fields(f))
                Dim onKeyDown As MethodInfo = GetType(DataGridView).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
                ' Down moves to Toluene and loads it into the fields; Up goes back to Acetone.
                onKeyDown.Invoke(grid, {New KeyEventArgs(Keys.Down)})
                Assert.Equal(Toluene, Fields(f))
                onKeyDown.Invoke(grid, {New KeyEventArgs(Keys.Up)})
                Assert.Equal(Acetone, Fields(f))
            End Sub)
        ' Neither clicks nor keys opened any message box.
        Assert.Empty(Shown)
    End Sub
End Class
