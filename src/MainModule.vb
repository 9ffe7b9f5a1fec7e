''' <summary>
''' The program's start: it makes the forms that frmChem reaches through formChem and formCollect
''' and runs the Chemical List as the main window.
''' </summary>
Module MainModule
    Friend formChem As frmChem
    Friend formCollect As frmCollect
    ''' <summary>
    ''' The folder that the Import and Export dialogs open in: the user's Documents folder.
    ''' </summary>
    Friend fileFolder As String = ""

    Sub Main()
        Application.EnableVisualStyles()
        ' The default instances, so frmCollect.g_strTemp and formCollect.g_intHazIDCount reach the
        ' same object.
        formCollect = frmCollect
        formChem = frmChem
        formCollect.ppvd.Document = formChem.pdChem
        fileFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Application.Run(formChem)
    End Sub
End Module
