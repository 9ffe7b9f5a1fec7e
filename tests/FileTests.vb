''' <summary>
''' Tests import and export of the chemical list through files. Each test writes its input to the
''' temp folder with WriteFile, passes the path straight to ReadCont or WriteSpreadData, and
''' compares the grid or the written file with the expected rows. Imports accept comma-separated
''' files with quoted fields, tab-separated .dta files, and files whose header block ends at "#end
''' of text". Reading into a list that already has rows asks before merging. Export is also run
''' through the menu, whose save dialog the harness answers.
''' </summary>
Public Class FileTests
    ''' <summary>
    ''' Six fields joined by |, the same form GridRows returns; Replace turns it into a
    ''' tab-separated line for the files.
    ''' </summary>
    Const Benzene As String = "Benzene|71-43-2|Chem Co|Shed|5 l|month"

    ''' <summary>
    ''' File.WriteAllLines replaces any earlier file of that name, so each test starts from its own
    ''' content.
    ''' </summary>
    Private Function WriteFile(ByVal strName As String, ByVal ParamArray lines() As String) As String
        Dim strPath As String = IO.Path.Combine(IO.Path.GetTempPath(), strName)
        IO.File.WriteAllLines(strPath, lines)
        Return strPath
    End Function

    <Fact>
    Public Sub ImportCsvSkipsRepeatsAndMendsFields()
        FirstStart()
        ' After the header come a field with a quoted comma, one with doubled quotes beside an
        ' empty CAS number and the period fortnight, an exact repeat of the first row, and a
        ' 51-character name.
        Dim strFile As String = WriteFile("chems.csv",
            "Name,CASNo,Manufacturer,Location,Quantity,Per Unit",
            "Acetone,67-64-1,""Acme, Inc."",Lab B,2 l,week",
            """Paint """"Red"""""",,Brush Co,Store,1 can,fortnight",
            "Acetone,67-64-1,""Acme, Inc."",Lab B,2 l,week",
            New String("y"c, 51) & ",1-1-1,Mfg,Loc,3 kg,day")
        Run(Sub(f)
                f.ReadCont(strFile)
                ' Quotes are stripped and "" becomes ", fortnight turns into day, the repeated
                ' Acetone row is left out, and the long name is cut to 50 characters.
                Assert.Equal({"Acetone|67-64-1|Acme, Inc.|Lab B|2 l|week", "Paint ""Red""||Brush Co|Store|1 can|day",
                              New String("y"c, 50) & "|1-1-1|Mfg|Loc|3 kg|day"}, GridRows(f))
            End Sub)
        ' The count is of rows listed: 3 of the 4 data rows.
        Assert.Equal({"3 items listed."}, Shown)
    End Sub

    <Fact>
    Public Sub ImportDtaThenMergeAnOshaFile()
        FirstStart()
        ' The .dta file is one tab-separated row with no header line.
        Dim strDta As String = WriteFile("chems.dta", Benzene.Replace("|", vbTab))
        ' The text before "#end of text" is skipped. The Salt row is comma-separated, and its
        ' "1,000 lb" still stays a single Quantity field in the grid.
        Dim strOsha As String = WriteFile("plan.txt", "OSHA", "The site's hazard plan.", "#end of text",
            "Name" & vbTab & "CASNo" & vbTab & "Manufacturer" & vbTab & "Location" & vbTab & "Quantity" & vbTab & "Per Unit",
            Benzene.Replace("|", vbTab), "Salt,7647-14-5,Mine Co,Store,1,000 lb,year")
        Run(Sub(f)
                f.ReadCont(strDta)
                Assert.Equal({Benzene}, GridRows(f))
                ' The list already holds Benzene, so this read asks to merge. Yes, the second
                ' answer given to Run, allows it, and the repeated Benzene row is skipped, leaving
                ' 1 added.
                f.ReadCont(strOsha)
                Assert.Equal({Benzene, "Salt|7647-14-5|Mine Co|Store|1,000 lb|year"}, GridRows(f))
            End Sub, DialogResult.OK, DialogResult.Yes)
        Assert.Equal({"1 items listed.", "Chemicals already exist, are you sure you want to merge the selected file with the existing chemicals?",
                      "1 items were added."}, Shown)
    End Sub

    <Fact>
    Public Sub ExportWritesAQuotedCsv()
        FirstStart()
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "export.csv")
        ' Deleting first lets the check after the empty export prove that no file was written.
        IO.File.Delete(strFile)
        Run(Sub(f)
                f.WriteSpreadData(strFile)
                Assert.False(IO.File.Exists(strFile))
                AddChems(f, "Paint ""Red""||Brush Co|Store|1 can|day")
                f.WriteSpreadData(strFile)
                ' Exported through the dialog to the same file, then a chemical is added and the
                ' next export is cancelled.
                f.sfdSave.FileName = strFile
                ' The save dialog is answered OK and writes to the preset name. The second menu
                ' export gets Cancel, so the file keeps only the one chemical.
                f.mnuSpread.PerformClick()
                AddChems(f, Acetone)
                f.mnuSpread.PerformClick()
            End Sub, DialogResult.OK, DialogResult.OK, DialogResult.Cancel)
        Assert.Equal({"There is no data to export!", "DialogForm: Export to Spreadsheet", "DialogForm: Export to Spreadsheet"}, Shown)
        ' The header uses ", " between names. Each data field is quoted, inner quotes are doubled,
        ' and the empty CAS number is written as "".
        Assert.Equal({"Name, CASNo., Manufacturer, Location, Quantity, Per Unit", """Paint """"Red"""""","""",""Brush Co"",""Store"",""1 can"",""day"""},
                     IO.File.ReadAllLines(strFile))
    End Sub
End Class
