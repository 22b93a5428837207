Imports System.IO
Imports WelnoTo.szlib

Module sRTFModule1

    ''' <summary>
    ''' Copies in 2000-byte chunks until Read returns 0, then flushes. Neither stream is closed
    ''' here, and an error passes on to the caller.
    ''' </summary>
    Public Sub CopyStream(ByRef input As Stream, ByRef output As Stream)
        Dim buffer As Byte() = New Byte(1999) {}
        On Error GoTo L0
        Dim n As Integer = input.Read(buffer, 0, 2000)
        While n > 0
            output.Write(buffer, 0, n)
            n = input.Read(buffer, 0, 2000)

        End While

        output.Flush()

        Return
L0:
        Err.Raise(Err.Number, , Err.Description)
    End Sub

    Public Function RTFCompress(ByVal strInput As String) As String

        Dim _memoryStream As New MemoryStream()
        ' Text is encoded as UTF-8, passed through the z-stream and returned as Base64. Errors
        ' show a message and return Nothing.
        Dim _outZStream As New WelnoTo.szlib.ZOutputStream(_memoryStream, -1)

        On Error GoTo L0
        'add the byte array to the Memory stream.
        Dim inputBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(strInput)
        Dim _memStream As New MemoryStream(inputBytes)
        'compress and output to _outZStream
        _memStream.Position = 0

        CopyStream(_memStream, _outZStream)
        ' Close runs before _memoryStream is read, since reading earlier could miss output the
        ' z-stream has not yet written.
        _outZStream.Close()

        'Write the array of bytes that is now compresed to the memory stream.
        _memoryStream.Position = 0
        'convert to Base64 to put in RTF
        Dim outBytes As Byte() = _memoryStream.ToArray
        Return Convert.ToBase64String(outBytes)
L0:
        MsgBox("sRTFModule:" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Function

    Public Function RTFDecompress(ByVal strInput As String) As String
        Dim _memoryStream As New MemoryStream()
        Dim _outZStream As New WelnoTo.szlib.ZOutputStream(_memoryStream)
        On Error GoTo L0
        'decompress and output to _outZStream
        Dim inputBytes As Byte() = System.Convert.FromBase64String(strInput)
        Dim _memStream As New MemoryStream(inputBytes)
        _memStream.Position = 0


        CopyStream(_memStream, _outZStream)
        _outZStream.Close()

        'Write the output to a string
        _memoryStream.Position = 0

        ' StreamReader defaults to UTF-8, the encoding RTFCompress uses.
        Dim str As New StreamReader(_memoryStream)
        Return str.ReadToEnd()
L0:
        MsgBox("sRTFModule:" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Function
End Module
