Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.IO
Imports System.Text


''' <summary>
''' Hosts two views, a consult view and a rule editor, inside one COM-visible control. It swaps
''' between them by mode, checks a licence text before it accepts rules, and answers the
''' IObjectSafety queries that script hosts make.
''' </summary>
<ComClass("61BE2A77-E2DF-4A24-AF9D-E2801231DA1B", "916F51ED-11DA-317B-988E-427C2B5032C5", "2994FDB9-EBD0-4708-9197-D2B90E261E4F")> Public Class engine
    Implements IObjectSafety
    ''' <summary>
    ''' Bit flags that the safety methods combine with Or. Supported options are reported as 1 Or 2
    ''' = 3.
    ''' </summary>
    Public Const INTERFACESAFE_FOR_UNTRUSTED_CALLER = 1
    Public Const INTERFACESAFE_FOR_UNTRUSTED_DATA = 2
    Public Const IID_IDispatch = "{00020400-0000-0000-C000-000000000046}"
    Public Const IID_IDispatchEx = "{A6EF9860-C720-11D0-9337-00A0C90DCAA9}"
    Public Const IID_IPersistStorage As String = "{0000010A-0000-0000-C000-000000000046}"
    Public Const IID_IPersistStream As String = "{00000109-0000-0000-C000-000000000046}"
    Public Const IID_IPersistPropertyBag As String = "{37D84F60-42CB-11CE-8135-00AA004BB851}"
    ''' <summary>
    ''' These HRESULTs are returned as the results of the IObjectSafety methods.
    ''' </summary>
    Public Const E_NOINTERFACE As Integer = &H80004002
    Public Const E_FAIL As Integer = &H80004005
    Public Const MAX_GUIDLEN As Integer = 40
    Public Const S_OK As Integer = &H0

    ''' <summary>
    ''' Both flags start True and are read by both safety methods to decide which options they
    ''' enable or accept.
    ''' </summary>
    Public m_fSafeForScripting As Boolean = True
    Public m_fSafeForInitializing As Boolean = True
    Public Const ClassId As String = "61BE2A77-E2DF-4A24-AF9D-E2801231DA1B"
    Public Const InterfaceId As String = "916F51ED-11DA-317B-988E-427C2B5032C5"
    Public Const EventsId As String = "2994FDB9-EBD0-4708-9197-D2B90E261E4F"

    ''' <summary>
    ''' Both views are created lazily on the first switch into mode 1 or mode 2. After that the same
    ''' instance is reused, so its state survives mode changes.
    ''' </summary>
    Public consultControl As consultControl
    Public editControl As EditRules
    ''' <summary>
    ''' This is set by inference_LoadMe and returned by changeMode. False means the user refused to
    ''' go on after a rule error.
    ''' </summary>
    Dim continueOK As Boolean

    ''' <summary>
    ''' Mode 0 means no view is shown. A zoom of 1 is the unscaled size that changesize compares
    ''' against.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        mode = 0
        currentMode = 0
        currentZoomsize = 1
    End Sub

    ''' <summary>
    ''' The version text is captured from the label before the first load, so getVersion returns it.
    ''' </summary>
    Private Sub inference_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        version = versionLabel.Text
        inference_LoadMe(mode)
    End Sub

    ''' <summary>
    ''' Builds the view for the given mode and records it in currentMode. A cancelled consult load
    ''' returns early and leaves currentMode unchanged.
    ''' </summary>
    Sub inference_LoadMe(ByVal mode As Integer)
        Dim rc As Boolean = True
        Dim msgAnswer As Integer = 0
        ' The original control sizes are recorded only once, before any view is added. Later zooms
        ' scale from that baseline.
        If resizeObject Is Nothing Then
            resizeObject = New ClassReSizeUC
            If Not originalSizesloaded Then
                resizeObject.recordOriginalSizes(Me)
                originalSizesloaded = True
            End If
        End If
        ' Mode 0 returns here without touching continueOK, so changeMode then reports whatever the
        ' previous load left.
        If mode = 0 Then
            Exit Sub
        End If
        continueOK = True
        If mode = 1 Then
            If consultControl Is Nothing Then
                consultControl = New consultControl
            End If
            ' Rules are parsed again only when setRules marked them changed. Otherwise rc stays
            ' True and no prompt appears.
            If rulesChanged Then
                rc = consultControl.setRules(orulesString)
            End If
            If Not rc Then
                msgAnswer = MsgBox("There is error in the rules. Ignore? (Y/N)", MsgBoxStyle.YesNo)
                If msgAnswer = MsgBoxResult.No Then
                    continueOK = False
                    Exit Sub
                Else
                    continueOK = True
                End If
            End If
            ' The panel is cleared before the view is added, so only one view is ever hosted at a
            ' time.
            consultControl.updateBackground()
            inferencePanel.Controls.Clear()
            inferencePanel.Controls.Add(consultControl)
            ' showInit runs only when both a start file name is set and the rules have just been
            ' reloaded.
            If Len(startFileName) > 0 And rulesChanged Then consultControl.showInit()
            rulesChanged = False
        Else
            If mode = 2 Then
                If editControl Is Nothing Then
                    editControl = New EditRules
                End If
                ' The editor is refilled from the plain rules text on every entry, so edits that
                ' were not fetched through getCRulesString are overwritten.
                editControl.fileName1Text.Text = rulesFileName
                editControl.ruleText.Text = orulesString
                editControl.updateBackground()
                rulesChanged = False
                inferencePanel.Controls.Clear()
                inferencePanel.Controls.Add(editControl)
            End If
        End If

        currentMode = mode
    End Sub


    ''' <summary>
    ''' Colours and the minimum CNF are stored first. Only the view for the stored mode, not
    ''' currentMode, is told to repaint.
    ''' </summary>
    Sub setColors(ByVal _color1 As Integer, ByVal _color2 As Integer, ByVal _color3 As Integer, ByVal _minimumCNF As Integer)
        On Error GoTo 888
        minimumCNF = _minimumCNF
        color1 = _color1
        color2 = _color2
        color3 = _color3

        If mode = 1 Then
            If consultControl IsNot Nothing Then
                consultControl.changeColors()
            End If
        Else
            If mode = 2 Then
                If editControl IsNot Nothing Then
                    editControl.changeColors()
                End If
            End If
        End If
        Exit Sub
