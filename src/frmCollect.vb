''' <summary>
''' Holds the text that frmChem prints, hands it out a line at a time, keeps the ID counter of
''' the chemical list and the preview dialog of frmChem's print document.
''' </summary>
Public Class frmCollect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The text to print, its lines separated by ||.
    ''' </summary>
    Friend g_strTemp As String = ""
    Friend g_blnPrintingChems As Boolean = False
    Friend g_intHazIDCount As Integer = 0
    Friend ppvd As New PrintPreviewDialog
    Private intNextChar As Integer = 0

    ''' <summary>
    ''' With blnReset True, starts again at the beginning of g_strTemp. Otherwise puts the next line
    ''' in strLine and returns True, or sets strLine to "" and returns False when no line is left.
    ''' Nothing after the last || is no line.
    ''' </summary>
    Friend Function getOneLine(ByVal blnReset As Boolean, ByRef strLine As String) As Boolean
        If blnReset Then
            intNextChar = 0
            Return True
        End If
        If g_strTemp Is Nothing OrElse intNextChar >= g_strTemp.Length Then
            strLine = ""
            Return False
        End If
        Dim intEnd As Integer = g_strTemp.IndexOf("||", intNextChar)
        If intEnd < 0 Then intEnd = g_strTemp.Length
        strLine = g_strTemp.Substring(intNextChar, intEnd - intNextChar)
        intNextChar = intEnd + 2
        Return True
    End Function
End Class
