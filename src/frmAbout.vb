''' <summary>
''' The About box: the program's title and version, and an OK button that closes it.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Private ReadOnly lblTitle As New Label
    Private ReadOnly btnOK As New Button

    Public Sub New()
        Me.Text = "About " & My.Application.Info.Title
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(300, 110)
        lblTitle.Text = My.Application.Info.Title & vbCrLf & "Version " & My.Application.Info.Version.ToString
        lblTitle.SetBounds(12, 12, 276, 50)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(213, 75, 75, 25)
        Me.Controls.Add(lblTitle)
        Me.Controls.Add(btnOK)
        Me.AcceptButton = btnOK
    End Sub
End Class
