''' <summary>
''' Tests printing. The list is turned into text by ChemInfoToString, stored in
''' formCollect.g_strTemp and read back a line at a time with getOneLine. The preview and print menu
''' items are also run, with the harness answering their dialogs. The tests check the lines for an
''' empty and for a saved list, that a preview keeps rows not yet saved, and that printing after a
''' preview produces output.
''' </summary>
Public Class PrintTests
    <Fact>
    Public Sub PrintTextComesLineByLine()
        FirstStart()
        Dim lstLines As New List(Of String)
        ' Two Runs reuse readLines, and both append to lstLines, which is why it is cleared
        ' between them.
        Dim readLines = Sub(f As frmChem)
                            f.TransferChemsFromGrid()
                            formCollect.g_strTemp = f.ChemInfoToString()
                            Dim strLine As String = ""
                            ' The True call only moves the read position back to the start of
                            ' g_strTemp.
                            formCollect.getOneLine(True, strLine)
                            While formCollect.getOneLine(False, strLine)
                                lstLines.Add(strLine)
                            End While
                            ' When no line is left, getOneLine returns False and sets strLine to
                            ' "", so the loop always ends on an empty line.
                            Assert.Equal("", strLine)
                        End Sub
        Run(readLines)
        Assert.Equal({"No chemicals to list"}, lstLines)
        Run(Sub(f)
                AddChems(f, Acetone, Toluene)
                ' OK saves the list, so the next Run starts with both chemicals.
                f.btnOK.PerformClick()
            End Sub)
        lstLines.Clear()
        Run(readLines)
        ' Each chemical gives five lines and a dashed line, quantity and period being joined by "
        ' Per  ". One more dashed line closes the list.
        Assert.Equal({"Chemical name = Acetone", "CAS number = 67-64-1", "Manufacturer = Acme", "Location = Lab B", "2 l  Per  week", "   --------------",
                      "Chemical name = Toluene", "CAS number = 108-88-3", "Manufacturer = Chem Co", "Location = Shed", "5 l  Per  month", "   --------------",
                      "   --------------"}, lstLines)
    End Sub

    <Fact>
    Public Sub PreviewKeepsAnUnsavedAdd()
        FirstStart()
        Run(Sub(f)
                AddChems(f, Acetone)
                f.mnuPPreview.PerformClick()
                Assert.Equal({Acetone}, GridRows(f))
                ' The unsaved row is still counted after the preview closes.
                Assert.True(f.AreThereRows(""))
            End Sub)
        ' The preview dialog's title is empty, so only its type name and ": " are recorded.
        Assert.Equal({"PrintPreviewDialog: "}, Shown)
    End Sub

    <Fact>
    Public Sub PrintAfterPreviewReachesThePrinter()
        FirstStart()
        Dim strFile As String = IO.Path.GetDirectoryName(DBFile) & "/printed.ps"
        Run(Sub(f)
                AddChems(f, Acetone)
                f.mnuPPreview.PerformClick()
                ' Set only now: a preview's status dialog would ask for the file's name.
                f.pdChem.PrinterSettings.PrintToFile = True
                f.pdChem.PrinterSettings.PrintFileName = strFile
                ' The print dialog is answered OK, and with PrintToFile set the output is written
                ' to printed.ps in the HazDB folder.
                f.mnuPrintChem.PerformClick()
            End Sub)
        Assert.Equal({"PrintPreviewDialog: ", "DialogForm: Print"}, Shown)
        Assert.True(IO.File.Exists(strFile))
    End Sub
End Class
