' Compacts an Access database through DAO into a timestamped copy in the same folder, then puts
' that copy in place of the original; any failure is shown in a message box instead of being
' thrown.
Option Explicit On 

Imports dao


Public Class clsAccess_Local

    Public Shared Sub CompactRepairAccessDB(ByVal sDBFILE As String, Optional ByVal sPASSWORD As String = "")
        Dim dbEng As DBEngine
        Dim sNewDB As String
        Dim sPure As String
        Dim sTemp As String
        '-----------------
        Try
            sTemp = sDBFILE.Replace("/", "\")
            ' Keeps only the file name, so C:\data\idx.mdb splits into C:\data\ and idx.mdb (/data/idx.mdb too).
            Do While InStr(1, sTemp, "\") > 0
                sTemp = Right(sTemp, Len(sTemp) - InStr(1, sTemp, "\"))
            Loop
            ' The leading part of the path that the loop stripped off, such as C:\data\, with its
            ' trailing separator.
            sPure = Left(sDBFILE, Len(sDBFILE) - Len(sTemp))
            '
            sDBFILE = sPure & sTemp
            ' The compacted copy is named with a 14-digit timestamp before the file name, such as
            ' C:\data\ then the digits then idx.mdb.
            sNewDB = sPure & Format(Now, "yyyyMMddHHmmss") & sTemp
            '
            dbEng = New DBEngine
            ' A non-empty password is sent in the connect strings of both the source and the
            ' compacted database.
            If sPASSWORD > "" Then
                dbEng.CompactDatabase(sDBFILE, sNewDB, ";LANGID=0x0409;CP=1252;COUNTRY=0;pwd=" & sPASSWORD, , ";pwd=" & sPASSWORD)
            Else
                dbEng.CompactDatabase(sDBFILE, sNewDB)
            End If
            If System.IO.File.Exists(sNewDB) Then
                ' The original is deleted first because File.Move fails when the target already
                ' exists.
                System.IO.File.Delete(sDBFILE)
                System.IO.File.Move(sNewDB, sDBFILE)
            End If
        Catch ex As Exception
            MsgBox("Cannot compact database!" & vbNewLine & ex.Message)
        End Try
    End Sub
End Class
