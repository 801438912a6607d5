'***************************************************************************************************
' STAND-IN, compiled into Base only off Windows: the J# run-time (vjslib) is served by no registry.
' java.util.zip.ZipOutputStream, ZipInputStream and ZipEntry with only the members that clsZip calls,
' over System.IO.Compression.
'***************************************************************************************************
Option Strict Off
Option Explicit On

Namespace Global.java.util.zip

    Friend Class ZipEntry
        Private ReadOnly m_sName As String

        Public Sub New(ByVal sName As String)
            m_sName = sName
        End Sub

        Public Function getName() As String
            Return m_sName
        End Function

        Public Function isDirectory() As Boolean
            Return m_sName.EndsWith("/")
        End Function
    End Class

    Friend Class ZipOutputStream
        Private ReadOnly m_zip As ZipArchive
        Private m_entry As System.IO.Stream

        Public Sub New(ByVal fos As java.io.FileOutputStream)
            m_zip = New ZipArchive(fos.Stream, ZipArchiveMode.Create, True)
        End Sub

        Public Sub putNextEntry(ByVal ze As ZipEntry)
            ' Unlike java.util.zip, whose putNextEntry closes an entry still open, this stub only
            ' replaces m_entry and leaves the previous entry stream undisposed.
            m_entry = m_zip.CreateEntry(ze.getName).Open()
        End Sub

        Public Sub write(ByVal buffer() As SByte, ByVal off As Integer, ByVal len As Integer)
            java.io.FileOutputStream.WriteFrom(m_entry, buffer, off, len)
        End Sub

        Public Sub closeEntry()
            m_entry.Dispose()
        End Sub

        Public Sub close()
            ' Passes leaveOpen True, so the FileOutputStream stays open, unlike java.util.zip,
            ' whose close also closes the underlying stream.
            m_zip.Dispose()
        End Sub
    End Class

    Friend Class ZipInputStream
        Private ReadOnly m_zip As ZipArchive
        Private m_iNext As Integer
        Private m_entry As System.IO.Stream

        Public Sub New(ByVal fis As java.io.FileInputStream)
            m_zip = New ZipArchive(fis.Stream, ZipArchiveMode.Read, True)
        End Sub

        ''' <summary>
        ''' The next entry, its data ready for read; Nothing after the last one.
        ''' </summary>
        Public Function getNextEntry() As ZipEntry
            If m_entry IsNot Nothing Then m_entry.Dispose()
            If m_iNext >= m_zip.Entries.Count Then Return Nothing
            Dim entry As ZipArchiveEntry = m_zip.Entries(m_iNext)
            m_iNext += 1
            m_entry = entry.Open()
            Return New ZipEntry(entry.FullName)
        End Function

        Public Function read(ByVal buffer() As SByte) As Integer
            Return java.io.FileInputStream.ReadInto(m_entry, buffer)
        End Function

        Public Sub close()
            m_zip.Dispose()
        End Sub
    End Class

End Namespace
