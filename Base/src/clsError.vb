Option Strict Off
Option Explicit On

'***************************************************************************************************
'Name:          clsError
'Synopsis:      Reports an unexpected error: formats it with the caller's text, writes it to the error
'               log and shows it to the user.
'***************************************************************************************************
Public Class clsError

    Public Shared Sub FormatErrorText(ByVal ex As Exception, ByVal sText As String)
        Dim sErrorText As String = ex.Message
        If sText <> "" Then sErrorText = sText & vbNewLine & sErrorText

        'The stack trace goes to the error log only: it would make the box taller than the screen.
        clsLogToFile.WriteToErrorLog(clsLogToFile.Title.None, sErrorText & vbNewLine & vbNewLine & ex.StackTrace, "")
        MsgBox(sErrorText, MsgBoxStyle.Critical, My.Application.Info.Title)
    End Sub

End Class
