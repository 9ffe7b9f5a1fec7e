' Keeps a list of chemicals in a Jet .mdb file (HazPlan.mdb in a HazDB folder under the user's
' documents folder) and lets the user edit it through a data-bound grid and a set of text boxes.
' On load the folder, the file and its HazPlan table are created if missing; the table is then
' filled into the dataset dsHaz and bound to the grid, and the shared ID counter is seeded from
' the highest ID found. Adding, updating, deleting and importing tab- or comma-separated files
' change only the in-memory table. ReWriteDataBase empties the file's table and inserts every
' remaining row, and it runs before export, printing, preview and an accepted close. The grid's
' hidden first column holds each row's ID, which most lookups compare against, while several field
' arrays and flags carry the remembered row and the change state from one event handler to the
' next.
Imports ADODB
Imports ADOX
Imports System.IO
Imports System.Text
Imports System.Data.OleDb
Imports System.Drawing.Printing


Public Class frmChem

    ''' <summary>
    ''' HazplanID of the row last copied into the text boxes, set by ShowCommon and
    ''' TransferTextFromGridRow and compared by FindHighlightedRowNum.
    ''' </summary>
    Private g_intEditRowNum As Integer = 0
    ''' <summary>
    ''' Starts at 0 and is compared, together with g_intEditRowNum, against a row's ID in
    ''' FindHighlightedRowNum.
    ''' </summary>
    Private g_intIDOnOK As Integer = 0
    ''' <summary>
    ''' The six visible values (Name, CAS, Manufacturer, Location, Quantity, Per Unit) of the last
    ''' remembered grid row, filled by KeepRowID. ReturnToRow finds the row again by these values
    ''' rather than by ID, because IDs can change after the table is reloaded from the file.
    ''' </summary>
    Private g_strArrayRowInfo() As String = {"", "", "", "", "", ""}
    ''' <summary>
    ''' Collection of ChemInfo values keyed by the ID as text, rebuilt from the grid by
    ''' TransferChemsFromGrid and read by ChemInfoToString and the spreadsheet export;
    ''' Collection.Add throws on a repeated key, so every key must be distinct.
    ''' </summary>
    Friend colChem As New Collection
    ''' <summary>
    ''' Seven slots: index 0 is never touched, and indexes 1 to 6 hold Name through Per Unit as
    ''' copied by ExchangeRowInfo.
    ''' </summary>
    Private g_strInfoSave() As String = {"", "", "", "", "", "", ""}
    Friend g_blnDupeMessageShown As Boolean = False
    ''' <summary>
    ''' Set by add, update, delete and import. Together with dsHaz.HasChanges it decides whether
    ''' ReWriteDataBase writes anything, and it makes closing without OK ask whether to save.
    ''' </summary>
    Private g_blnChangesMade As Boolean = False
    ''' <summary>
    ''' True after MessageCommon has reported a field over 50 characters; while it is set,
    ''' ShowDefaultText leaves the five text boxes alone, and CheckLengthEntries clears it again
    ''' when it finishes.
    ''' </summary>
    Private g_blnTooLongError As Boolean = False
    ''' <summary>
    ''' SetAdds will not enable Add while this equals "delete"; add, update and delete each reset it
    ''' to "".
    ''' </summary>
    Private g_strAction As String = ""

    Const intFormHeight As Integer = 550
    Const intFormWidth As Integer = 800
    ''' <summary>
    ''' Every path to HazPlan.mdb is built from this folder, so CreateDBPaths must run before any
    ''' database method.
    ''' </summary>
    Friend g_strDBDirectory As String = ""
    Friend g_newDataAdapterView As Boolean = False
    ''' <summary>
    ''' 5001 slots (indexes 0 to 5000) filled by BuildIDArray with the file's IDs in reader order,
    ''' with zeros after the last one.
    ''' </summary>
    Friend g_intDBID(5000) As Integer

    Public Structure strRubric
        Dim str As Label
        Dim first As Integer
        Dim last As Integer
    End Structure
    Private rubric(5) As strRubric

    ''' <summary>
    ''' One grid row copied out of the grid: intID comes from the hidden column 0, strAmount from
    ''' Quantity and strPeriod from Per Unit.
    ''' </summary>
    Friend Structure ChemInfo
        Dim intID As Integer
        Dim strName As String
        Dim strCASNo As String
        Dim strManufacturer As String
        Dim strLocation As String
        Dim strAmount As String
        Dim strPeriod As String
    End Structure

    ''' <summary>
    ''' Only checks whether HazPlan.mdb is present in g_strDBDirectory; it never opens or creates
    ''' the file. If an exception is shown, the function ends without a Return and so yields False.
    ''' </summary>
    Public Function DBExists() As Boolean
        Try
            Dim strCatName As String
            Dim dbFileExists As Boolean = False
            Dim chemCatalog As Catalog

            strCatName = Me.g_strDBDirectory & "\" & "HazPlan.mdb"
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(strCatName)

            Dim strCatalogFullPath As String = info.FullName

            If info.Exists Then
                dbFileExists = True
                Return dbFileExists
            Else
                chemCatalog = Nothing
                Return False
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Creates the file and its table only when DBExists reports no file.
    ''' </summary>
    Public Sub CreateDBOrNot(ByVal strDBName As String)
        Dim blnDBExists As Boolean

        ' The path is fixed to HazPlan.mdb under g_strDBDirectory, which is the same file DBExists
        ' looked for.
        Dim strCatName As String = Me.g_strDBDirectory & "\" & "HazPlan.mdb"
        blnDBExists = DBExists()

        Try
            If blnDBExists = False Then
                AddTableToDB(strCatName)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new .mdb file through ADOX and defines the HazPlan table in it: an auto-increment
    ''' integer HazplanID followed by six text columns of 50 characters each. Any error is shown in
    ''' a message box and leaves whatever part was already created.
    ''' </summary>
    Private Sub AddTableToDB(ByVal strDBName As String)
        'open Connection To New database
        Dim cnFirst As ADODB.Connection = New ADODB.Connection()
        'create new cat-tblog
        Dim cChemcat As New ADOX.Catalog
        'And New table
        Dim tblFirst As New ADOX.Table
        Dim colFirst As New ADOX.Column
        Try
            Dim strConnection As String = ""
            ' A name such as C:\Docs\HazDB\HazPlan.mdb is used as given, while
            ' C:\Docs\HazDB\HazPlan gets ".mdb" added before it goes into the connection string.
            If strDBName.EndsWith(".mdb") Then
                strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & strDBName
            Else
                strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & strDBName & ".mdb"
            End If

            Dim dbChemCat As New ADOX.Catalog
            dbChemCat.Create(strConnection)
            Dim t As New ADOX.Table
            t.Name = "HazPlan"
            ' The table and the column are tied to the catalog before their properties are set,
            ' because provider-specific properties such as AutoIncrement can only be reached once
            ' an object belongs to a catalog.
            t.ParentCatalog = dbChemCat

            Dim c1 As New ADOX.Column
            With c1
                .Name = "HazplanID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = dbChemCat
                .Properties("AutoIncrement").Value = True
            End With

            t.Columns.Append(c1, ADOX.DataTypeEnum.adVarWChar, 0)
            ' The six text columns are 50 characters wide, which is why ReadChems and
            ' CheckLengthEntries cut input to 50 characters.
            t.Columns.Append("Name", ADOX.DataTypeEnum.adVarWChar, 50)
            t.Columns.Append("CASNo", ADOX.DataTypeEnum.adVarWChar, 50)
            t.Columns.Append("Manufacturer", ADOX.DataTypeEnum.adVarWChar, 50)
            t.Columns.Append("Location", ADOX.DataTypeEnum.adVarWChar, 50)
            t.Columns.Append("Quantity", ADOX.DataTypeEnum.adVarWChar, 50)
            t.Columns.Append("Per Unit", ADOX.DataTypeEnum.adVarWChar, 50)
            dbChemCat.Tables.Append(t)

            ' The table is fetched back from the catalog after it has been appended, so that the
            ' Default property is set on the stored column, and then the catalog's connection is
            ' closed so the file is no longer held open.
            t = dbChemCat.Tables("HazPlan")
            t.Columns("HazplanID").Properties("Default").Value = 0
            dbChemCat.ActiveConnection.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Run at load after the grid has been filled. Connection and reader errors are not caught
    ''' here, so they reach frmChem_Load's handler, which logs them.
    ''' </summary>
    Private Sub BuildIDArray(ByVal strFullPath As String)
        Dim i As Integer
        'zero out the Array
        For i = 0 To 5000
            g_intDBID(i) = 0
        Next
        Dim intIDCount As Integer = 0

        Dim cmdChems As OleDbCommand
        Dim rdrChems As OleDbDataReader
        Dim cnnChems As OleDbConnection

        Dim connectString As String
        connectString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & strFullPath

        cnnChems = New OleDbConnection(connectString)

        cnnChems.Open()
        Dim sqlSelect As String = "SELECT HazplanID FROM HazPlan"
        cmdChems = New OleDbCommand(sqlSelect, cnnChems)
        rdrChems = cmdChems.ExecuteReader()

        ' The IDs are stored in the order the reader returns them, starting at index 0; a file
        ' with three rows fills indexes 0, 1 and 2 and leaves the rest at zero.
        While rdrChems.Read()
            g_intDBID(intIDCount) = CInt(rdrChems("HazplanID"))
            intIDCount = intIDCount + 1
        End While

        rdrChems.Close()
        cnnChems.Close()

    End Sub

    ''' <summary>
    ''' Builds the path from the user's documents folder, for example C:\Users\Name\Documents\HazDB,
    ''' and creates the folder when it does not exist yet.
    ''' </summary>
    Public Sub CreateDBPaths()
        Dim strMyDocsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Dim strHAZDBPath As String = strMyDocsPath & "\HazDB"

        If Not My.Computer.FileSystem.DirectoryExists(strHAZDBPath) Then _
                                        My.Computer.FileSystem.CreateDirectory(strHAZDBPath)

        g_strDBDirectory = strHAZDBPath

    End Sub

    ''' <summary>
    ''' Returns "" for an empty cell. Because DBNull.ToString is also "", the early return keeps
    ''' null cells away from CStr, which cannot convert DBNull.
    ''' </summary>
    Private Function ConvertRowItemToString(ByVal drThis As System.Data.DataRow, ByVal strThis As String) As String
        Dim strRow As String = drThis.Item(strThis).ToString
        If strRow = "" Then
            Return ""
        End If
        Return CStr(drThis.Item(strThis))
    End Function

    ''' <summary>
    ''' Fills dsHaz's HazPlan table from the file and binds it to the grid. Fill opens and closes
    ''' its own connection from the connection string.
    ''' </summary>
    Private Sub LoadGridFromDB()
        Dim dtHaz As DataTable = dsHaz.Tables("HazPlan")
        ' On the first call the table may not exist yet in the dataset; on later calls it is
        ' cleared so that the refill does not add a second copy of every row.
        If Not dtHaz Is Nothing Then dtHaz.Clear()

        Dim strDBName As String = Me.g_strDBDirectory & "\" & "HazPlan.mdb"

        Dim connectString As String

        'create filldataset
        Dim sqlSelect As String = "SELECT * FROM HazPlan"
        connectString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & strDBName
        Dim adpHazPlan As OleDbDataAdapter = New OleDbDataAdapter(sqlSelect, connectString)

        'autonumber field in DB, map to datasets
        adpHazPlan.TableMappings.Add("Table", "HazPlan")
        adpHazPlan.Fill(dsHaz, "HazPlan")

        HazPlanDataGridView.DataSource = dsHaz.Tables("HazPlan")
    End Sub

    ''' <summary>
    ''' Compares the current text box values with every row that is not deleted, on all six fields,
    ''' using exact string equality. A match throws, and the caller shows the message. "Acetone" and
    ''' "acetone" do not match.
    ''' </summary>
    Private Sub CheckDuplicates()
        Dim dtHazPlan As System.Data.DataTable = Nothing
        dtHazPlan = dsHaz.Tables("HazPlan")
        Dim drThis As DataRow

        For Each drThis In dtHazPlan.Rows
            ' Deleted rows are skipped because reading Item on a row in the Deleted state throws.
            If drThis.RowState <> DataRowState.Deleted Then
                If drThis.Item("Name").ToString = txtName.Text And drThis.Item("CASNo").ToString = txtCAS.Text _
                And drThis.Item("Manufacturer").ToString = txtMfg.Text And drThis.Item("Location").ToString = txtLoc.Text _
                And drThis.Item("Quantity").ToString = txtQty.Text And drThis.Item("Per Unit").ToString = cboUnit.Text Then
                    Throw New System.Exception("Duplicate entries are not allowed!")
                End If
            End If
        Next drThis
    End Sub

    ''' <summary>
    ''' Same test as the overload above, but on a six-element array in Name, CAS, Manufacturer,
    ''' Location, Quantity, Per Unit order. It returns True at the first match; when no row matches,
    ''' the loop ends without a Return and the function yields False.
    ''' </summary>
    Private Function CheckDuplicates(ByVal strArray As String()) As Boolean
        Dim dtHazPlan As System.Data.DataTable = Nothing
        dtHazPlan = dsHaz.Tables("HazPlan")
        For Each drRow As DataRow In dtHazPlan.Rows
            If drRow.RowState <> DataRowState.Deleted Then
                If drRow.Item("Name").ToString = strArray(0).ToString And drRow.Item("CASNo").ToString = strArray(1).ToString _
                And drRow.Item("Manufacturer").ToString = strArray(2).ToString And drRow.Item("Location").ToString = strArray(3).ToString _
                And drRow.Item("Quantity").ToString = strArray(4).ToString And drRow.Item("Per Unit").ToString = strArray(5).ToString Then
                    Return True
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Only the name is required; the other five fields may be empty.
    ''' </summary>
    Private Sub ValidateData()
        If txtName.Text = "" Then
            Throw New System.Exception("Please enter chemical name!")
        End If
    End Sub

    ''' <summary>
    ''' Runs before add and update so that both the duplicate test and the stored values use text
    ''' without leading or trailing spaces.
    ''' </summary>
    Private Sub TrimFields()
        txtName.Text = txtName.Text.Trim
        txtCAS.Text = txtCAS.Text.Trim
        txtMfg.Text = txtMfg.Text.Trim
        txtLoc.Text = txtLoc.Text.Trim
        txtQty.Text = txtQty.Text.Trim
        cboUnit.Text = cboUnit.Text.Trim
    End Sub

    ''' <summary>
    ''' Adds the text box values as a new table row and returns its ID. ValidateData and
    ''' CheckDuplicates run first and throw to btnAddNew_Click, which shows the message, so nothing
    ''' is added when either one fails.
    ''' </summary>
    Private Function AddCommon() As Integer
        Dim drEdit As System.Data.DataRow
        Dim intIDNum As Integer

        ValidateData()
        CheckDuplicates()
        Dim dtHazPlan As System.Data.DataTable = dsHaz.Tables("HazPlan")

        drEdit = dtHazPlan.NewRow

        ' Cuts any text box over 50 characters to its first 50; this happens after the duplicate
        ' test, so the values stored are the cut ones.
        CheckLengthEntries()
        ' The counter in formCollect is shared with AddRecordToTable and is incremented before it
        ' is used. If FindSetIDNum left it at 11, this row gets ID 12.
        formCollect.g_intHazIDCount += 1
        drEdit("HazplanID") = formCollect.g_intHazIDCount
        drEdit("Name") = txtName.Text
        drEdit("CASNo") = txtCAS.Text
        drEdit("Manufacturer") = txtMfg.Text
        drEdit("Location") = txtLoc.Text
        drEdit("Quantity") = txtQty.Text
        drEdit("Per Unit") = cboUnit.Text

        ' Item(0) is HazplanID, the first column of the table.
        intIDNum = CInt(drEdit.Item(0))
        dtHazPlan.Rows.Add(drEdit)
        g_strAction = ""
        g_blnChangesMade = True

        ' The row has already been added, so the grid contains it and HighlightGridRow can find it
        ' by ID, select it and copy it into the text boxes.
        HighlightGridRow(intIDNum)

        ' Add stays disabled until the user changes the text again.
        SetAdds(False)
        If HazPlanDataGridView.RowCount > 0 Then
            HazPlanDataGridView.TabStop = True
        End If
        Return intIDNum
    End Function

    Friend Sub DeselectAllRows()
        For i As Integer = 0 To HazPlanDataGridView.Rows.Count - 1
            If HazPlanDataGridView.SelectedRows.Contains(HazPlanDataGridView.Rows(i)) Then
                HazPlanDataGridView.Rows(i).Selected = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects the grid row whose hidden ID cell equals intRowNum. The comparison is done
    ''' late-bound between the formatted cell value and the number.
    ''' </summary>
    Private Sub FindAddedRow(ByVal intRowNum As Integer)
        Dim intRow As Integer

        For intRow = 0 To HazPlanDataGridView.Rows.Count - 1
            If HazPlanDataGridView.Item(0, intRow).FormattedValue = intRowNum Then
                Exit For
            End If
        Next intRow
        HazPlanDataGridView.Rows(intRow).Selected = True

    End Sub

    ''' <summary>
    ''' Copies the first selected grid row into the text boxes and saves its original values with
    ''' ExchangeRowInfo. The grid index is used directly as the DataTable row index, so this finds
    ''' the same row only while the grid shows the table rows in their stored order.
    ''' </summary>
    Private Sub ShowCommon()
        Try
            Dim dtHazPlan As System.Data.DataTable = Nothing
            dtHazPlan = dsHaz.Tables("HazPlan")
            If dtHazPlan.Rows.Count > 0 Then
                Dim intIndex As Integer = HazPlanDataGridView.SelectedRows(0).Index
                Dim drToModify As DataRow = dtHazPlan.Rows(intIndex)
                ExchangeRowInfo(False, drToModify)
                g_intEditRowNum = CInt(drToModify.Item("HazplanID"))

                'Populate textboxes on form
                txtName.Text = ConvertRowItemToString(drToModify, "Name")
                txtCAS.Text = ConvertRowItemToString(drToModify, "CASNo")
                txtMfg.Text = ConvertRowItemToString(drToModify, "Manufacturer")
                txtLoc.Text = ConvertRowItemToString(drToModify, "Location")
                txtQty.Text = ConvertRowItemToString(drToModify, "Quantity")
                cboUnit.Text = ConvertRowItemToString(drToModify, "Per Unit")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Writes the text box values into the table row behind the selected grid row. A missing name
    ''' throws to the caller, while a duplicate makes it return quietly without changing anything.
    ''' </summary>
    Private Sub UpdateCommon()
        ValidateData()
        Try
            CheckDuplicates()
        Catch ex As Exception
            ' Pressing Update without changing any field also ends here, because the unchanged
            ' values match the selected row itself.
            Exit Sub
        End Try

        Dim dtHazPlan As System.Data.DataTable = Nothing
        dtHazPlan = dsHaz.Tables("HazPlan")
        Dim tAnswer As Boolean = False
        Dim drToModify As DataRow = Nothing
        If HazPlanDataGridView.SelectedRows.Count <= 0 Then
            Exit Sub
        End If
        Dim row As DataGridViewRow = HazPlanDataGridView.SelectedRows(0)
        ' The row is taken through DataBoundItem rather than by index, so the right DataRow is
        ' found even when the grid has been sorted.
        drToModify = CType(row.DataBoundItem, DataRowView).Row

        CheckLengthEntries()
        drToModify.Item("Name") = txtName.Text
        drToModify.Item("CASNo") = txtCAS.Text
        drToModify.Item("Manufacturer") = txtMfg.Text
        drToModify.Item("Location") = txtLoc.Text
        drToModify.Item("Quantity") = txtQty.Text
        drToModify.Item("Per Unit") = cboUnit.Text
        g_strAction = ""
        g_blnChangesMade = True

    End Sub

    ''' <summary>
    ''' With blnRestore True, the values in g_strInfoSave(1) to (6) are written back into dr_row;
    ''' with False, dr_row's current values are copied into them, with null cells turned into "".
    ''' </summary>
    Private Sub ExchangeRowInfo(ByVal blnRestore As Boolean, ByVal dr_row As DataRow)
        If blnRestore Then
            'set values back to original setting because the user re-selected a new chemical entry before 
            'updating one of the previous.
            dr_row.Item("Name") = Me.g_strInfoSave(1)
            dr_row.Item("CASNo") = Me.g_strInfoSave(2)
            dr_row.Item("Manufacturer") = Me.g_strInfoSave(3)
            dr_row.Item("Location") = Me.g_strInfoSave(4)
            dr_row.Item("Quantity") = Me.g_strInfoSave(5)
            dr_row.Item("Per Unit") = Me.g_strInfoSave(6)
        Else
            'in an update delete, or new entry sequence.  Don't want to alter original values unless
            'these sequences continue to successful conclusion.
            Me.g_strInfoSave(1) = ConvertRowItemToString(dr_row, "Name")
            Me.g_strInfoSave(2) = ConvertRowItemToString(dr_row, "CASNo")
            Me.g_strInfoSave(3) = ConvertRowItemToString(dr_row, "Manufacturer")
            Me.g_strInfoSave(4) = ConvertRowItemToString(dr_row, "Location")
            Me.g_strInfoSave(5) = ConvertRowItemToString(dr_row, "Quantity")
            Me.g_strInfoSave(6) = ConvertRowItemToString(dr_row, "Per Unit")
        End If
    End Sub

    ''' <summary>
    ''' Acts only when exactly one row is selected. After confirmation, the bound DataRow is
    ''' deleted, which also removes the grid row; this is why other loops skip rows in the Deleted
    ''' state. Then the row above is selected, or the first row if the top one was removed.
    ''' </summary>
    Private Sub DeleteSequence()
        If Me.HazPlanDataGridView.SelectedRows.Count = 1 Then
            Dim blnSelected As Boolean = False
            Dim i As Integer
            Dim intValueToDelete As Integer = 0
            Dim intDataGridIndex As Integer = 0
            i = 0

            'Index the datagridview to find out which row is selected
            For i = 0 To Me.HazPlanDataGridView.Rows.Count - 1
                If Me.HazPlanDataGridView.Rows(i).Selected Then
                    intValueToDelete = CInt(Me.HazPlanDataGridView.Item(0, i).FormattedValue)
                    intDataGridIndex = i
                    blnSelected = True
                    Exit For
                End If
            Next i

            ' After Exit For, i still holds the selected row's index; column 1 is the Name shown
            ' in the warning.
            Dim strDelete As String = CStr(HazPlanDataGridView.Item(1, i).FormattedValue)
            If MessageBox.Show("This chemical is going to be deleted: " & strDelete, "Warning!", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                ' Selects the row whose ID matches, which is the same row already selected.
                For i = 0 To HazPlanDataGridView.Rows.Count - 1
                    If HazPlanDataGridView.Item(0, i).FormattedValue = intValueToDelete Then
                        HazPlanDataGridView.Rows(i).Selected = True
                        Exit For
                    End If
                Next i
                'delete record from dataset
                CType(HazPlanDataGridView.Rows(intDataGridIndex).DataBoundItem, DataRowView).Delete()
                ShowDefaultText()
                DeselectAllRows()

                'choose which row to select
                SetUpdates(False)
                SetAdds(False)
                g_strAction = ""
                g_blnChangesMade = True
                ' Deleting the row at index 3 selects the row now at index 2. Deleting index 0
                ' selects the new first row, which used to be at index 1. The chosen row is copied
                ' into the text boxes and remembered for ReturnToRow.
                If intDataGridIndex - 1 > -1 Then
                    HazPlanDataGridView.Rows(intDataGridIndex - 1).Selected = True
                    TransferTextFromGridRow(intDataGridIndex - 1)
                    KeepRowID(intDataGridIndex - 1)
                Else
                    If HazPlanDataGridView.Rows.Count <> 0 Then
                        HazPlanDataGridView.Rows(0).Selected = True
                        TransferTextFromGridRow(0)
                        KeepRowID(0)
                    End If
                End If
            End If
        End If
        ' Once the grid is empty, Add, Update and Delete are all disabled, whether or not a
        ' deletion just happened.
        If HazPlanDataGridView.RowCount < 1 Then
            SetDeletes(False)
            SetAdds(False)
            SetUpdates(False)
        End If
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first and sets TabStop to False on every descendant of parent,
    ''' but not on parent itself.
    ''' </summary>
    Private Sub SetAllControlFalse(ByVal parent As Control)
        If parent Is Nothing Then Exit Sub
        If parent.HasChildren = False Then Exit Sub
        Try
            For Each ctl As Control In parent.Controls
                ctl.TabStop = False
                If ctl.HasChildren = True Then
                    SetAllControlFalse(ctl)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the table from the file and rebuilds colChem from the grid rows in their displayed
    ''' order. Because of the reload, unsaved in-memory changes are lost unless ReWriteDataBase has
    ''' already run, which is why the export, print and preview paths call it first.
    ''' </summary>
    Public Sub TransferChemsFromGrid()
        CreateDBPaths()
        ' Makes sure the file exists before LoadGridFromDB reads it.
        CreateDBOrNot("HazPlan.mdb")   'keeps comnfusion down where db was previously hooked to mail-merge
        'with different paths
        LoadGridFromDB()

        Dim dtPlan As System.Data.DataTable
        Try
            dtPlan = Nothing
            dtPlan = dsHaz.Tables("HazPlan")
            ' Collection indexes start at 1, so removing item 1 repeatedly empties the whole
            ' collection.
            While colChem.Count > 0
                colChem.Remove(1)
            End While
            'Seems to overcome setting the max length of the datatable
            dtPlan.Columns.Item(1).MaxLength = 150
            dtPlan.Columns.Item(2).MaxLength = 150
            dtPlan.Columns.Item(3).MaxLength = 150
            dtPlan.Columns.Item(4).MaxLength = 150
            dtPlan.Columns.Item(5).MaxLength = 150
            dtPlan.Columns.Item(6).MaxLength = 150

            For Each r As DataGridViewRow In Me.HazPlanDataGridView.Rows
                Dim ci As New ChemInfo
                ' The grid cells are read by position, matching the order of the table's columns.
                ci.intID = CInt(r.Cells(0).Value)
                ci.strName = CStr(r.Cells(1).Value)
                ci.strCASNo = CStr(r.Cells(2).Value)
                ci.strManufacturer = CStr(r.Cells(3).Value)
                ci.strLocation = CStr(r.Cells(4).Value)
                ci.strAmount = CStr(r.Cells(5).Value)
                ci.strPeriod = CStr(r.Cells(6).Value)
                ' The IDs come from the file's auto-increment column, so the keys are distinct
                ' after a reload.
                colChem.Add(ci, ci.intID.ToString)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Builds one string in which every piece ends with "||". Each chemical with an ID above 0
    ''' gives five field pieces and a dash line, and one more dash line follows the last chemical.
    ''' For example, one row gives "Chemical name = Acetone||CAS number = 67-64-1||Manufacturer =
    ''' Acme||Location = Shelf||5  Per  day||   --------------||   --------------||".
    ''' </summary>
    Friend Function ChemInfoToString() As String
        Dim ci As ChemInfo
        Dim strFullText As New StringBuilder
        Dim strChemSep As String = "||"
        'Loop thru colChem
        If colChem.Count > 0 Then
            For Each ci In colChem
                If ci.intID > 0 Then
                    'add info for each item in Chemlist to strFullText 
                    strFullText.Append("Chemical name = ").Append(ci.strName).Append(strChemSep)
                    strFullText.Append("CAS number = ").Append(ci.strCASNo).Append(strChemSep)
                    strFullText.Append("Manufacturer = ").Append(ci.strManufacturer).Append(strChemSep)
                    strFullText.Append("Location = ").Append(ci.strLocation).Append(strChemSep)
                    strFullText.Append(ci.strAmount).Append("  Per  ").Append(ci.strPeriod).Append(strChemSep)
                    strFullText.Append("   --------------").Append(strChemSep)
                End If
            Next
            strFullText.Append("   --------------").Append(strChemSep)
        Else
            ' With an empty collection, the text is this notice alone, with no separator.
            strFullText.Append("No chemicals to list")
        End If

        Return strFullText.ToString

    End Function

    ''' <summary>
    ''' Up and Down copy the neighbouring row into the text boxes, and Delete runs the same
    ''' confirmation and delete as the Delete button.
    ''' </summary>
    Private Sub HazPlanDataGridView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles HazPlanDataGridView.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Down
                DisplaySelectedRow_Key("down")  'use direction in Sub to set up grid
            Case Keys.Up
                DisplaySelectedRow_Key("up")
            Case Keys.Delete
                DeleteSequence()
        End Select

    End Sub

    ''' <summary>
    ''' Counts the selected rows. With none it does nothing; with more than one it shows a message
    ''' and keeps only the first; with exactly one it copies the row above or below into the text
    ''' boxes.
    ''' </summary>
    Private Sub DisplaySelectedRow_Key(ByVal strDirection As String)
        Dim intRow As Integer
        Dim intNumRowsSelected As Integer = 0
        For intRow = 0 To HazPlanDataGridView.Rows.Count - 1
            If HazPlanDataGridView.Rows(intRow).Selected Then
                intNumRowsSelected = intNumRowsSelected + 1
            End If
        Next

        If intNumRowsSelected <= 0 Then
            Exit Sub
        ElseIf intNumRowsSelected <> 1 Then
            MessageBox.Show("Only one row can be selected.")
            intNumRowsSelected = 0
            For intRow = 0 To HazPlanDataGridView.Rows.Count - 1
                If HazPlanDataGridView.Rows(intRow).Selected Then
                    intNumRowsSelected = intNumRowsSelected + 1
                    'Deselect any rows after the first
                    If intNumRowsSelected > 1 Then
                        HazPlanDataGridView.Rows(intRow).Selected = False
                        HazPlanDataGridView.Refresh()
                    End If
                End If
            Next
            Exit Sub
        End If

        ' This search always succeeds here, because exactly one row was counted as selected above.
        Dim blnSelected As Boolean = False
        For intRow = 0 To HazPlanDataGridView.Rows.Count - 1
            If HazPlanDataGridView.Rows(intRow).Selected Then
                blnSelected = True
                Exit For
            End If
        Next

        If blnSelected = False Then
            MessageBox.Show("No row was selected.")
            Exit Sub
        End If

        ' The target row is clamped to the grid. With 5 rows, moving down from index 4 stays on 4,
        ' and moving up from index 0 stays on 0.
        Dim intWorkRowNum As Integer = 0
        If strDirection = "down" Then
            intWorkRowNum = intRow + 1
            If intRow + 1 > HazPlanDataGridView.Rows.Count - 1 Then
                intWorkRowNum = intRow
            End If
        ElseIf strDirection = "up" Then
            intWorkRowNum = intRow - 1
            If intRow - 1 < 0 Then      'If deleting the first item in the list
                intWorkRowNum = 0   'Keeps from getting negative row number
            End If
        End If
        TransferTextFromGridRow(intWorkRowNum)
        SetAdds(False)
    End Sub

    ''' <summary>
    ''' Remembers the six visible cells of a grid row, but not its ID, so ReturnToRow can find the
    ''' row by its values after the IDs have changed.
    ''' </summary>
    Private Sub KeepRowID(ByVal intRow As Integer)
        g_strArrayRowInfo(0) = CStr(HazPlanDataGridView.Item(1, intRow).FormattedValue)
        g_strArrayRowInfo(1) = CStr(HazPlanDataGridView.Item(2, intRow).FormattedValue)
        g_strArrayRowInfo(2) = CStr(HazPlanDataGridView.Item(3, intRow).FormattedValue)
        g_strArrayRowInfo(3) = CStr(HazPlanDataGridView.Item(4, intRow).FormattedValue)
        g_strArrayRowInfo(4) = CStr(HazPlanDataGridView.Item(5, intRow).FormattedValue)
        g_strArrayRowInfo(5) = CStr(HazPlanDataGridView.Item(6, intRow).FormattedValue)
    End Sub

    ''' <summary>
    ''' Handles key presses and text changes in every field except the name. It enables Add, and
    ''' enables Update when the table has rows; SetUpdates still requires a selected row. These
    ''' events also fire when code sets the text, which is why TransferTextFromGridRow disables both
    ''' buttons after filling the boxes.
    ''' </summary>
    Private Sub txtCAS_KeyDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.KeyDown, txtQty.TextChanged, txtLoc.KeyDown, txtLoc.TextChanged, txtCAS.KeyDown, txtCAS.TextChanged, txtMfg.KeyDown, txtMfg.TextChanged, cboUnit.KeyDown, cboUnit.TextChanged
        SetAdds(True)
        Dim dtHazPlan As System.Data.DataTable = dsHaz.Tables("HazPlan")
        If dtHazPlan.Rows.Count > 0 Then
            SetUpdates(True)
        End If
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub mnuSpread_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSpread.Click
        WriteSpreadData("")
    End Sub

    ''' <summary>
    ''' With an empty argument, asks for a CSV file and overwrites it; with a file name, appends to
    ''' that file. The list is saved to the database and reloaded before one header line and one
    ''' quoted line per chemical are written.
    ''' </summary>
    Friend Sub WriteSpreadData(ByVal strAppendFileName As String)
        'Take the chemicals and format them into text to put in spreadsheet format
        If HazPlanDataGridView.RowCount < 1 Then
            MessageBox.Show("There is no data to export!", "Warning!")
            Exit Sub
        Else
            Dim strSpread As String
            Dim swSpreadFile As StreamWriter = Nothing
            ' Saves first because TransferChemsFromGrid below reloads the table from the file;
            ' without this step, unsaved edits would be missing from both the export and the grid.
            ReWriteDataBase()
            Try
                'Need to take info from form and write to spreadsheet
                If strAppendFileName <> "" Then
                    swSpreadFile = New StreamWriter(strAppendFileName, True)
                Else
                    With Me.sfdSave
                        .Title = "Export to Spreadsheet"
                        .Filter = "Spreadsheet files (*.csv)|*.csv"
                        .InitialDirectory = fileFolder
                        If sfdSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            strSpread = sfdSave.FileName
                        End If
                        ' If the dialog is cancelled, strSpread stays Nothing, and VB treats
                        ' Nothing as equal to "", so the method exits without creating a file.
                        If strSpread <> "" Then
                            swSpreadFile = New StreamWriter(strSpread)
                        Else
                            Exit Sub
                        End If
                    End With
                End If

                TransferChemsFromGrid()
                If colChem.Count > 0 Then
                    ' The header names are written without quotes, while every value below goes
                    ' through FormatValue.
                    swSpreadFile.WriteLine("Name, CASNo., Manufacturer, Location, Quantity, Per Unit")
                    Dim ci As ChemInfo
                    For Each ci In colChem
                        swSpreadFile.WriteLine(FormatValue(ci.strName) & "," & FormatValue(ci.strCASNo) & "," & _
                        FormatValue(ci.strManufacturer) & "," & FormatValue(ci.strLocation) & "," & _
                        FormatValue(ci.strAmount) & "," & FormatValue(ci.strPeriod))
                    Next
                End If

                ' After the reload, the first row's values are put into the text boxes, and
                ' DisplaySelectedRow then updates the selection state.
                TransferTextFromGridRow(0)

                swSpreadFile.Close()
                swSpreadFile.Dispose()
                DisplaySelectedRow()
            Catch ex As Exception
                If swSpreadFile IsNot Nothing Then swSpreadFile.Close()
                MessageBox.Show(ex.ToString())
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Applies CSV quoting: each double quote is doubled and the whole value is wrapped in quotes,
    ''' so 5" drum becomes "5"" drum".
    ''' </summary>
    Public Function FormatValue(ByVal str As String) As String
        str = str.Replace(Chr(34), Chr(34) & Chr(34))
        Dim strFormatted As String = Chr(34) & str & Chr(34)
        Return strFormatted
    End Function

    ''' <summary>
    ''' After the save and reload, the list text is handed over through frmCollect.g_strTemp and
    ''' frmCollect.getOneLine(True, ...), and g_blnPrintingChems stays True while pdChem.Print
    ''' raises PrintPage for each page.
    ''' </summary>
    Private Sub mnuPrintChem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintChem.Click
        Try
            If Me.prtChemDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The list is written to the file first, because TransferChemsFromGrid reloads
                ' the table from it.
                ReWriteDataBase()
                TransferChemsFromGrid()
                frmCollect.g_strTemp = ChemInfoToString()
                frmCollect.g_blnPrintingChems = True
                Dim stringEmpty As String = ""
                frmCollect.getOneLine(True, stringEmpty)
                pdChem.Print()
                frmCollect.g_blnPrintingChems = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Runs on grid clicks, header clicks, after an update and after an export. With no selection,
    ''' it selects and shows the first row. With several selected, it keeps only the first. With
    ''' one, it saves that row's original values, copies it into the text boxes and remembers it.
    ''' </summary>
    Private Sub DisplaySelectedRow()

        If HazPlanDataGridView.Rows.Count = 0 Then Exit Sub

        Dim intRow As Integer
        Try
            Dim intNumRowsSelected As Integer = 0
            For intRow = 0 To HazPlanDataGridView.Rows.Count - 1
                If HazPlanDataGridView.Rows(intRow).Selected Then
                    intNumRowsSelected = intNumRowsSelected + 1
                End If
            Next

            If intNumRowsSelected > 0 Then
                If intNumRowsSelected <> 1 Then
                    MessageBox.Show("Only one row can be selected.")
                    intNumRowsSelected = 0
                    For intRow = 0 To HazPlanDataGridView.Rows.Count - 1
                        If HazPlanDataGridView.Rows(intRow).Selected Then
                            intNumRowsSelected = intNumRowsSelected + 1
                            'Deselect any rows after the first
                            If intNumRowsSelected > 1 Then
                                HazPlanDataGridView.Rows(intRow).Selected = False
                                HazPlanDataGridView.Refresh()
                            End If
                        End If
                    Next
                    Exit Sub
                End If

                Dim blnSelected As Boolean = False
                ' intIndx counts the rows before the selected one, so it ends equal to intRow.
                Dim intID, intIndx As Integer
                intID = 0
                intIndx = 0
                For intRow = 0 To HazPlanDataGridView.Rows.Count - 1
                    If HazPlanDataGridView.Rows(intRow).Selected Then
                        intID = CInt(HazPlanDataGridView.Item(0, intRow).FormattedValue)
                        blnSelected = True
                        Exit For
                    Else
                        intIndx = intIndx + 1
                    End If
                Next
                If blnSelected = False Then
                    MessageBox.Show("No row was selected.")
                    Exit Sub
                End If

                'got the single row selected, so find it in the data table an ID value 
                'that matches the row selected
                Dim drFound As DataRow
                Dim dtHazPlan As System.Data.DataTable = Nothing
                dtHazPlan = dsHaz.Tables("HazPlan")

                For Each drFound In dtHazPlan.Rows
                    ' The selected row's ID is looked up in the table, skipping deleted rows,
                    ' whose values cannot be read; the comparison is done late-bound on the cell
                    ' value.
                    If drFound.RowState <> DataRowState.Deleted AndAlso drFound.Item("HazplanID") = intID Then
                        ExchangeRowInfo(False, drFound)
                        Exit For
                    End If
                Next drFound
                'Refresh form with this row item
                TransferTextFromGridRow(intRow)
                TransferTextFromGridRow(intIndx)
                SetUpdates(False)
                Me.mnuUpdate.Enabled = False
                SetAdds(False)
                KeepRowID(intRow)
            Else
                'Nothing is highlighted so highlight the first row in the Grid
                KeepRowID(0)
                ' Selects the first row by the ID in its hidden cell, which also copies it into
                ' the text boxes.
                HighlightGridRow(CInt(HazPlanDataGridView.Item(0, 0).FormattedValue))
                TransferTextFromGridRow(0)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Copies a grid row into the text boxes and makes its ID the edit row. The buttons are set
    ''' only after the text, because setting the text fires TextChanged, which enables Add and
    ''' Update; the calls here disable them again.
    ''' </summary>
    Private Sub TransferTextFromGridRow(ByVal intNum As Integer)
        If HazPlanDataGridView.RowCount > 0 Then
            g_intEditRowNum = CInt(HazPlanDataGridView.Item(0, intNum).FormattedValue)
            txtName.Text = CStr(HazPlanDataGridView.Item(1, intNum).FormattedValue)
            txtCAS.Text = CStr(HazPlanDataGridView.Item(2, intNum).FormattedValue)
            txtMfg.Text = CStr(HazPlanDataGridView.Item(3, intNum).FormattedValue)
            txtLoc.Text = CStr(HazPlanDataGridView.Item(4, intNum).FormattedValue)
            txtQty.Text = CStr(HazPlanDataGridView.Item(5, intNum).FormattedValue)
            cboUnit.Text = CStr(HazPlanDataGridView.Item(6, intNum).FormattedValue)
            SetDeletes(True)
            SetAdds(False)
            SetUpdates(False)
        End If
    End Sub

    ''' <summary>
    ''' Clears the five text boxes unless a too-long error is pending, and always resets the unit to
    ''' "day".
    ''' </summary>
    Private Sub ShowDefaultText()
        If g_blnTooLongError = False Then
            txtName.Text = ""
            txtCAS.Text = ""
            txtMfg.Text = ""
            txtLoc.Text = ""
            txtQty.Text = ""
        End If
        cboUnit.Text = "day"
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click, mnuDelete.Click
        DeleteSequence()
    End Sub

    Private Sub HazPlanDataGridView_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles HazPlanDataGridView.ColumnHeaderMouseClick
        DisplaySelectedRow()
    End Sub

    Private Sub HazPlanDataGridView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HazPlanDataGridView.Click
        DisplaySelectedRow()
    End Sub

    ''' <summary>
    ''' Setting the text raises the TextChanged handlers, which enable Add and Update, so the button
    ''' states are set after clearing.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click, mnuClear.Click
        TrimFields()
        ShowDefaultText()
        DeselectAllRows()
        SetAdds(False)
        SetUpdates(False)
        SetDeletes(False)
    End Sub

    ''' <summary>
    ''' IDs 3, 9 and 5 leave the counter at 10; the next AddCommon or AddRecordToTable increments it
    ''' first and assigns 11.
    ''' </summary>
    Private Sub FindSetIDNum()
        ' This routine will ensure that the ID is always higher than the
        ' highest ID already in the dataset.

        Dim dtHazPlan As System.Data.DataTable = dsHaz.Tables("HazPlan")
        Dim intIDNum As Integer = 0

        For Each drFind As DataRow In dtHazPlan.Rows
            ' Deleted rows are skipped because their values cannot be read; Item(0) is HazplanID
            ' and is compared late-bound.
            If drFind.RowState <> DataRowState.Deleted AndAlso drFind.Item(0) > intIDNum Then
                intIDNum = CInt(drFind.Item(0))
            End If
        Next

        formCollect.g_intHazIDCount = intIDNum + 1

    End Sub

    Public Sub ReadChems(ByVal srReader As StreamReader, ByVal strFirstLine As String, ByVal strFileName As String)
        Dim strLine As String
        Dim intTrueRecords As Integer = 0
        Dim blnRecordsExist As Boolean = False

        Try
            ' When the grid already has chemicals, the user must agree to merge; answering No
            ' closes the reader and adds nothing.
            If HazPlanDataGridView.Rows.Count > 0 Then
                If MessageBox.Show("Chemicals already exist, are you sure you want to merge the selected file with the existing chemicals?", _
                                   "Chemicals exist!", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    blnRecordsExist = True
                Else
                    srReader.Close()
                    Exit Sub
                End If
            End If

            strLine = ""

            'If there is something on this line, it is name and names need not be the first column
            'If there is a name of merging other information, that data needs to be in that column
            'If name is not there, but other information is, this information is chemical info

            If strFirstLine = "" Then
                ' Any value that is not Nothing works here; it only lets the loop start, and the
                ' first pass reads a real line from the stream.
                strLine = "continue"
            Else
                strLine = strFirstLine 'Saves a disk read, I think.
            End If

            While strLine IsNot Nothing
                ' The line passed in is used once and then cleared, so every later pass reads from
                ' the stream.
                If strFirstLine <> "" Then
                    strLine = strFirstLine
                    strFirstLine = ""
                Else
                    strLine = srReader.ReadLine
                End If
                If strLine = "@End of chemicals" Or strLine Is Nothing Then
                    Exit While
                Else
                    ' A line such as "Acid" followed by five tabs has 9 characters and is skipped.
                    If strLine.Length > 10 Then   'We should have more characters in what we throw at chemDB
                        Dim strSplit As String() = ParseChemLine(strLine, strFileName)
                        Dim c As Integer
                        For c = 0 To 5
                            ' Long fields are cut to 50 characters, the width of the columns. A
                            ' 60-character name keeps its first 50.
                            If strSplit(c).Length > 50 Then
                                strSplit(c) = strSplit(c).Substring(0, 50)
                            End If
                        Next

                        Dim blnSame As Boolean
                        ' Rows added earlier in this loop are already in the table, so a line that
                        ' appears twice in the file is added only once.
                        blnSame = CheckDuplicates(strSplit)
                        If blnSame = False Then
                            Me.AddRecordToTable(strSplit)
                            intTrueRecords = intTrueRecords + 1
                        End If
                    End If
                End If
            End While

            srReader.Close()
            srReader.Dispose()

            ' The message counts only the rows actually added and says "added" when merging into
            ' an existing list.
            If blnRecordsExist = True Then
                MessageBox.Show(intTrueRecords.ToString & " items were added.")
            Else
                MessageBox.Show(intTrueRecords.ToString & " items listed.")
            End If
            'Select first row of table to have something to start
            If HazPlanDataGridView.Rows.Count <> 0 Then
                HazPlanDataGridView.Rows(0).Selected = True
                'Put the first chemlist item into edit stuff.
                TransferTextFromGridRow(0)
                KeepRowID(0)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Adds one imported record with the next value of the shared ID counter; the six fields are
    ''' read by index from strChemInfo in Name, CAS, Manufacturer, Location, Quantity, Per Unit
    ''' order.
    ''' </summary>
    Private Sub AddRecordToTable(ByRef strChemInfo As Object)
        Dim dtHazPlan As System.Data.DataTable = dsHaz.Tables("HazPlan")
        Dim drNewRow As System.Data.DataRow = dtHazPlan.NewRow

        formCollect.g_intHazIDCount += 1
        drNewRow("HazplanID") = formCollect.g_intHazIDCount

        'Put chem info from strChemInfo() into drNewRow
        drNewRow("Name") = strChemInfo(0)
        drNewRow("CASNo") = strChemInfo(1)
        drNewRow("Manufacturer") = strChemInfo(2)
        drNewRow("Location") = strChemInfo(3)
        drNewRow("Quantity") = strChemInfo(4)
        drNewRow("Per Unit") = strChemInfo(5)
        dtHazPlan.Rows.Add(drNewRow)
    End Sub

    ''' <summary>
    ''' Splits one CSV line into strChemInfo field by field. A field may be wrapped in quotes,
    ''' inside which commas are kept and "" stands for one quote. Parsing stops once strChemInfo is
    ''' full, so extra fields are dropped, and missing fields keep the values they had. For example,
    ''' "Acetone",67-64-1,Acme,"Shelf, A",5,week gives Acetone, 67-64-1, Acme, Shelf, A, 5 and week.
    ''' </summary>
    Public Sub ParseCSVLine(ByRef strLine As String, ByRef strChemInfo() As String)
        Dim blnComma As Boolean
        Dim blnDoubleQuote As Boolean
        ' One slot more than the line length leaves room for the terminating character written
        ' after a field that uses the whole line.
        Dim lineBuffer(strLine.Length) As Char
        blnComma = True
        blnDoubleQuote = False
        Dim bufIndex As Integer = 0
        Dim i As Integer = 0
        Dim field As Integer = 0
        While True
            ' A field ends either at a delimiting comma or at the end of the line; the very first
            ' pass, with i at 0, only prepares the first field.
            If (blnComma = True) Or (i >= strLine.Length) Then
                blnComma = False
                blnDoubleQuote = False
                If (i <> 0) Then
                    lineBuffer(bufIndex) = ChrW(0)
                    strChemInfo(field) _
                        = New String(lineBuffer).Substring(0, bufIndex)
                    field = field + 1
                    If (field >= strChemInfo.Length) Then
                        Exit While
                    End If
                End If
                If (i < strLine.Length) Then
                    ' An opening quote switches to quoted mode and is not stored.
                    If (strLine(i) = ControlChars.Quote) Then
                        blnDoubleQuote = True
                        i = i + 1
                    End If
                    bufIndex = 0
                    lineBuffer(0) = ChrW(0)
                End If
            End If
            If (i >= strLine.Length) Then
                Exit While
            End If
            If (blnDoubleQuote = True) Then
                ' Inside quotes, a quote followed by another quote falls through so that the
                ' second one is stored; a quote followed by a comma ends the field.
                If (strLine(i) = ControlChars.Quote) Then
                    i = i + 1
                    If (i >= strLine.Length) Then
                        Continue While
                    End If
                    If (strLine(i) = ControlChars.Quote) Then
                        '
                        ' Two consecutive double quotes
                        ' are replaced with one double
                        ' quote. Do not add this char to
                        ' the current field buffer.
                        '
                    Else
                        If (strLine(i) = ","c) Then
                            blnComma = True
                            i = i + 1
                            Continue While
                        Else
                            i = i + 1
                            Continue While
                        End If
                    End If
                End If
            Else
                ' Outside quotes, every comma ends the current field.
                If (strLine(i) = ","c) Then
                    blnComma = True
                    i = i + 1
                    Continue While
                End If
            End If
            lineBuffer(bufIndex) = strLine(i)
            bufIndex = bufIndex + 1
            i = i + 1
        End While
        ' A Per Unit value that is not one of the unit list's items is replaced by "day".
        If ValidatePerUnitValue(strChemInfo(5)) = False Then
            strChemInfo(5) = "day"
        End If
    End Sub

    ''' <summary>
    ''' True when strVal equals one of the items in the unit combo box of MainModule.formChem.
    ''' </summary>
    Private Function ValidatePerUnitValue(ByVal strVal As String) As Boolean
        Dim blnValid As Boolean = False
        Dim i As Integer
        For i = 0 To MainModule.formChem.cboUnit.Items.Count - 1
            If MainModule.formChem.cboUnit.Items(i) = strVal Then
                blnValid = True
                Exit For
            End If
        Next
        Return blnValid
    End Function

    ''' <summary>
    ''' Returns six fields for one line, each "" until it is filled. Lines from a file whose name
    ''' ends in "csv" go to ParseCSVLine. Other lines must have exactly five tabs, possibly after
    ''' CheckLineDelimiterCommas has turned commas into tabs; otherwise all six fields come back
    ''' empty. Any exception returns the fields parsed so far.
    ''' </summary>
    Friend Function ParseChemLine(ByVal strLine As String, ByVal strFileName As String) As String()
        Dim strRec(5) As String
        strRec(0) = ""
        strRec(1) = ""
        strRec(2) = ""
        strRec(3) = ""
        strRec(4) = ""
        strRec(5) = ""

        Try
            ' EndsWith compares case-sensitively, so a name ending in upper-case CSV takes the tab
            ' path below.
            If strFileName.EndsWith("csv") Then
                ParseCSVLine(strLine, strRec)
                Return strRec
            End If

            Dim idx As Integer
            Dim intTabCount As Integer
            Dim intRecCount As Integer

            idx = 0
            intTabCount = ReturnTabCount(strLine)
            If intTabCount <> 5 Then
                CheckLineDelimiterCommas(strLine)
            End If

            intRecCount = ReturnTabCount(strLine)
            If intRecCount <> 5 Then
                Return strRec
            End If

            Dim iItem As Integer
            For iItem = 0 To 4
                idx = strLine.IndexOf(vbTab)
                ' Takes the text up to and including the tab and then drops the tab. For "Acetone"
                ' followed by a tab and the rest, idx is 7, the field becomes "Acetone", and
                ' strLine keeps only what follows the tab.
                strRec(iItem) = strLine.Substring(0, idx + 1)
                strRec(iItem) = strRec(iItem).Substring(0, strRec(iItem).Length - 1)
                strRec(iItem) = strRec(iItem).TrimEnd
                strLine = strLine.Substring(idx + 1, strLine.Length - idx - 1)
            Next

            ' What remains after the fifth tab is the Per Unit field.
            strRec(5) = strLine
            strRec(5) = strRec(5).TrimEnd

            'Make sure PerUnit is correct
            Dim blnValidTime As Boolean = False
            Dim i As Integer
            ' Same unit check as ValidatePerUnitValue: a value that is not in the list becomes
            ' "day".
            For i = 0 To MainModule.formChem.cboUnit.Items.Count - 1
                If MainModule.formChem.cboUnit.Items(i) = strRec(5) Then
                    blnValidTime = True
                    Exit For
                End If
            Next
            If blnValidTime = False Then
                strRec(5) = "day"
            End If
            Return strRec
        Catch ex As Exception
            Return strRec
        End Try
    End Function

    ''' <summary>
    ''' Opens the database file and returns True when HazPlan has at least one row. If there are no
    ''' rows, or if an error is shown, the function yields False, and the Finally block closes the
    ''' connection either way.
    ''' </summary>
    Public Function AreThereRows(ByVal strFullPathName As String) As Boolean
        Dim connectString As String
        Dim cmdChems As OleDbCommand
        Dim cnnChems As OleDbConnection
        Dim rdrChems As OleDbDataReader
        Dim strPathAndFile As String

        strPathAndFile = Me.g_strDBDirectory & "\" & "HazPlan.mdb"
        connectString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & strPathAndFile

        cnnChems = New OleDbConnection(connectString)

        Dim sqlSelect As String = "SELECT * FROM HazPlan"
        cmdChems = New OleDbCommand(sqlSelect, cnnChems)
        Try
            cnnChems.Open()
            rdrChems = cmdChems.ExecuteReader()
            If rdrChems.HasRows Then
                AreThereRows = True
            End If
            rdrChems.Close()
        Catch ex As OleDbException
            MessageBox.Show(ex.Message)
        Catch e As Exception
            MessageBox.Show(e.Message)
        Finally
            If cnnChems.State = ConnectionState.Open Then
                cnnChems.Close()
            End If
            cmdChems = Nothing
            cnnChems.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Turns a comma-separated line into a tab-separated one when it has exactly five delimiting
    ''' commas. A comma with a digit on both sides is treated as part of a number and is kept. For
    ''' Salt,7647-14-5,Acme,Bin A,1,000,day the comma in 1,000 is kept and the other five become
    ''' tabs.
    ''' </summary>
    Private Sub CheckLineDelimiterCommas(ByRef strLine As String)
        Dim intCommaCount As Integer = 0
        Dim blnCommasExist As Boolean = False
        Dim i As Integer
        For i = 0 To strLine.Length - 1
            Dim strOffLeft As String = ""
            Dim strOffRight As String = ""
            Dim strThis As String = strLine.Substring(i, 1)

            If strThis = "," Then
                If i > 0 Then
                    strOffLeft = strLine.Substring(i - 1, 1)
                End If
                ' The right neighbour is only read before the last two positions, so a comma in
                ' the second-to-last position always counts as a delimiter.
                If i < strLine.Length - 2 Then
                    strOffRight = strLine.Substring(i + 1, 1)
                End If
                Dim blnNumbersLeft As Boolean = IsNumeric(strOffLeft)
                Dim blnNumbersRight As Boolean = IsNumeric(strOffRight)

                Dim strTempLine As String

                If blnNumbersLeft = True And blnNumbersRight = True Then
                    'Then we are in the middle of a number set - don't break.  Else, figure something out
                    strTempLine = strLine.Substring(0, i)
                    strTempLine = strTempLine & "}"
                    strTempLine = strTempLine & strLine.Substring(i + 1, strLine.Length - i - 1)
                    strLine = strTempLine
                    blnCommasExist = True
                End If
                If blnNumbersRight = False Or blnNumbersLeft = False Then
                    intCommaCount = intCommaCount + 1
                End If
            End If
        Next

        ' The protected commas are still "}" at this point, so this Replace changes only the
        ' delimiting commas.
        If intCommaCount = 5 Then   'Then we have a CSV file that is comma delimited - wants to be tab separated
            strLine = strLine.Replace(",", vbTab)
        End If

        If blnCommasExist = True Then
            strLine = strLine.Replace("}", ",")
        End If
    End Sub

    ''' <summary>
    ''' Within this class it is used in place of VB's own IsNumeric. It tests only whether the first
    ''' character is an ASCII digit, so "7abc" gives True. Nothing and "" fall through without a
    ''' Return and give False.
    ''' </summary>
    Public Shared Function IsNumeric(ByVal strAny As String) As Boolean
        If strAny Is Nothing Then
            strAny = ""
        End If
        If strAny.Length > 0 Then
            Dim intAsciVal As Integer = Asc(strAny)
            If intAsciVal > 47 And intAsciVal < 58 Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Private Function ReturnTabCount(ByVal strLine As String) As Integer
        Dim tabCount As Integer = 0
        Dim i As Integer
        For i = 0 To strLine.Length - 1
            Dim strChar As String = strLine.Substring(i, 1)
            If strChar = vbTab Then
                tabCount = tabCount + 1
            End If

        Next
        Return tabCount
    End Function

    ''' <summary>
    ''' g_blnChangesMade is set before the file is read, so even an import that adds nothing counts
    ''' as a change when the form closes.
    ''' </summary>
    Private Sub ReadChemsOnly()
        'This routine is called only from the menu or toolbar
        ' read only the chemicals from text file, and list these chemicals in the DataGrid
        Dim mResult As DialogResult 'could be ok, but might be cancel

        Try

            With OpenFileDialog1
                .FileName = ""
                .Title = "Import Chemicals"
                .Filter = "Chemical files (*.dta; *.csv;*) |*.dta;*.csv|" & _
                "Data files (*.dta)|*.dta|" & _
                "Spreadsheet files (*.csv)|*.csv"
                .InitialDirectory = fileFolder
                .FilterIndex = 1
                .RestoreDirectory = True
                mResult = .ShowDialog
                If mResult = DialogResult.OK Then

                    Cursor.Current = Cursors.WaitCursor
                    g_blnChangesMade = True
                    ReadCont(.FileName)
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the first line to choose the file's layout. Five tabs mean a tab-separated data file.
    ''' A first line of MSHA or OSHA means a text section ending at a line starting with "#". A .csv
    ''' name means comma-separated data. In every layout a first line starting with "Name" is
    ''' treated as a header and skipped; any other first line is passed on as the first record.
    ''' </summary>
    Public Sub ReadCont(ByVal strFileName As String)
        Dim sr_reader As StreamReader = Nothing
        Dim strLine As String
        Dim tabCount As Integer

        Try
            sr_reader = New StreamReader(strFileName)
            ' An empty file gives Nothing here; the Length call below then throws, and the general
            ' handler shows and logs the error.
            strLine = sr_reader.ReadLine
            tabCount = 0
            Dim i As Integer
            For i = 0 To strLine.Length - 1
                Dim strChar As String = strLine.Substring(i, 1)
                If strChar = vbTab Then
                    tabCount = tabCount + 1
                End If
            Next
            If tabCount = 5 Then    'We have our database file that is to be read
                'strLine contains the first item to be read.  Not to mention that
                'the else statement below looks at strLine and decides on this item
                'it may be the "#Begin of chemicals" character or name of the first chemical
                'and if the database is starting after begin of chemicals
                If strLine.StartsWith("Name") Then
                    ReadChems(sr_reader, "", strFileName)
                Else
                    ReadChems(sr_reader, strLine, strFileName)
                End If
                Return
            ElseIf strLine = "MSHA" Or strLine = "OSHA" Then
                ' Peek returns 35, the code of "#", when the next line starts with "#", and -1 at
                ' the end of the stream; the skipped lines are not read as chemicals.
                While sr_reader.Peek() <> 35 And strLine IsNot Nothing
                    strLine = sr_reader.ReadLine
                End While
                strLine = sr_reader.ReadLine
                ' After "#end of text", the next line must be the Name header for any chemicals to
                ' be read.
                If strLine = "#end of text" Then
                    strLine = sr_reader.ReadLine
                    If strLine Is Nothing Then
                        sr_reader.Close()
                        sr_reader.Dispose()
                        MessageBox.Show("No chemicals in this file!")
                        DeselectAllRows()
                    ElseIf strLine.StartsWith("Name") Then    'We have our database file that is to be read
                        ReadChems(sr_reader, "", strFileName)
                        'Don't want to skip over information contained on this strLine, 
                        'continue to read the rest of the file.
                    Else
                        sr_reader.Close()
                    End If
                    Exit Sub
                Else
                    sr_reader.Close()
                End If
            Else
                If strFileName.EndsWith("csv") Then
                    If strLine.StartsWith("Name") Then
                        ReadChems(sr_reader, "", strFileName)
                    Else
                        ReadChems(sr_reader, strLine, strFileName)
                    End If
                Else
                    sr_reader.Close()
                    sr_reader.Dispose()
                    MessageBox.Show("No chemicals found.", "Notice!")
                End If
            End If

        Catch und_acc As System.UnauthorizedAccessException
            If sr_reader IsNot Nothing Then
                sr_reader.Close()
                sr_reader.Dispose()
            End If

        Catch eof_ex As System.IO.EndOfStreamException
            'File is at it's end, or empty
            sr_reader.Close()
            sr_reader.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
            'Write stuff to a log file
            Dim errWriter As IO.StreamWriter
            ' Errors are appended, with the current time, to errlog.txt in the application's
            ' startup folder.
            errWriter = New StreamWriter(Application.StartupPath & "\errlog.txt", True)
            Dim errString As String
            errString = "ERROR! error found in read from disk -- " & ex.Message
            errWriter.WriteLine(errString & " " & CStr(Now))
            errWriter.Close()

            If sr_reader IsNot Nothing Then
                sr_reader.Close()
                sr_reader.Dispose()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Disabling always applies, but enabling is refused while g_strAction is "delete".
    ''' </summary>
    Private Sub SetAdds(ByVal blnThis As Boolean)
        If blnThis Then
            If g_strAction = "delete" Then
                Exit Sub
            End If
        End If
        btnAddNew.Enabled = blnThis
        mnuAdd.Enabled = blnThis
    End Sub

    ''' <summary>
    ''' Enabling happens only when some grid row is selected; otherwise the buttons stay as they
    ''' were. Disabling always applies.
    ''' </summary>
    Private Sub SetUpdates(ByVal blnThis As Boolean)
        If blnThis Then
            For i As Integer = 0 To HazPlanDataGridView.Rows.Count - 1
                If HazPlanDataGridView.Rows(i).Selected Then    'Only set this if there is a selected row
                    btnUpdate.Enabled = True
                    mnuUpdate.Enabled = True
                    Exit For
                End If
            Next
        Else
            btnUpdate.Enabled = blnThis
            mnuUpdate.Enabled = blnThis
        End If
    End Sub

    ''' <summary>
    ''' The button, the menu item and the toolbar button always share the same state.
    ''' </summary>
    Private Sub SetDeletes(ByVal blnThis As Boolean)
        btnDelete.Enabled = blnThis
        mnuDelete.Enabled = blnThis
        tsbDelete.Enabled = blnThis
    End Sub

    Private Sub mnuPPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPPreview.Click, tsbPntPreview.Click
        Try
            ' As with printing, the list is saved to the file and reloaded before its text is
            ' built for the preview.
            ReWriteDataBase()
            TransferChemsFromGrid()
            frmCollect.g_strTemp = ChemInfoToString()
            frmCollect.g_blnPrintingChems = True
            Dim stringEmpty As String = ""
            frmCollect.getOneLine(True, stringEmpty)

            frmCollect.ppvd.PrintPreviewControl.StartPage = 0
            ' The preview and Print share pdChem, and each leaves its own print controller on it.
            pdChem.PrintController = New Printing.StandardPrintController
            frmCollect.ppvd.ShowDialog()
            pdChem.PrintController = New Printing.StandardPrintController

            frmCollect.g_blnPrintingChems = False
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Each of the five text boxes longer than 50 characters gets a message and is cut to its first
    ''' 50 characters; a 62-character name keeps its first 50. The unit box is not checked.
    ''' </summary>
    Private Sub CheckLengthEntries()
        Dim intMaxLength As Integer = 50
        Dim intNameLen, intCASLen, intMfgLen, intLocLen, IntQtyLen As Integer

        intNameLen = txtName.Text.Length
        intCASLen = txtCAS.Text.Length
        intMfgLen = txtMfg.Text.Length
        intLocLen = txtLoc.Text.Length
        IntQtyLen = txtQty.Text.Length

        If MessageCommon(intNameLen, intMaxLength) = True Then
            txtName.Text = txtName.Text.Substring(0, intMaxLength)
        End If
        If MessageCommon(intCASLen, intMaxLength) = True Then
            txtCAS.Text = txtCAS.Text.Substring(0, intMaxLength)
        End If
        If MessageCommon(intMfgLen, intMaxLength) = True Then
            txtMfg.Text = txtMfg.Text.Substring(0, intMaxLength)
        End If
        If MessageCommon(intLocLen, intMaxLength) = True Then
            txtLoc.Text = txtLoc.Text.Substring(0, intMaxLength)
        End If
        If MessageCommon(IntQtyLen, intMaxLength) = True Then
            txtQty.Text = txtQty.Text.Substring(0, intMaxLength)
        End If

        g_blnTooLongError = False

    End Sub

    ''' <summary>
    ''' Returns True when intThis is greater than intToThis and sets g_blnTooLongError before
    ''' showing the message.
    ''' </summary>
    Private Function MessageCommon(ByVal intThis As Integer, ByVal intToThis As Integer) As Boolean
        If intThis > intToThis Then
            g_blnTooLongError = True
            MessageBox.Show("Exceeded allowed number of characters!")
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        WriteSpreadData("")
    End Sub

    ''' <summary>
    ''' Draws one page of the list in 12-point Arial, one line at a time, at one line height apart
    ''' from the top margin. The number of lines that fit is the margin height divided by the font
    ''' height: a 900-unit margin with an 18-unit line height gives 50.
    ''' </summary>
    Private Sub pdChem_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) Handles pdChem.PrintPage
        Dim text_x As Single
        Dim text_y As Single
        Dim count_lines As Single = 0.0F
        Dim print_y As Single = 0.0F
        Dim line_cnt As Integer = 0
        Dim print_str As String
        Dim print_font As System.Drawing.Font
        Dim intWidth As Integer

        text_x = ev.MarginBounds.Left
        text_y = ev.MarginBounds.Top
        print_str = ""
        print_font = New System.Drawing.Font("Arial", 12)

        intWidth = ev.MarginBounds.Width
        Try
            count_lines = ev.MarginBounds.Height / print_font.GetHeight(ev.Graphics)
            ' The first line of the page is fetched before the loop; each later line is fetched
            ' only when another one still fits, so every fetched line is drawn on the page where
            ' it was fetched.
            frmCollect.getOneLine(False, print_str)

            Dim more_lines As Boolean = True
            While line_cnt < count_lines And more_lines = True

                print_y = text_y + (line_cnt * print_font.GetHeight(ev.Graphics))
                ev.Graphics.DrawString(print_str, print_font, _
                            System.Drawing.Brushes.Black, text_x, print_y, _
                    New System.Drawing.StringFormat())
                line_cnt = line_cnt + 1

                If line_cnt < count_lines Then
                    more_lines = frmCollect.getOneLine(False, print_str)
                End If
            End While

            ' VB treats Nothing as equal to "", so another page is requested only when the last
            ' line fetched was not empty and getOneLine reported more lines.
            If Not print_str = Nothing And Not print_str = "" Then
                If more_lines = True Then
                    ev.HasMorePages = True
                End If
            Else
                ev.HasMorePages = False
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        print_font.Dispose()
    End Sub

    ''' <summary>
    ''' Imports a file, then scrolls the grid so the selected row sits second from the top with one
    ''' row showing above it, and finally reselects the remembered row through ReturnToRow.
    ''' </summary>
    Private Sub OpenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImport.Click, OpenToolStripButton.Click
        'this function will always occur from a read that the user would be initiating, or from the initialize
        'All chemicals are ready to be put into the grid, either as unmodified from the text file, or modified
        'to merge with the current chemicals.
        Try
            Dim blnChemsExist As Boolean = False
            If HazPlanDataGridView.RowCount > 0 Then
                blnChemsExist = True
            End If
            Dim row As DataGridViewRow
            Me.ReadChemsOnly()

            If HazPlanDataGridView.RowCount > 0 Then
                HazPlanDataGridView.TabStop = True
                Dim i As Integer = 0
                For Each row In Me.HazPlanDataGridView.Rows
                    If row.Selected Then
                        Dim str As String = CStr(row.Cells(1).FormattedValue)
                        ' i is the row's index in the grid; for the first row the scroll position
                        ' is 0.
                        If i - 1 < 0 Then
                            Me.HazPlanDataGridView.FirstDisplayedScrollingRowIndex = 0
                        Else
                            Me.HazPlanDataGridView.FirstDisplayedScrollingRowIndex = i - 1
                        End If
                    End If
                    i = i + 1
                Next
            End If
            g_blnDupeMessageShown = False
            Me.ReturnToRow()
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: the folder must be set before the file is checked and loaded;
    ''' FindSetIDNum needs the filled table; the column headers need the bound columns. Column 0
    ''' holds the ID and is hidden. Errors are appended to errlog.txt in the current working folder
    ''' and shown.
    ''' </summary>
    Private Sub frmChem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Find the database and connect to Hazreport database
        ' Path is now in the "home" area.

        Try
            CreateDBPaths()
            CreateDBOrNot("HazPlan.mdb")
            Dim strDBFP As String = Me.g_strDBDirectory & "\" & "HazPlan.mdb"
            LoadGridFromDB() 'also in TransferChemsFromGrid()
            BuildIDArray(strDBFP)
            Me.Width = intFormWidth
            Me.Height = intFormHeight
            Me.Text = "Chemical List"
            FindSetIDNum()
            ' Reloads the table from the file a second time and fills colChem from the grid.
            TransferChemsFromGrid()  ' Puts info into array
            Me.HazPlanDataGridView.DefaultCellStyle.ForeColor = Color.FromKnownColor(KnownColor.MenuText)
            Me.HazPlanDataGridView.Columns(1).HeaderText = "Name"
            Me.HazPlanDataGridView.Columns(2).HeaderText = "CAS No."
            Me.HazPlanDataGridView.Columns(3).HeaderText = "Manufacturer"
            Me.HazPlanDataGridView.Columns(4).HeaderText = "Location"
            Me.HazPlanDataGridView.Columns(5).HeaderText = "Amount used"
            Me.HazPlanDataGridView.Columns(6).HeaderText = "Period"
            Me.HazPlanDataGridView.Columns(0).Visible = False

            'Setting the tab stop on the Chemical grid scrollbar
            'can have a negative impact on updating the grid
            'If it's hard to solve, then this is a good place to look at.

            If HazPlanDataGridView.RowCount > 0 Then
                HazPlanDataGridView.TabStop = True
            Else
                HazPlanDataGridView.TabStop = False
            End If
            SizeColumnsToContent(HazPlanDataGridView)
            SetDeletes(False)
            SetUpdates(False)
            SetAdds(False)
            ' Cleared last, so that closing the form without any edits does not ask about saving.
            g_blnChangesMade = False
        Catch ex As Exception
            Dim errWriter As StreamWriter
            errWriter = New StreamWriter("errlog.txt", True)
            Dim errString As String = "ERROR! error found in form load " & ex.Message
            errWriter.WriteLine(errString & " " & CStr(Now))
            errWriter.Close()
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Gives every grid column, hidden ones included, the same width: the grid width divided by the
    ''' number of visible columns, minus 4. An 800-pixel grid with 6 visible columns gives
    ''' CInt(133.33) = 133, so each column is 129 pixels wide. The DataSource must be a DataTable
    ''' with as many columns as the grid.
    ''' </summary>
    Public Sub SizeColumnsToContent(ByVal dataGrid As DataGridView)
        '------------------------------------------------------------------------
        ' Description:     sizes a DataGridView's columns to share the
        '                  width of the grid
        ' Parameters:      dataGrid (DataGridView) - the DataGridView control
        '------------------------------------------------------------------------
        Dim width As Integer = dataGrid.Width
        Dim dtGrid As DataTable = CType(dataGrid.DataSource, DataTable)
        Dim tableColumnCount As Integer = dtGrid.Columns.Count
        Dim nbrVisibleColumns As Integer = 0
        Dim i As Integer
        For i = 0 To dtGrid.Columns.Count - 1
            If dataGrid.Columns(i).Visible Then
                nbrVisibleColumns = nbrVisibleColumns + 1
            End If
        Next i

        Dim colWidth As Integer = CInt(width / nbrVisibleColumns)
        For i = 0 To dtGrid.Columns.Count - 1
            dataGrid.Columns(i).Width = colWidth - 4
        Next i
    End Sub

    ''' <summary>
    ''' Writes the in-memory table back to the file, but only when the dataset has changes or
    ''' g_blnChangesMade is set. All rows in the file are deleted, and then every row that is not
    ''' deleted in memory is inserted. HazplanID is left out of the insert, so the file assigns new
    ''' IDs, and rows reloaded later may carry IDs that differ from the ones in memory.
    ''' </summary>
    Private Sub ReWriteDataBase()
        'use the array colChems() to write the DataGrid chemicals to the DB
        Dim adoCat As ADODB.Connection = Nothing
        Dim cnnChemDB As OleDbConnection = Nothing
        Try
            Dim cChemical As ADOX.Catalog
            Dim cmdChemDB As OleDbCommand

            ' mdb file - Connect to the database and first delete the records from the database
            ' Then populate table from the chemicalDB in memory
            Dim dtHazPlan As System.Data.DataTable
            Dim strChemicals(5) As String
            Dim sqlInsert As String
            Dim strConnSQL As String
            Dim strPathAndFile As String
            Dim drWork As DataRow

            If dsHaz.HasChanges = True Or g_blnChangesMade = True Then
                dtHazPlan = dsHaz.Tables("HazPlan")
                strChemicals(0) = ""
                strChemicals(1) = ""
                strChemicals(2) = ""
                strChemicals(3) = ""
                strChemicals(4) = ""
                strChemicals(5) = ""
                Dim i As Integer = 0

                adoCat = New ADODB.Connection
                cChemical = New ADOX.Catalog
                strPathAndFile = Me.g_strDBDirectory & "\" & "HazPlan.mdb"
                strConnSQL = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & strPathAndFile
                adoCat.Open(strConnSQL)
                cChemical.ActiveConnection = adoCat

                cnnChemDB = New OleDbConnection(strConnSQL)
                ' "where true" matches every row, so the file's table is emptied before the rows
                ' are inserted again.
                cmdChemDB = New OleDbCommand("delete from HazPlan where true", cnnChemDB)
                cnnChemDB.Open()
                cmdChemDB.ExecuteNonQuery()
                cmdChemDB.Dispose()
                cnnChemDB.Close()
                cnnChemDB.Dispose()

                For Each drWork In dtHazPlan.Rows
                    If drWork.RowState <> DataRowState.Deleted Then
                        strChemicals(0) = ConvertRowItemToString(drWork, "Name")
                        strChemicals(1) = ConvertRowItemToString(drWork, "CASNo")
                        strChemicals(2) = ConvertRowItemToString(drWork, "Manufacturer")
                        strChemicals(3) = ConvertRowItemToString(drWork, "Location")
                        strChemicals(4) = ConvertRowItemToString(drWork, "Quantity")
                        strChemicals(5) = ConvertRowItemToString(drWork, "Per Unit")
                        sqlInsert = "INSERT INTO HazPlan(Name, CASNo, Manufacturer, Location, Quantity, [Per Unit]) VALUES(?, ?, ?, ?, ?, ?)"

                        ' A new command is built for each row so that its Parameters collection
                        ' starts empty and holds exactly the six values of this row.
                        Dim cmdInsert As New ADODB.Command
                        cmdInsert.ActiveConnection = adoCat
                        cmdInsert.CommandText = sqlInsert
                        For intParam As Integer = 0 To 5
                            ' The values are passed as parameters rather than written into the SQL
                            ' text, so quotes and commas in a name are stored as typed.
                            cmdInsert.Parameters.Append(cmdInsert.CreateParameter("p" & intParam.ToString, ADODB.DataTypeEnum.adVarWChar, _
                                ADODB.ParameterDirectionEnum.adParamInput, 255, strChemicals(intParam)))
                        Next
                        cmdInsert.Execute()
                    End If

                Next drWork

                ' AcceptChanges removes the rows marked Deleted and clears HasChanges, so the
                ' in-memory table now matches what was written.
                dsHaz.AcceptChanges()
                adoCat.Close()

                adoCat = Nothing
                cChemical = Nothing

                dsHaz.AcceptChanges()
            End If

        Catch ex As Exception
            If cnnChemDB IsNot Nothing Then cnnChemDB.Close()
            If adoCat IsNot Nothing Then adoCat.Close()
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' After the row is updated, DisplaySelectedRow copies the selected row back into the text
    ''' boxes and saves its values again.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click, mnuUpdate.Click
        Try
            TrimFields()
            UpdateCommon()
            DisplaySelectedRow()
            HazPlanDataGridView.Focus()
            SetAdds(False)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click, mnuAdd.Click
        Try
            TrimFields()
            ' Any exception from validation, the duplicate test or the insert is shown below, and
            ' nothing else in this handler runs.
            Dim intIDNUm As Integer = AddCommon()
            'Locate the idnum in the DataGridView
            Dim intRowNum As Integer = ReturnTableRowNum(intIDNUm)

            'Scroll to the new record position
            HazPlanDataGridView.CurrentCell = HazPlanDataGridView.Item(1, intRowNum)

            KeepRowID(intRowNum)
            SetUpdates(False)
            SetDeletes(True)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the grid index of the row with this ID, or 0 when no row has it.
    ''' </summary>
    Private Function ReturnTableRowNum(ByVal intIDNum As Integer) As Integer
        'Locate the idnum in the DataGridView
        For intRow As Integer = 0 To HazPlanDataGridView.Rows.Count - 1
            If HazPlanDataGridView.Item(0, intRow).FormattedValue = intIDNum Then
                Return intRow
            End If
        Next
        Return 0

    End Function

    Private Sub mnuWhatIsHaz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWhatIsHaz.Click
        Help.ShowHelp(formChem, "HCEditor.chm", HelpNavigator.TableOfContents)
    End Sub

    Private Sub HelpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click
        Help.ShowHelp(formChem, "HCEditor.chm", HelpNavigator.TableOfContents)
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Try
            If Me.prtChemDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ReWriteDataBase()
                TransferChemsFromGrid()
                frmCollect.g_strTemp = ChemInfoToString()
                frmCollect.g_blnPrintingChems = True
                Dim stringEmpty As String = ""
                frmCollect.getOneLine(True, stringEmpty)
                pdChem.Print()
                frmCollect.g_blnPrintingChems = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Selects the first row with this ID without clearing other selections, and copies it into the
    ''' text boxes.
    ''' </summary>
    Private Sub HighlightGridRow(ByVal intSelRowIDNum As Integer)
        For intRow As Integer = 0 To HazPlanDataGridView.Rows.Count - 1
            If HazPlanDataGridView.Item(0, intRow).FormattedValue = intSelRowIDNum Then
                HazPlanDataGridView.Rows(intRow).Selected = True
                TransferTextFromGridRow(intRow)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unlike the handler for the other fields, this one asks for Update even when the table is
    ''' empty; SetUpdates still requires a selected row.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        SetAdds(True)
        SetUpdates(True)
    End Sub

    ''' <summary>
    ''' AcceptChanges sets DialogResult to OK before Close, so FormClosing does not ask about
    ''' saving.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        AcceptChanges()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmChem_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The question is asked only when the form is not closing with OK and something has
        ' changed: Yes saves, No clears the text boxes, and Cancel keeps the form open.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK AndAlso g_blnChangesMade Then
            Select Case MessageBox.Show("The chemical list has changed, do you want to save your changes?", "Caution", MessageBoxButtons.YesNoCancel)
                Case DialogResult.Yes
                    AcceptChanges()
                Case DialogResult.No
                    ShowDefaultText()
                Case DialogResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Sets the form's DialogResult and saves the list to the file; this is the form's own method,
    ''' not DataSet.AcceptChanges.
    ''' </summary>
    Private Sub AcceptChanges()
        Me.DialogResult = DialogResult.OK
        ReWriteDataBase()
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DeleteSequence()
    End Sub

    ''' <summary>
    ''' Scrolls so that the row found by FindHighlightedRowNum is the first one shown: a 1-based
    ''' position of 4 becomes scroll index 3.
    ''' </summary>
    Private Sub ScrollToThisRow(ByVal intRow As Integer)
        Dim intNum As Integer
        intNum = FindHighlightedRowNum()
        If (intNum > 0) AndAlso (HazPlanDataGridView.RowCount >= intNum) Then
            HazPlanDataGridView.FirstDisplayedScrollingRowIndex = intNum - 1
        End If
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first row whose ID equals both g_intEditRowNum and
    ''' g_intIDOnOK, or 0 when no row matches.
    ''' </summary>
    Private Function FindHighlightedRowNum() As Integer
        Dim k As Integer = 0
        Dim blnFound As Boolean = False
        For Each row As DataGridViewRow In Me.HazPlanDataGridView.Rows
            k = k + 1
            If row.Cells(0).Value = g_intEditRowNum AndAlso row.Cells(0).Value = g_intIDOnOK Then
                blnFound = True
                Exit For
            End If
        Next
        If blnFound Then
            Return k
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Finds the first row whose six visible cells equal the values saved by KeepRowID, selects it,
    ''' scrolls to it and copies it into the text boxes; when no row matches, the first row's values
    ''' are shown instead.
    ''' </summary>
    Private Sub ReturnToRow()
        Dim i As Integer = 0
        Dim blnFound As Boolean = False

        For Each row As DataGridViewRow In Me.HazPlanDataGridView.Rows
            If row.Cells(1).Value = g_strArrayRowInfo(0) AndAlso row.Cells(2).Value = g_strArrayRowInfo(1) AndAlso _
            row.Cells(3).Value = g_strArrayRowInfo(2) AndAlso row.Cells(4).Value = g_strArrayRowInfo(3) AndAlso _
            row.Cells(5).Value = g_strArrayRowInfo(4) AndAlso row.Cells(6).Value = g_strArrayRowInfo(5) Then
                Dim strTemp As String = row.Cells(1).Value.ToString
                HazPlanDataGridView.Rows(i).Selected = True
                blnFound = True
                Dim s As String = CStr(HazPlanDataGridView.Rows(i).Cells(1).FormattedValue)
                Me.HazPlanDataGridView.Refresh()
                ScrollToThisRow(0)
                TransferTextFromGridRow(i)
                Exit For
            Else
                i = i + 1
            End If
        Next
        If blnFound = False Then
            TransferTextFromGridRow(0)
        End If
    End Sub

    ''' <summary>
    ''' Each time the form becomes visible, the remembered row is selected again, and the grid is
    ''' scrolled so that it appears second from the top.
    ''' </summary>
    Private Sub frmChem_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            Me.ReturnToRow()
            Dim i As Integer = 0
            For Each row As DataGridViewRow In Me.HazPlanDataGridView.Rows
                If row.Selected Then
                    Dim str As String = CStr(row.Cells(1).FormattedValue)
                    If i - 1 < 0 Then
                        Me.HazPlanDataGridView.FirstDisplayedScrollingRowIndex = 0
                    Else
                        Me.HazPlanDataGridView.FirstDisplayedScrollingRowIndex = i - 1
                    End If
                End If
                i = i + 1
            Next
        End If

    End Sub

    Private Sub tsbDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        Me.DeleteSequence()
    End Sub
End Class
