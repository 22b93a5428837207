Imports System.Security.Cryptography
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace inference
''' <summary>
''' Hosts a rule-based consultation as a COM-creatable control that switches inferencePanel between
''' a home view (mode 0), a consult view (mode 1) and a rule-editing view (mode 2). A host calls
''' setRules first: it checks the license text, stores the rules and raises rulesChanged. changeMode
''' then lets inference_LoadMe build or reuse the consult or edit control and hand it those rules.
''' setColors and changesize act on whichever view is active. IObjectSafety and the shared register
''' functions answer COM hosts' queries and write registry entries.
''' </summary>
<Guid("45286700-4B5C-41A4-A019-CEACE3BB0B72"), _
 ComClass("45286700-4B5C-41A4-A019-CEACE3BB0B72", _
   "97AAA3DA-CCAB-4254-8A96-3EA0835F7FBD", _
   "66BB3CEA-6B9E-4430-883F-6D3181CB2C72")> _
Public Class engine
    Implements IObjectSafety

    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "45286700-4B5C-41A4-A019-CEACE3BB0B72"
    Public Const InterfaceId As String = "97AAA3DA-CCAB-4254-8A96-3EA0835F7FBD"
    Public Const EventsId As String = "66BB3CEA-6B9E-4430-883F-6D3181CB2C72"

    ' A creatable COM class must have a Public Sub New() 
    ' with no parameters, otherwise, the class will not be 
    ' registered in the COM registry and cannot be created 
    ' via CreateObject.
    Public consultControl As consultControl
    Public editControl As EditRules
    ''' <summary>
    ''' Set by inference_LoadMe for modes 1 and 2 and returned by changeMode; False means the user
    ''' declined to continue after a rule error.
    ''' </summary>
    Private continueOK As Boolean

    ''' <summary>
    ''' Both mode fields start at 0 and zoom at 1, so the first changeMode to 1 or 2 finds the modes
    ''' different and triggers a load.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the  Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mode = 0
        currentMode = 0
        currentZoomsize = 1
    End Sub
    ''' <summary>
    ''' The version is taken from the designer label here, so getVersion reflects that label only
    ''' after Load has run.
    ''' </summary>
    Private Sub inference_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        version = versionLabel.Text
        inference_LoadMe(mode)
    End Sub

    Public Sub inference_LoadMe(ByVal mode As Integer)
        Dim result As Boolean = True
        Dim response As Integer = 0
        ' The resizer is created once, and original sizes are recorded before any child view is
        ' added, so later zooms scale from the designer layout.
        If resizeObject Is Nothing Then
            resizeObject = New ClassReSizeUC
            If Not originalSizesloaded Then
                ' this is the first time in, so let's record the ORIGINAL sizes   in the object's Control-tag
                resizeObject.recordOriginalSizes(Me) ' us "Me" to reference the USERCONTROL 
                originalSizesloaded = True
            End If
        End If
        ' Mode 0 changes no view and leaves continueOK and currentMode as they were.
        If mode = 0 Then
        Else
            continueOK = True
            If mode = 1 Then
                If consultControl Is Nothing Then
                    consultControl = New consultControl()
                End If

                ' Rules go to the consult control only when setRules stored new ones; otherwise
                ' result stays True and the existing rules are reused.
                If rulesChanged Then
                    result = consultControl.setRules(orulesString)
                End If
                If Not result Then
                    ' Answering No returns before the panel swap and before currentMode is set, so
                    ' the previous view stays shown.
                    response = MsgBox("There is error in the rules. Ignore? (Y/N)", vbYesNo)
                    If response = vbNo Then
                        continueOK = False
                        Exit Sub
                    Else
                        continueOK = True
                    End If
                End If

                consultControl.updateBackground()
                ' Clearing first keeps exactly one child view in the panel.
                inferencePanel.Controls.Clear()
                inferencePanel.Controls.Add(consultControl)
                ' The start file runs only when a start file name is set and the rules are new;
                ' setRules clears startFileName.
                If Len(startFileName) > 0 And rulesChanged Then
                    consultControl.showInit()
                End If
                ' Cleared so changeMode does not reload for the same rules.
                rulesChanged = False

            ElseIf mode = 2 Then
                If editControl Is Nothing Then
                    editControl = New EditRules()
                End If
                ' The editor always receives the stored rule text in full, whether or not
                ' rulesChanged was set.
                editControl.fileName1Text.Text = rulesFileName
                editControl.ruleText.Text = orulesString
                editControl.updateBackground()
                rulesChanged = False
                inferencePanel.Controls.Clear()
                inferencePanel.Controls.Add(editControl)
            End If
            currentMode = mode
        End If

    End Sub
    ''' <summary>
    ''' The values are stored even when no view exists yet. The existing control is refreshed
    ''' according to the mode field, not currentMode.
    ''' </summary>
    Sub setColors(ByVal _color1 As Integer, ByVal _color2 As Integer, ByVal _color3 As Integer, ByVal _minimumCNF As Integer)
        On Error GoTo err1
        minimumCNF = _minimumCNF
        color1 = _color1
        color2 = _color2
        color3 = _color3
        If mode = 1 Then
            If Not consultControl Is Nothing Then
                consultControl.changeColors()
            End If
        ElseIf mode = 2 Then
            If Not editControl Is Nothing Then
                editControl.changeColors()
            End If
        End If

        Exit Sub
err1: '888:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub
    Sub setOwner(ByVal _licenseOwner As String)
        licenseOwner = _licenseOwner
    End Sub
    Sub setFileTypes(ByVal fileTypeString As String)
        Dim ss() As String
        Dim items() As String
        Dim i As Integer
        ' Element 0 of the Chr(30) split is skipped. Each later entry is name|number|number; for
        ' example "x" & Chr(30) & "txt|1|2" adds one item built from "txt", 1 and 2. An empty
        ' string only clears the list.
        ss = Split(fileTypeString, Chr(30))
        fileTypeList.Items.Clear()
        For i = 1 To UBound(ss)
            items = Split(ss(i), "|")
            fileTypeList.Items.Add(New Classes.fileTypeClass(items(0), Val(items(1)), Val(items(2))))
        Next i
    End Sub
    Function getVersion() As String
        Return version
    End Function

    Function checkSystemText(ByVal decryptedText As String) As Boolean
        Dim ss() As String
        Dim ss2() As String
        Dim ss3() As String
        Dim be, oe As Integer
        Dim c As Char
        Dim license As String
        Dim checkOK As Boolean = True

        On Error GoTo err1
        ss = Split(decryptedText, Chr(10))
        ' The split yields exactly two parts only when "LICENSE: " occurs once; the text after it
        ' becomes the license.
        ss2 = Split(UCase(ss(0)), "LICENSE: ")
        If UBound(ss2) <> 1 Then Return False
        license = ss2(1)
        ' The fixed evaluation key skips the numeric group checks and jumps to parsing the owner
        ' fields.
        If license = "MIVIREX-9999-9999" Then
            evaluationCopy = True
            evaluationLabel.Text = "Evaluation Copy with max. of " & maxRule & " rules."
            evaluationLabel.Visible = True
            checkOK = True
            GoTo Line2
        Else
            ss2 = Split(license, "-")
            If UBound(ss2) <> 2 Then Return False
            If Len(ss2(0)) <> 5 Or Not IsNumeric(ss2(1)) Or Not IsNumeric(ss2(2)) Then Return False
            ' The first group's character codes must sum to exactly 382; be starts at 0 because it
            ' is a fresh local.
            For i As Integer = 1 To Len(ss2(0))
                c = Mid(ss2(0), i, 1)
                be = be + Asc(c)
            Next i
            If be <> 382 Then Return False
            be = 0 : oe = 0
            ' In the second group, digits at positions 2 and 4 go to be and positions 1 and 3 to
            ' oe. Example: "1234" gives be = 2+4 = 6 and oe = 1+3 = 4, which fails the 15/6 test.
            For i As Integer = 1 To Len(ss2(1))
                c = Mid(ss2(1), i, 1)
                If i = 2 Or i = 4 Then
                    be = be + Val(c)
                End If
                If i = 1 Or i = 3 Then
                    oe = oe + Val(c)
                End If
            Next i
            If be <> 15 Or oe <> 6 Then Return False
            be = 0 : oe = 0
            ' In the third group the first two digits sum into be and the next two into oe; the
            ' test below needs 14 and 9.
            For i As Integer = 1 To Len(ss2(2))
                c = Mid(ss2(2), i, 1)
                If i = 1 Or i = 2 Then
                    be = be + Val(c)
                End If
                If i = 3 Or i = 4 Then
                    oe = oe + Val(c)
                End If

            Next i
            If be <> 14 Or oe <> 9 Then Return False
        End If


Line2:
        ss2 = Split(ss(1), Chr(30))
        ss3 = Split(ss2(0), "UserName:", , CompareMethod.Text)
        licenseOwner = Trim(ss3(1))

        ss3 = Split(ss2(1), "minimumCNF:", , CompareMethod.Text)
        minimumCNF = Val(Trim(ss3(1)))
Line4:
        '  Trial, Eval, Small, Medim, Large, Enterprise
        Select Case Mid(license, 1, 5)
            ' The suffix appended to the owner depends on the first five characters of the
            ' license; other prefixes add nothing.
            Case "MIVIREX", "FJRIS", "DLSIS", "CMRIS", "BNRIS"
                licenseOwner = licenseOwner & " Single User"
            Case "KERIS"
                licenseOwner = licenseOwner & " (<= 20 Users)"
            Case "FISIS"
                licenseOwner = licenseOwner & " (<= 1000 Users)"
            Case "NASIS"
                licenseOwner = licenseOwner & " (site license)"
        End Select

        ss2 = Split(Mid(ss(4), 8), ",")
        color1 = Val(ss2(0))
        color2 = Val(ss2(1))
        color3 = Val(ss2(2))
        setFileTypes(ss(5))

        Return checkOK
err1: '888:
        MsgBox("Inference::Check System Text")
        Return False
    End Function
    ''' <summary>
    ''' A rejected license exits before any rule state changes, so earlier rules and rulesChanged
    ''' stay as they were. Errors from decrypt, such as bad Base64 or a wrong key, land in this
    ''' method's err1 handler.
    ''' </summary>
    Public Sub setRules(ByVal systemText As String, ByVal _heading As String, ByVal _pcVersion As Boolean, ByRef _rulesString As String, Optional ByVal _ruleFileName As String = "", Optional ByVal _fromDatabase As Boolean = False)
        On Error GoTo err1
        rulesFileName = _ruleFileName
        ' The two placeholder texts skip decryption and only set evaluationCopy.
        If systemText = "YOUR_EVALUATION_CODE" Then
            evaluationCopy = True
        ElseIf systemText = "YOUR_LICENSE_KEY" Then
            evaluationCopy = False
        Else
            Dim decryptText As String
            decryptText = decrypt(systemText)
            If Not checkSystemText(decryptText) Then
                MsgBox("Invalid license. ")
                Exit Sub
            End If
        End If
        ' Non-PC hosts always run at zoom 1.
        If Not _pcVersion Then currentZoomsize = 1.0F
        startFileName = ""
        heading = _heading
        pcVersion = _pcVersion
        orulesString = _rulesString
        ' Blank rules exit before rulesChanged is set, so the next changeMode does not push them
        ' to a view.
        If Len(Trim(orulesString)) = 0 Then Exit Sub
        ' Non-PC callers pass compressed rules; getCRulesString applies the reverse step with
        ' RTFCompress.
        If Not pcVersion Then
            If Len(Trim(_rulesString)) > 0 Then
                orulesString = RTFDecompress(_rulesString)
            Else
                Exit Sub
            End If
        End If
        rulesChanged = True
        Exit Sub
