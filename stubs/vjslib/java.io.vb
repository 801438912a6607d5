'***************************************************************************************************
' STAND-IN, compiled into Base only off Windows: the J# run-time (vjslib) is served by no registry.
' java.io.FileInputStream and FileOutputStream with only the members that clsZip calls, over
' System.IO.FileStream. Buffers are SByte, as in J#; read returns -1 at the end of the stream.
'***************************************************************************************************
Option Strict Off
Option Explicit On

Namespace Global.java.io

    Friend Class FileInputStream
        Friend ReadOnly Stream As System.IO.FileStream

        Public Sub New(ByVal sName As String)
            Stream = New System.IO.FileStream(sName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        End Sub

        Public Function read(ByVal buffer() As SByte) As Integer
            Return ReadInto(Stream, buffer)
        End Function

        ''' <summary>
        ''' Fills the SByte buffer from a stream; -1 at the end of the stream.
        ''' </summary>
        Friend Shared Function ReadInto(ByVal s As System.IO.Stream, ByVal buffer() As SByte) As Integer
            Dim bytes(buffer.Length - 1) As Byte
            Dim len As Integer = s.Read(bytes, 0, bytes.Length)
            If len = 0 Then Return -1
            System.Buffer.BlockCopy(bytes, 0, buffer, 0, len)
            Return len
        End Function

        Public Sub close()
            Stream.Dispose()
        End Sub
    End Class

    Friend Class FileOutputStream
        Friend ReadOnly Stream As System.IO.FileStream

        Public Sub New(ByVal sName As String)
            Stream = New System.IO.FileStream(sName, System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite)
        End Sub

        Public Sub write(ByVal buffer() As SByte, ByVal off As Integer, ByVal len As Integer)
            WriteFrom(Stream, buffer, off, len)
        End Sub

        Friend Shared Sub WriteFrom(ByVal s As System.IO.Stream, ByVal buffer() As SByte, ByVal off As Integer, ByVal len As Integer)
            Dim bytes(len - 1) As Byte
            System.Buffer.BlockCopy(buffer, off, bytes, 0, len)
            s.Write(bytes, 0, len)
        End Sub

        Public Sub close()
            Stream.Dispose()
        End Sub
    End Class

End Namespace
