Imports java.io
Imports java.util.zip

''' <summary>
''' Zips and unzips files through the java.io and java.util.zip stream classes. DoZip copies each
''' listed file into its own archive entry in turn and raises DoneWithFile after each one. UnZip
''' walks the entries of an archive and checks each one with EnsureInsideLocation before it creates
''' folders or writes files under the target folder.
''' </summary>
Public Class clsZip

    ''' <summary>
    ''' iFileCount is 1-based, so the first finished file reports 1.
    ''' </summary>
    Public Event DoneWithFile(ByVal iFileCount As Int32, ByVal strFileName As String)

    Public Function DoZip(ByVal strFileNames() As String, ByVal strZipFileName As String) As Boolean
        Try
            DoZip = False

            Dim strFileName As String = "", iFileCount As Int32
            Dim fos As New java.io.FileOutputStream(strZipFileName)
            Dim zos As New java.util.zip.ZipOutputStream(fos)
            iFileCount = 0
            For Each strFileName In strFileNames
                iFileCount += 1
                Dim fis As New java.io.FileInputStream(strFileName)
                ' The path's root is dropped: "C:\data\a.txt" becomes "data/a.txt", "/data/a.txt" too.
                Dim ze As New java.util.zip.ZipEntry(strFileName.Substring(System.IO.Path.GetPathRoot(strFileName).Length).Replace("\", "/"))

                zos.putNextEntry(ze)
                ' An upper bound of 1024 gives 1025 elements. read fills up to that many and
                ' returns -1 once the file is exhausted.
                Dim buffer(1024) As SByte
                Dim len As Int32
                While True
                    len = fis.read(buffer)
                    If len < 0 Then
                        Exit While
                    End If
                    zos.write(buffer, 0, len)
                End While
                zos.closeEntry()
                fis.close()

                RaiseEvent DoneWithFile(iFileCount, strFileName)

            Next
            zos.close()
            fos.close()
            DoZip = True
        Catch ex As Exception
            ' Any failure is shown to the user in a message box, and DoZip then returns the False
            ' it was set to at the start.
            MsgBox(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' strLocation is joined to entry names with no separator added, so it must end with one.
    ''' Failures are rethrown as a new Exception that carries only the message.
    ''' </summary>
    Public Shared Function UnZip(ByVal strZipFileName As String, ByVal strLocation As String) As Boolean
        Try
            Dim fis As New java.io.FileInputStream(strZipFileName)
            Dim zis As New java.util.zip.ZipInputStream(fis)
            UnZip = True
            Dim ze As java.util.zip.ZipEntry
            Dim buffer(1024) As SByte
            Dim len As Int32
            While True
                ze = zis.getNextEntry
                If ze Is Nothing Then
                    Exit While
                End If
                ' This check runs before anything is written for the entry, so an entry that
                ' resolves outside strLocation throws and stops the whole extraction.
                EnsureInsideLocation(strLocation, ze.getName)
                If ze.isDirectory Then
                    If My.Computer.FileSystem.DirectoryExists(strLocation & ze.getName) = False Then
                        My.Computer.FileSystem.CreateDirectory(strLocation & ze.getName)
                    End If
                Else

                    ' DoZip writes no folder entries, so the file's folder is made here.
                    My.Computer.FileSystem.CreateDirectory(System.IO.Path.GetDirectoryName(strLocation & ze.getName))
                    Dim file As New java.io.FileOutputStream(strLocation.Replace("\", "/") & ze.getName)
                    While True
                        len = zis.read(buffer)
                        If len < 0 Then
                            Exit While
                        End If
                        file.write(buffer, 0, len)
                    End While
                    file.close()
                End If

            End While
            zis.close()
            fis.close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Shared Sub EnsureInsideLocation(ByVal strLocation As String, ByVal strEntryName As String)
        ' Appending "x" and taking its folder resolves strLocation itself: "C:\out\" gives
        ' "C:\out", which becomes "C:\out\" after the trim and append.
        Dim sBase As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(strLocation & "x"))
        sBase = sBase.TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
        Dim sTarget As String = System.IO.Path.GetFullPath(strLocation & strEntryName)
        ' This is a case-insensitive prefix check. The entry "..\a.txt" under "C:\out\" resolves
        ' to "C:\a.txt", which fails the check.
        If Not sTarget.StartsWith(sBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New Exception("Zip entry is outside the extraction folder: " & strEntryName)
        End If
    End Sub


End Class