err1: '888:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)

    End Sub
    ''' <summary>
    ''' The mode is only stored; nothing loads until changeMode or Load calls inference_LoadMe.
    ''' </summary>
    Public Sub setUrlPath(ByVal _urlPath As String, ByVal _hasDatabase As Boolean, ByVal _mode As Integer)
        urlPath = _urlPath
        mode = _mode
    End Sub
    Public Sub setPcversion(ByVal _pcVersion As Boolean)
        pcVersion = _pcVersion
    End Sub
    ''' <summary>
    ''' Reloads only when the requested mode differs from the shown one or new rules are pending. It
    ''' returns whether the load went ahead.
    ''' </summary>
    Public Function changeMode(ByVal _mode As Integer, Optional ByVal userType As Short = 0) As Boolean
        mode = _mode
        If currentMode <> mode Or rulesChanged Then
            inference_LoadMe(mode)
        End If
        ' A load the user called off leaves the mode as it was.
        If continueOK Then currentMode = _mode
        ' With userType 0, the stored rule text is dropped after the consult view has taken it.
        If mode = 1 And userType = 0 Then
            orulesString = Nothing
        End If

        Return continueOK

    End Function
    Public Function getCurrentSize() As Single
        Return currentZoomsize
    End Function
    ''' <summary>
    ''' The previous zoom is kept before the new one is stored. Only the active view is resized. If
    ''' Load has not created the resizer, the call fails and err1 shows the message.
    ''' </summary>
    Sub changesize(ByVal _zoomsize As Single)
        On Error GoTo err1
        previousZoomsize = currentZoomsize
        currentZoomsize = _zoomsize

        If currentMode = 0 Then     ' home
            If pcVersion Then
                resizeObject.resizeControl(Me, True, Me)
            Else
                resizeObject.resizeControl(Me, False, Me)
            End If
        ElseIf currentMode = 1 Then    ' consult
            resizeObject.resizeControl(consultControl, False, Me)
            consultControl.reDisplayQuestions()

        ElseIf currentMode = 2 Then  'edit
            resizeObject.resizeControl(editControl, False, Me)
        End If

        Exit Sub
err1: '888:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub
    Public Function getCRulesString() As String
        ' Before the edit view was ever opened there are no edited rules to hand back.
        If editControl Is Nothing Then Return ""
        ' Hands back the editor text compressed, matching the decompression setRules applies for
        ' non-PC hosts.
        Return RTFCompress(editControl.ruleText.Text)

    End Function
    Private Sub helpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles helpButton.Click
        displayHelp()
    End Sub
    Public Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        Dim sha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider
        ' Hash the key. 
        Dim keyByte() As Byte = System.Text.Encoding.Unicode.GetBytes(key)
        ' SHA-1 always returns 20 bytes, which are hashed from the UTF-16 bytes of the key.
        Dim hash() As Byte = sha1.ComputeHash(keyByte)

        ' Truncate or pad the hash. 
        ReDim Preserve hash(length - 1)
        ' ReDim Preserve cuts the array or pads it with zeros to the requested length. A 24-byte
        ' Triple DES key gets four zero bytes, and an 8-byte IV keeps the first eight hash bytes.
        Return hash
    End Function
    ''' <summary>
    ''' Reverses the license encoding: Base64 text to bytes, Triple DES decryption with the
    ''' provider's default mode and padding, then UTF-16 decoding.
    ''' </summary>
    Function decrypt(ByRef encryptedText As String) As String
        Dim des3 As New System.Security.Cryptography.TripleDESCryptoServiceProvider

        Dim key As String = "YOUR_LICENSE_KEY"
        des3.Key = TruncateHash(key, des3.KeySize \ 8)
        des3.IV = TruncateHash("", des3.BlockSize \ 8)

        Dim encryptedBuffer() As Byte = System.Convert.FromBase64String(encryptedText)

        Dim outStream As New System.IO.MemoryStream
        Dim decStream As New System.Security.Cryptography.CryptoStream(outStream, des3.CreateDecryptor, System.Security.Cryptography.CryptoStreamMode.Write)
        decStream.Write(encryptedBuffer, 0, encryptedBuffer.Length)
        ' FlushFinalBlock processes the last block and removes padding; a wrong key or corrupt
        ' data throws here.
        decStream.FlushFinalBlock()
        Return System.Text.Encoding.Unicode.GetString(outStream.ToArray)
    End Function

    ''' <summary>
    ''' These flags decide which option bit the IObjectSafety methods report and accept for each
    ''' interface group.
    ''' </summary>
    Public m_fSafeForScripting As Boolean = True
    Public m_fSafeForInitializing As Boolean = True

    Public Const INTERFACESAFE_FOR_UNTRUSTED_CALLER As Integer = &H1
    Public Const INTERFACESAFE_FOR_UNTRUSTED_DATA As Integer = &H2
    Public Const IID_IDispatch As String = "{00020400-0000-0000-C000-000000000046}"
    Public Const IID_IDispatchEx As String = "{a6ef9860-c720-11d0-9337-00a0c90dcaa9}"
    Public Const IID_IPersistStorage As String = "{0000010A-0000-0000-C000-000000000046}"
    Public Const IID_IPersistStream As String = "{00000109-0000-0000-C000-000000000046}"
    Public Const IID_IPersistPropertyBag As String = "{37D84F60-42CB-11CE-8135-00AA004BB851}"
    Public Const E_NOINTERFACE As Integer = &H80004002
    Public Const E_FAIL As Integer = &H80004005
    Public Const MAX_GUIDLEN As Integer = 40
    Public Const S_OK As Integer = 0

    ''' <summary>
    ''' The requested interface is formatted as braced GUID text and matched against the constants
    ''' below.
    ''' </summary>
    Public Function GetInterfaceSafetyOptions(ByRef riid As Guid, _
    ByRef pdwSupportedOptions As Integer, _
    ByRef pdwEnabledOptions As Integer) _
    As Integer Implements IObjectSafety.GetInterfaceSafetyOptions

        Dim Rslt As Integer = E_FAIL
        Dim strGUID As String = riid.ToString("B")

        ' Both option bits are always reported as supported, whatever interface is asked for.
        pdwSupportedOptions = INTERFACESAFE_FOR_UNTRUSTED_CALLER Or INTERFACESAFE_FOR_UNTRUSTED_DATA

        Select Case strGUID
            Case IID_IDispatch, IID_IDispatchEx
                Rslt = S_OK
                pdwEnabledOptions = 0
                ' Dispatch interfaces report only the caller bit, and only while
                ' m_fSafeForScripting is True.
                pdwEnabledOptions = IIf(m_fSafeForScripting = True, _
                                      INTERFACESAFE_FOR_UNTRUSTED_CALLER, 0)

            Case IID_IPersistStorage, IID_IPersistStream, IID_IPersistPropertyBag
                Rslt = S_OK
                pdwEnabledOptions = 0
                pdwEnabledOptions = IIf(m_fSafeForInitializing = True, _
                                      INTERFACESAFE_FOR_UNTRUSTED_DATA, 0)

            ' Unmatched interfaces return E_NOINTERFACE, and pdwEnabledOptions keeps whatever the
            ' caller passed in.
            Case Else
                Rslt = E_NOINTERFACE

        End Select

        Return (Rslt)

    End Function
    ''' <summary>
    ''' Succeeds only when the masked request equals exactly the one bit for that interface group.
    ''' Example: mask 3 with enabled 3 on a dispatch interface gives 3, not 1, so the result stays
    ''' E_FAIL.
    ''' </summary>
    Public Function SetInterfaceSafetyOptions(ByRef riid As Guid, _
    ByVal dwOptionsSetMask As Integer, _
    ByVal dwEnabledOptions As Integer) _
    As Integer Implements IObjectSafety.SetInterfaceSafetyOptions

        Dim Rslt As Integer = E_FAIL

        Dim strGUID As String = riid.ToString("B")

        Select Case strGUID

            Case IID_IDispatch, IID_IDispatchEx
                If ((dwEnabledOptions And dwOptionsSetMask) = _
                    INTERFACESAFE_FOR_UNTRUSTED_CALLER) And (m_fSafeForScripting = True) _
                Then
                    Rslt = S_OK
                End If

            Case IID_IPersistStorage, IID_IPersistStream, IID_IPersistPropertyBag
                If ((dwEnabledOptions And dwOptionsSetMask) = _
                    INTERFACESAFE_FOR_UNTRUSTED_DATA) And (m_fSafeForInitializing = True) _
                Then
                    Rslt = S_OK
                End If

            Case Else
                Rslt = E_NOINTERFACE
        End Select

        Return (Rslt)

    End Function

    ''' <summary>
    ''' Runs during COM registration and adds the Programmable subkey for this class.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub RegisterFunction(ByVal [type] As Type)
        Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(GetSubKeyName([type]))
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub UnregisterFunction(ByVal [type] As Type)
        ' Passing False means a missing key raises no error during unregistration.
        Microsoft.Win32.Registry.ClassesRoot.DeleteSubKey(GetSubKeyName([type]), False)
    End Sub

    Private Shared Function GetSubKeyName(ByVal type As Type) As String
        ' The GUID comes from the type's Guid attribute and is upper-cased. For this class that
        ' gives CLSID\{45286700-4B5C-41A4-A019-CEACE3BB0B72}\Programmable.
        Dim s As String = "CLSID\{" + type.GUID.ToString().ToUpper() + "}\Programmable"
        Return s
    End Function

End Class
End Namespace
