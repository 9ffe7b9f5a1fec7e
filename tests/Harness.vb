Imports System.Reflection

''' <summary>
''' Runs the program through its Sub Main, on the Documents folder that test.runsettings gives the
''' tests, does a test's steps once the window is up, and answers each dialog that opens.
''' </summary>
Module Harness
    ''' <summary>
    ''' The text of each message box, and the title of each other dialog, in the order they opened.
    ''' </summary>
    Friend Shown As New List(Of String)
    Private answers As New Queue(Of DialogResult)
    ''' <summary>
    ''' The window of each dialog answered. Under Mono, a dialog shown again keeps its last
    ''' DialogResult, but it has a new window.
    ''' </summary>
    Private answered As New HashSet(Of IntPtr)

    Friend ReadOnly Property DBFile As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "/HazDB/HazPlan.mdb"
        End Get
    End Property

    ''' <summary>
    ''' Removes the HazDB folder, so the next start is a first start.
    ''' </summary>
    Friend Sub FirstStart()
        Dim strDir As String = IO.Path.GetDirectoryName(DBFile)
        If IO.Directory.Exists(strDir) Then IO.Directory.Delete(strDir, True)
    End Sub

    ''' <summary>
    ''' Starts the program and runs steps in its window. The dialogs that open are answered with
    ''' dialogAnswers in order, then with OK. The window is then closed without saving, unseen.
    ''' </summary>
    Friend Sub Run(ByVal steps As Action(Of frmChem), ByVal ParamArray dialogAnswers() As DialogResult)
        Shown.Clear()
        answers = New Queue(Of DialogResult)(dialogAnswers)
        Dim failure As Exception = Nothing
        Dim tmrSteps As New Timer With {.Interval = 200}
        Dim tmrDialogs As New Timer With {.Interval = 50}
        AddHandler tmrDialogs.Tick, AddressOf AnswerDialogs
        AddHandler tmrSteps.Tick,
            Sub()
                tmrSteps.Stop()
                Try
                    steps(formChem)
                Catch ex As Exception
                    failure = ex
                End Try
                answers = Nothing
                If Not formChem.IsDisposed Then formChem.Close()
            End Sub
        tmrDialogs.Start()
        tmrSteps.Start()
        MainModule.Main()
        tmrDialogs.Dispose()
        tmrSteps.Dispose()
        If failure IsNot Nothing Then Throw New Exception("Failed in the window", failure)
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If frm IsNot formChem AndAlso frm.Modal AndAlso frm.Visible AndAlso frm.IsHandleCreated AndAlso answered.Add(frm.Handle) Then
                If answers Is Nothing Then
                    frm.DialogResult = DialogResult.No
                    Continue For
                End If
                Dim fldText As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Shown.Add(If(fldText Is Nothing, frm.GetType().Name & ": " & frm.Text, CStr(fldText.GetValue(frm))))
                ' Mono builds a preview's pages only when it paints.
                If TypeOf frm Is PrintPreviewDialog Then CType(frm, PrintPreviewDialog).PrintPreviewControl.Refresh()
                frm.DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
            End If
        Next
    End Sub

    Friend Const Acetone As String = "Acetone|67-64-1|Acme|Lab B|2 l|week"
    Friend Const Toluene As String = "Toluene|108-88-3|Chem Co|Shed|5 l|month"

    ''' <summary>
    ''' For each row, six fields joined by |: Clear, fill the fields, Add.
    ''' </summary>
    Friend Sub AddChems(ByVal f As frmChem, ByVal ParamArray rows() As String)
        For Each strRow As String In rows
            Dim strFields() As String = strRow.Split("|"c)
            f.btnClear.PerformClick()
            f.txtName.Text = strFields(0)
            f.txtCAS.Text = strFields(1)
            f.txtMfg.Text = strFields(2)
            f.txtLoc.Text = strFields(3)
            f.txtQty.Text = strFields(4)
            f.cboUnit.Text = strFields(5)
            f.btnAddNew.PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' The visible cells of each grid row, joined by |.
    ''' </summary>
    Friend Function GridRows(ByVal f As frmChem) As String()
        Return f.HazPlanDataGridView.Rows.Cast(Of DataGridViewRow).Select(
            Function(r) String.Join("|", Enumerable.Range(1, 6).Select(Function(i) CStr(r.Cells(i).FormattedValue)))).ToArray()
    End Function

    Friend Function Fields(ByVal f As frmChem) As String
        Return String.Join("|", {f.txtName.Text, f.txtCAS.Text, f.txtMfg.Text, f.txtLoc.Text, f.txtQty.Text, f.cboUnit.Text})
    End Function
End Module
