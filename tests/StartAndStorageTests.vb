<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartAndStorageTests
    <Fact>
    Public Sub FirstStartMakesTheFileAndShowsAnEmptyList()
        FirstStart()
        Run(Sub(f)
                ' On a first start the database file already exists by the time the window is up.
                Assert.True(IO.File.Exists(DBFile))
                ' The HazPlan table has a HazplanID column ahead of the six fields, and the grid
                ' headers differ from those column names.
                Assert.Equal({"HazplanID", "Name", "CASNo", "Manufacturer", "Location", "Quantity", "Per Unit"},
                             f.dsHaz.Tables("HazPlan").Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
                Assert.Equal({"Name", "CAS No.", "Manufacturer", "Location", "Amount used", "Period"},
                             f.HazPlanDataGridView.Columns.Cast(Of DataGridViewColumn).Skip(1).Select(Function(c) c.HeaderText))
                ' Column 0 holds the ID and is hidden, which is why GridRows reads cells 1 to 6.
                Assert.False(f.HazPlanDataGridView.Columns(0).Visible)
                Assert.Equal(0, f.HazPlanDataGridView.RowCount)
                Assert.True(f.Visible)
            End Sub)
        ' The bytes are kept to show that a second start with no changes leaves the file as it
        ' was.
        Dim bytFile() As Byte = IO.File.ReadAllBytes(DBFile)
        Run(Sub(f) Assert.Equal(0, f.HazPlanDataGridView.RowCount))
        Assert.Equal(bytFile, IO.File.ReadAllBytes(DBFile))
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub OkSavesTheListForTheNextStart()
        FirstStart()
        Run(Sub(f)
                AddChems(f, Acetone, Toluene)
                f.btnOK.PerformClick()
            End Sub)
        Assert.Empty(Shown)
        Run(Sub(f)
                Assert.Equal({Acetone, Toluene}, GridRows(f))
                ' The IDs in cell 0 are numbered 1 and 2 in the order the rows were added to the
                ' new file.
                Assert.Equal({1, 2}, f.HazPlanDataGridView.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells(0).Value)))
            End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWithChangesAsksYesNoOrCancel()
        FirstStart()
        Run(Sub(f)
                AddChems(f, Acetone)
                ' The first close gets Cancel and the form stays open; the second gets No and
                ' closes without saving, so two questions are recorded.
                f.Close()
                Assert.False(f.IsDisposed)
                f.Close()
            End Sub, DialogResult.Cancel, DialogResult.No)
        Assert.Equal(2, Shown.Count)
        Assert.Equal("The chemical list has changed, do you want to save your changes?", Shown(0))
        Run(Sub(f)
                ' Nothing was saved after the No answer.
                Assert.False(f.AreThereRows(""))
                AddChems(f, Acetone)
                ' Yes saves on close, as the next Run shows.
                f.Close()
            End Sub, DialogResult.Yes)
        Run(Sub(f)
                Assert.True(f.AreThereRows(""))
                Assert.Equal({Acetone}, GridRows(f))
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutOpensAndCloses()
        ' No FirstStart is needed here: the About box shows "About " followed by the application's
        ' title, Chemical List.
        Run(Sub(f) f.mnuAbout.PerformClick())
        Assert.Equal({"frmAbout: About Chemical List"}, Shown)
    End Sub
End Class
