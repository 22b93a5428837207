' Stand-in for the maker's own zlib stream (WelnoTo.szlib.ZOutputStream), which no registry serves.
' It hands the work on to System.IO.Compression and adds the zlib header and Adler-32 trailer.
' New ZOutputStream(stream, level) compresses what is written into stream; New ZOutputStream(stream)
' inflates what is written into stream. Close finishes the data and leaves stream open.
Namespace WelnoTo.szlib
    Public Class ZOutputStream
        Inherits Stream

        Private ReadOnly target As Stream
        Private ReadOnly deflater As DeflateStream
        Private ReadOnly compressed As MemoryStream
        Private adlerA As UInteger = 1, adlerB As UInteger = 0
        Private finished As Boolean

        Public Sub New(ByVal output As Stream, ByVal level As Integer)
            target = output
            target.Write(New Byte() {&H78, &H9C}, 0, 2)
            deflater = New DeflateStream(target, If(level = 0, CompressionLevel.NoCompression, CompressionLevel.Optimal), True)
        End Sub

        Public Sub New(ByVal output As Stream)
            target = output
            compressed = New MemoryStream()
        End Sub

        Public Overrides Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
            If deflater Is Nothing Then
                compressed.Write(buffer, offset, count)
                Return
            End If
            For i As Integer = offset To offset + count - 1
                adlerA = (adlerA + buffer(i)) Mod 65521UI
                adlerB = (adlerB + adlerA) Mod 65521UI
            Next
            deflater.Write(buffer, offset, count)
        End Sub

        Public Overrides Sub Close()
            If finished Then Return
            finished = True
            If deflater IsNot Nothing Then
                deflater.Close()
                Dim adler As UInteger = (adlerB << 16) Or adlerA
                target.Write(New Byte() {CByte(adler >> 24), CByte((adler >> 16) And &HFF), CByte((adler >> 8) And &HFF), CByte(adler And &HFF)}, 0, 4)
            Else
                compressed.Position = 2
                Using inflater As New DeflateStream(compressed, CompressionMode.Decompress)
                    inflater.CopyTo(target)
                End Using
            End If
            target.Flush()
            MyBase.Close()
        End Sub

        Public Overrides Sub Flush()
            If deflater IsNot Nothing Then deflater.Flush()
        End Sub

        Public Overrides ReadOnly Property CanRead As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property CanSeek As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property CanWrite As Boolean
            Get
                Return Not finished
            End Get
        End Property
        Public Overrides ReadOnly Property Length As Long
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Public Overrides Property Position As Long
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As Long)
                Throw New NotSupportedException()
            End Set
        End Property
        Public Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Throw New NotSupportedException()
        End Function
        Public Overrides Function Seek(ByVal offset As Long, ByVal origin As SeekOrigin) As Long
            Throw New NotSupportedException()
        End Function
        Public Overrides Sub SetLength(ByVal value As Long)
            Throw New NotSupportedException()
        End Sub
    End Class
End Namespace
