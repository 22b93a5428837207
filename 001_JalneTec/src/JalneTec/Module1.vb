Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports System.Windows.Forms

Namespace JalneTec
Module Module1
    Public headingString As String = ""
    Public fileTypeList As New ListBox
    Public UserList As New ListBox
    Public userType As Integer
    Public hasDatabase As Boolean = False    ' flag to specify if MS Access version or plaintext file version.
    Public maxRule As Integer = 30
    Public evaluationCopy As Boolean
    Public minimumCNF As Integer = 30
    Public userName As String
    Public sKnowledgeFile As String
    Public currentZoomsize As Single = 1
    Public originalSizesLoaded As Boolean = False
    Public previousZoomsize As Single = 1
    Public resizeobject As ClassReSize
    Public color1 As Integer, color2 As Integer, color3 As Integer
    Public systemInfo() As String
    Public fileTypeString As String
    Public loginID As String
    Public currentUser As user
    Public systemLicense As String
    ' Field separators of MivirexSystem.txt and Preselections.txt.
    Public Const vbRecordSeparator As String = ChrW(30)
    Public Const vbUnitSeparator As String = ChrW(31)
    ''' <summary>
    ''' Both encrypt and decrypt use this one shared provider's Key and IV, so text decrypts
    ''' correctly only while the Key and IV match those it was encrypted with.
    ''' </summary>
    Public TripleDes As New TripleDESCryptoServiceProvider
    ''' <summary>
    ''' Hashes the UTF-16 bytes of key with SHA-1 (20 bytes), then resizes the array to exactly
    ''' length bytes. For example, length 24 keeps all 20 hash bytes and appends 4 zero bytes, while
    ''' length 8 keeps only the first 8.
    ''' </summary>
    Public Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        Dim sha1 As New SHA1CryptoServiceProvider
        ' Hash the key
        Dim keyBytes() As Byte = Encoding.Unicode.GetBytes(key)
        Dim hash() As Byte = sha1.ComputeHash(keyBytes)
        ' Truncate or pad the hash
        ReDim Preserve hash(length - 1)
        Return hash
    End Function

    ''' <summary>
    ''' Encrypts the UTF-16 bytes of the text into a memory stream and returns them as Base64. On an
    ''' error it shows a message box and returns Nothing. The ByRef argument is never changed.
    ''' </summary>
    Public Function encrypt(ByRef decryptedText As String) As String
        Dim plaintextBytes() As Byte = Encoding.Unicode.GetBytes(decryptedText)
        Dim ms As New IO.MemoryStream
        ' The handler starts after GetBytes, so an exception from that line reaches the caller
        ' instead of the message box.
        On Error GoTo error1
        Dim encStream As New CryptoStream(ms, TripleDes.CreateEncryptor(), CryptoStreamMode.Write)
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        ' FlushFinalBlock pads and writes the last block; without it ms.ToArray would lack the
        ' final block.
        encStream.FlushFinalBlock()
        Return Convert.ToBase64String(ms.ToArray)
error1:
        MsgBox("Encrypt:" + System.Reflection.MethodBase.GetCurrentMethod().Name + "::" + Err.Description)
    End Function

    ''' <summary>
    ''' Mirrors encrypt: Base64 text is decrypted with the shared provider and decoded as UTF-16.
    ''' Invalid Base64 throws to the caller before the handler. A failure while decrypting shows a
    ''' message box and returns Nothing.
    ''' </summary>
    Public Function decrypt(ByRef encryptedText As String) As String
        Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedText)
        Dim ms As New IO.MemoryStream
        On Error GoTo error1
        Dim decStream As New CryptoStream(ms, TripleDes.CreateDecryptor(), CryptoStreamMode.Write)
        decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
        decStream.FlushFinalBlock()
        Return Encoding.Unicode.GetString(ms.ToArray)
error1:
        MsgBox("Decrypt:" + System.Reflection.MethodBase.GetCurrentMethod().Name + "::" + Err.Description)
    End Function
    ''' <summary>
    ''' Holds one account. ToString returns loginID, so a list control shows the login ID.
    ''' </summary>
    Public Class user
        Public loginID As String
        Public password As String
        Public passwordHint As String
        Public preselect As Boolean
        ''' <summary>
        ''' Starts empty. preselectedFilesForm splits it on ChrW(30) into full file paths.
        ''' </summary>
        Public preselection As String = ""
        Sub New(ByVal _loginId As String, ByVal _password As String, ByVal _passwordHint As String, ByVal _preselect As Boolean)
            loginID = _loginId
            password = _password
            passwordHint = _passwordHint
            preselect = _preselect
        End Sub
        Public Sub setPreslection(ByVal _preselection As String)
            preselection = _preselection
        End Sub
        Public Overrides Function ToString() As String
            Return loginID
        End Function
    End Class

    ''' <summary>
    ''' ToString returns extension, so a list control shows the extension.
    ''' </summary>
    Public Class fileTypeClass
        Public extension As String
        Public cat As Integer
        Public fileType As Integer
        Sub New(ByVal _extension As String, ByVal _cat As Integer, ByVal _fileType As Integer)
            extension = _extension
            cat = _cat
            fileType = _fileType
        End Sub
        Public Overrides Function ToString() As String
            Return extension
        End Function
    End Class

    Function checkLicense(ByVal license As String) As Boolean
        ' license is composed of 3 parts seperated with "-"
        ' part 1 is the name
        Dim i As Integer
        Dim value As Integer = 0
        Dim license2() As String = Split(license, "-")
        ' UBound of the split is the part count minus one, so exactly three parts pass. For
        ' example, "A-B" gives UBound 1 and is rejected.
        If UBound(license2) <> 2 Then Return False
        If Len(license2(0)) <> 5 Or Not IsNumeric(license2(1)) Or Not IsNumeric(license2(2)) Then
            Return False
        End If
        ' check that name is correct.
        For i = 1 To Len(license2(0))
            Dim c As Char = Mid(license2(0), i, 1)
            value += Asc(c)
        Next
        If value <> 382 Then Return False
        Dim dateEven As Integer = 0
        Dim infEven As Integer = 0
        ' In the second part, the digits at positions 2 and 4 must sum to 15, and those at
        ' positions 1 and 3 must sum to 6. Later positions are ignored. For example, "1234" gives
        ' 2+4=6 and is rejected.
        For i = 1 To Len(license2(1))
            Dim c As Char = Mid(license2(1), i, 1)
            If (i = 2 Or i = 4) Then dateEven += Val(c)
            If (i = 1 Or i = 3) Then infEven += Val(c)
        Next
        If dateEven <> 15 Or infEven <> 6 Then Return False
        ' Both counters are reused for the third part, so they are reset here.
        dateEven = 0
        infEven = 0
        ' In the third part, positions 1 and 2 must sum to 14, and positions 3 and 4 must sum to
        ' 9.
        For i = 1 To Len(license2(2))
            Dim c As Char = Mid(license2(2), i, 1)
            If (i = 1 Or i = 2) Then dateEven += Val(c)
            If (i = 3 Or i = 4) Then infEven += Val(c)
        Next
        If dateEven <> 14 Or infEven <> 9 Then Return False
        Return True

    End Function

End Module
End Namespace