888:
        ' Any error is reported as control name, method name and error text, and is not rethrown.
        MsgBox(Me.Name() & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    Sub setOwner(ByVal _licenseOwner As String)
        licenseOwner = _licenseOwner
    End Sub

    ''' <summary>
    ''' Entries are separated by Chr(30) and fields by "|". The loop starts at index 1, so text
    ''' before the first separator is skipped. For example, Chr(30) &amp; "txt|1|2" adds
    ''' fileTypeClass("txt", 1, 2). An entry with fewer than three fields raises an out-of-range
    ''' error to the caller.
    ''' </summary>
    Sub setFileTypes(ByVal fileTypeString As String)
        Dim til() As String
        Dim til2() As String
        Dim i As Integer

        til = Split(fileTypeString, Chr(30))
        fileTypeList.Items.Clear()
        For i = 1 To UBound(til)
            til2 = Split(til(i), "|")
            fileTypeList.Items.Add(New Classes.fileTypeClass(til2(0), Val(til2(1)), Val(til2(2))))
        Next i
    End Sub

    Function getVersion() As String
        getVersion = version
    End Function

    Public Function checkSystemText(ByVal decryptedText As String) As Boolean
        Dim til() As String
        Dim til2() As String
        Dim caseInfo() As String
        Dim clen, cnumber As Integer
        Dim ii, iii As Integer
        Dim c As Char
        Dim licString As String

        clen = 0
        cnumber = 0

        checkSystemText = True
        On Error GoTo 888
        til = Split(decryptedText, Chr(10))

        ' UCase makes the "LICENSE: " label case-insensitive. The label must appear exactly once
        ' for the split to give two parts.
        til2 = Split(UCase(til(0)), "LICENSE: ")
        If UBound(til2) <> 1 Then
            Return False
        End If
            licString = til2(1)
            Select Case licString
                Case "MIVIREX-9999-9999"
                    evaluationCopy = True
                    evaluationLabel.Text = "Evaluation Copy with max. of " & maxRule & " rules."
                    evaluationLabel.Visible = True
                    checkSystemText = True
                Case Else
                    ' An ordinary key needs three dash-separated parts. The first part has five
                    ' characters and the other two are numeric.
                    til2 = Split(licString, "-")
                    If UBound(til2) <> 2 Then
                        Return False
                    End If

                    If (Len(til2(0)) <> 5) Or Not IsNumeric(til2(1)) Or Not IsNumeric(til2(2)) Then
                        Return False
                    End If
                    ' The character codes of the first part must add up to 382. For example,
                    ' "ABCDE" gives 65+66+67+68+69 = 335, so it is refused.
                    For ii = 1 To Len(til2(0))
                        c = Mid(til2(0), ii, 1)
                        clen = clen + Asc(c)
                    Next ii
                    If clen <> 382 Then
                        Return False
                    End If
                    clen = 0
                    cnumber = 0
                    ' In the second part, digits 2 and 4 must sum to 15 and digits 1 and 3 must
                    ' sum to 6. Any digits past the fourth are not checked.
                    For ii = 1 To Len(til2(1))
                        c = Mid(til2(1), ii, 1)
                        If ii = 2 Or ii = 4 Then
                            clen = clen + Val(c)
                        End If
                        If ii = 1 Or ii = 3 Then
                            cnumber = cnumber + Val(c)
                        End If
                    Next ii
                    If (clen <> 15) Or (cnumber <> 6) Then
                        Return False
                    End If

                    clen = 0
                    cnumber = 0
                    ' In the third part, digits 1 and 2 must sum to 14 and digits 3 and 4 must sum
                    ' to 9. The counters were reset above so that each part is summed on its own.
                    For ii = 1 To Len(til2(2))
                        c = Mid(til2(2), ii, 1)
                        If ii = 1 Or ii = 2 Then
                            clen = clen + Val(c)
                        End If
                        If ii = 3 Or ii = 4 Then
                            cnumber = cnumber + Val(c)
                        End If
                    Next ii
                    If (clen <> 14) Or (cnumber <> 9) Then
                        Return False
                    End If
            End Select
            til2 = Split(til(1), Chr(30))
            caseInfo = Split(til2(0), "UserName:", , vbTextCompare)
            licenseOwner = Trim(caseInfo(1))
            caseInfo = Split(til2(1), "minimumCNF:", , vbTextCompare)
            minimumCNF = Val(Trim(caseInfo(1)))
            ' The first five characters of the key choose a user-count suffix for the owner. A
            ' prefix that matches no case leaves the owner unchanged.
            Select Case Mid(licString, 1, 5)
                Case "MIVIREX", "FJRIS", "DLSIS", "CMRIS", "BNRIS"
                        licenseOwner = licenseOwner & " Single User"
                Case "KERIS"
                        licenseOwner = licenseOwner & " (<= 20 Users)"
                Case "FISIS"
                        licenseOwner = licenseOwner & " (<= 1000 Users)"
                Case "NASIS"
                        licenseOwner = licenseOwner & " (site license)"
            End Select
            til2 = Split(Mid(til(4), 8), ",")
            color1 = Val(til2(0))
            color2 = Val(til2(1))
            color3 = Val(til2(2))
            setFileTypes(til(5))

        Exit Function
888:
        MsgBox("Inference::Check System Text")
        checkSystemText = False
    End Function

    ''' <summary>
    ''' Two fixed system texts only set the evaluation flag. Any other text is decrypted and
    ''' checked, and a failed check stops before the rules are stored.
    ''' </summary>
    Sub setRules(ByVal systemText As String, ByVal _heading As String, ByVal _pcVersion As Boolean, ByRef _rulesString As String, Optional ByVal _ruleFileName As String = "", Optional ByVal _fromDatabase As Boolean = False)
        Dim decryptedText As String
        On Error GoTo 888
        rulesFileName = _ruleFileName
        If systemText = "ges!learn#06" Then
            evaluationCopy = True
        Else
            If systemText = "ges!learn#28" Then
                evaluationCopy = False
            Else
                ' A malformed Base64 or cipher text throws inside decrypt and is reported by the
                ' handler below.
                decryptedText = decrypt(systemText)
                If Not checkSystemText(decryptedText) Then
                    MsgBox("Invalid license. ")
                    Exit Sub
                End If
            End If
        End If



        ' The non-PC version always starts at zoom 1 and takes its rules compressed, so they are
        ' decompressed here.
        If Not _pcVersion Then
            currentZoomsize = 1
        End If
        startFileName = ""

        heading = _heading
        pcVersion = _pcVersion

        ' The rules are stored before the empty check. Blank rules therefore replace the old text
        ' but do not set rulesChanged.
        orulesString = _rulesString
        If Len(Trim(orulesString)) = 0 Then
            Exit Sub
        End If

        If Not pcVersion Then
            If Len(Trim(_rulesString)) > 0 Then
                orulesString = sRTFModule1.RTFDecompress(_rulesString)
            Else
                Exit Sub
            End If
        End If
        ' This flag makes the next consult load parse the rules again and makes changeMode reload
        ' even when the mode is the same.
        rulesChanged = True
        Exit Sub
888:
        MsgBox(Me.Name() & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub
    ''' <summary>
    ''' Only the URL and the mode are stored. The view switches at the next load or changeMode.
    ''' </summary>
    Sub setUrlPath(ByVal _urlPath As String, ByVal _hasDatabase As Boolean, ByVal _mode As Integer)
        urlPath = _urlPath
        mode = _mode
    End Sub

    Sub setPcversion(ByVal _pcVersion As Boolean)
        pcVersion = _pcVersion
    End Sub

    ''' <summary>
    ''' The view is reloaded only if the mode differs from the one shown or the rules changed. The
    ''' result is False when the user refused to continue after a rule error.
    ''' </summary>
    Public Function changeMode(ByVal _mode As Integer, Optional ByVal userType As Short = 0) As Boolean
        mode = _mode
        If currentMode <> mode Or rulesChanged Then
            inference_LoadMe(mode)
        End If
        ' A load the user called off leaves the mode as it was.
        If continueOK Then currentMode = _mode
        ' Once the consult view has taken the rules, the plain copy is dropped for userType 0
        ' callers. A later edit view then gets no text.
        If mode = 1 And userType = 0 Then
            orulesString = Nothing
        End If
        changeMode = continueOK
    End Function
    Function getCurrentSize() As Single
        getCurrentSize = currentZoomsize
    End Function

    ''' <summary>
    ''' The zoom is applied to the view for currentMode. With no view, the whole control is resized
    ''' and pcVersion selects the resize flag. Errors, such as a missing view, are only reported.
    ''' </summary>
    Sub changesize(ByVal _zoomsize As Single)
        On Error GoTo 888
        previousZoomsize = currentZoomsize
        currentZoomsize = _zoomsize
        If currentMode = 0 Then
            If pcVersion Then
                resizeObject.resizeControl(Me, True, Me)
            Else
                resizeObject.resizeControl(Me, False, Me)
            End If
        Else
            If currentMode = 1 Then
                resizeObject.resizeControl(consultControl, False, Me)
                ' Questions are laid out again after a resize so they fit the new scale.
                consultControl.reDisplayQuestions()
            Else
                If currentMode = 2 Then
                    resizeObject.resizeControl(editControl, False, Me)
                End If
            End If
        End If

        Exit Sub
888:
        MsgBox(Me.Name() & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    Public Function getCRulesString() As String
        ' Before the edit view was ever opened there are no edited rules to hand back.
        If editControl Is Nothing Then Return ""
        ' The edited text is compressed with RTFCompress, which reverses the RTFDecompress that
        ' setRules applies for non-PC callers.
        getCRulesString = RTFCompress(editControl.ruleText.Text)
    End Function

    Private Sub helpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles helpButton.Click
        displayHelp()
    End Sub

    ''' <summary>
    ''' A SHA-1 hash is always 20 bytes. ReDim Preserve cuts it or pads it with zero bytes to the
    ''' length asked for. A 24-byte Triple DES key gets four zero bytes, and an 8-byte IV keeps the
    ''' first eight hash bytes.
    ''' </summary>
    Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        Dim sha1 As New SHA1CryptoServiceProvider

        ' Hash the key 
        Dim keyBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(key)
        Dim hash() As Byte = sha1.ComputeHash(keyBytes)

        ' Truncate or pad the hash 
        ReDim Preserve hash(length - 1)
        Return hash
    End Function

    ''' <summary>
    ''' Decodes Base64, decrypts with Triple DES using the provider's default mode and padding, and
    ''' reads the plain bytes as UTF-16. This matches the Unicode encoding that TruncateHash uses
    ''' for keys.
    ''' </summary>
    Function decrypt(ByRef encryptedText As String) As String
        Dim sKey As String = "<DECRYPTION_KEY>"

        ' Initialize the crypto provider.
        Dim Provider As New TripleDESCryptoServiceProvider

        ' Key and IV sizes come from the provider's bit sizes divided by 8, so they always match
        ' what the provider accepts.
        Provider.Key = TruncateHash(sKey, Provider.KeySize \ 8)
        Provider.IV = TruncateHash("", Provider.BlockSize \ 8)

        ' Convert the encrypted text string to a byte array.         
        Dim buffer() As Byte = Convert.FromBase64String(encryptedText)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream()
        ' Create the decoder to write to the stream.
        Dim decStream As New CryptoStream(ms, _
        Provider.CreateDecryptor(), System.Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        decStream.Write(buffer, 0, buffer.Length)
        ' FlushFinalBlock processes the last block and removes its padding. Without it, the tail
        ' of the text would be missing from the stream.
        decStream.FlushFinalBlock()

        ' Convert the plaintext stream to a string.       
        Dim testString As String
        Dim asciiString As String
        testString = System.Text.Encoding.Unicode.GetString(ms.ToArray)

        Return testString
    End Function

    ''' <summary>
    ''' The IID is formatted with braces and uppercased so that it matches the constant strings.
    ''' Every known interface returns S_OK, with its enabled bit depending on the matching flag.
    ''' </summary>
    Function GetInterfaceSafetyOptions(ByRef riid As System.Guid, ByRef pdwSupportedOptions As Integer, ByRef pdwEnabledOptions As Integer) As Integer Implements IObjectSafety.GetInterfaceSafetyOptions
        Dim Rc As Integer
        Dim strGUID As String

        Rc = E_FAIL
        strGUID = UCase(riid.ToString("B"))
        ' Both safety bits are always reported as supported, whichever interface is asked about.
        pdwSupportedOptions = INTERFACESAFE_FOR_UNTRUSTED_CALLER Or INTERFACESAFE_FOR_UNTRUSTED_DATA
        Select Case strGUID
            Case IID_IDispatch, IID_IDispatchEx
                Rc = S_OK
                pdwEnabledOptions = 0
                pdwEnabledOptions = IIf(m_fSafeForScripting = True, INTERFACESAFE_FOR_UNTRUSTED_CALLER, 0)

            Case IID_IPersistStorage, IID_IPersistStream, IID_IPersistPropertyBag
                Rc = S_OK
                pdwEnabledOptions = 0
                pdwEnabledOptions = IIf(m_fSafeForInitializing = True, INTERFACESAFE_FOR_UNTRUSTED_DATA, 0)
            Case Else
                Rc = E_NOINTERFACE
        End Select

        Return Rc
    End Function

    ''' <summary>
    ''' A request succeeds only when the masked options equal exactly the one bit for that interface
    ''' group and the matching flag is True. Asking for both bits, 3 And 3 = 3, is not 1 or 2, so it
    ''' returns E_FAIL.
    ''' </summary>
    Function SetInterfaceSafetyOptions(ByRef riid As System.Guid, ByVal dwOptionsSetMask As Integer, ByVal dwEnabledOptions As Integer) As Integer Implements IObjectSafety.SetInterfaceSafetyOptions
        Dim Rc As Integer
        Dim strGUID As String

        Rc = E_FAIL

        strGUID = UCase(riid.ToString("B"))
        Select Case strGUID
            Case IID_IDispatch, IID_IDispatchEx
                If ((dwEnabledOptions And dwOptionsSetMask) = INTERFACESAFE_FOR_UNTRUSTED_CALLER And m_fSafeForScripting = True) Then
                    Rc = S_OK
                End If
            Case IID_IPersistStorage, IID_IPersistStream, IID_IPersistPropertyBag

                If ((dwEnabledOptions And dwOptionsSetMask) = INTERFACESAFE_FOR_UNTRUSTED_DATA _
                And m_fSafeForInitializing = True) Then
                    Rc = S_OK
                End If
            Case Else
                Rc = E_NOINTERFACE
        End Select

        Return Rc
    End Function

    <ComRegisterFunction()> _
    Public Shared Sub RegisterFunction(ByVal type As Type)
        ' Registration adds a "Programmable" subkey under the class's CLSID.
        Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(GetSubKeyName(type))
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub UnregisterFunction(ByVal type As Type)
        ' False means unregistering does not throw when the subkey is already gone.
        Microsoft.Win32.Registry.ClassesRoot.DeleteSubKey(GetSubKeyName(type), False)
    End Sub

    Private Shared Function GetSubKeyName(ByVal type As Type) As String
        ' For example, this gives "CLSID\{61BE2A77-E2DF-4A24-AF9D-E2801231DA1B}\Programmable" when
        ' the type's GUID is the ClassId above.
        Return "CLSID\{" + type.GUID.ToString().ToUpper() + "}\Programmable"
    End Function
End Class
