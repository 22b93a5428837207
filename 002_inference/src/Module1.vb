' Holds the program-wide state shared by its forms (flags, counters, zoom factors, and ListBox and
' Hashtable collections used as plain lists) along with a few helpers. findFileType maps a file
' name's extension to a numeric type code, first through fileTypeList and then through fixed
' fallbacks. getDisplayObject uses that code to build a sized control showing the file's content.
' For text and RTF files, content is read from the local file system when pcVersion is set;
' otherwise it is downloaded with a WebClient, so the file name is then treated as a URL.
' displayHelp shows the version, the license line and the usage instructions in a message box.
Imports System.Net
Imports System.Text
Imports System.IO
Imports inference.Classes.attribute
Imports inference.Classparser
Friend Module Module1
    Public pcVersion As Boolean = False
    Public urlPath As String
    Public licenseOwner As String = "Evaluation"
    Public maxRule As Integer = 30

    Public orulesString As String = ""
    Public parseOK As Boolean = True
    Public sleepTime As Integer = 5
    Public minimumCNF As Integer = 30
    Public rulesChanged As Boolean = False
    Public color1 As Integer = -8000
    Public color2 As Integer = -16256
    Public color3 As Integer = -32768

    Public mode As Integer
    Public currentMode As Integer

    ''' <summary>
    ''' Scale factor for form and control sizes; expandListBoxForm multiplies its design-time pixel
    ''' sizes by currentZoomsize when it loads, so 1 means design size.
    ''' </summary>
    Public currentZoomsize As Single = 1
    Public previousZoomsize As Single = 1
    Public originalSizesloaded As Boolean = False

    Public heading As String = ""
    Public classPresent As Boolean = False
    Public warned As Boolean = False

    Public rulesFileName As String
    Public newValueAdded As Boolean = False
    Public newRules As Boolean
    Public newFactsChanged As Boolean = False

    Public evaluationCopy As Boolean
    Public cnfChanged As Boolean = False
    Public conclusionPanelTop As Integer = 0
    Public version As String
    Public startFileName As String
    Public resizeObject As ClassReSizeUC
    ''' <summary>
    ''' These ListBox instances are never placed on a form here; they serve as shared item lists
    ''' that several forms read and rewrite.
    ''' </summary>
    Public answers As New ListBox
    Public facts As New ListBox
    Public origFacts As New ListBox
    Public previousAnswers As New ListBox
    Public NonAnswers As New ListBox
    Public formulaList As New ListBox
    ''' <summary>
    ''' Keyed by the upper-case attribute name, since expandListBoxForm looks attributes up with
    ''' UCase; each value is read as a Classes.attribute.
    ''' </summary>
    Public attributeTable As New Hashtable
    Public ruleList As New ListBox
    ''' <summary>
    ''' Each item must expose a fileType member and display as an extension, because findFileType
    ''' matches the extension text and reads fileType late-bound.
    ''' </summary>
    Public fileTypeList As New ListBox
    Public premiseList As New ListBox
    Public SortedAttributes = New List(Of Classes.attribute)
    Public userType As Short = 0 ' 0 if user, 1 if author
    Public objectivesString As String
    Public objectiveString As String
    Public readMeString As String
    Public init As Boolean
    Public parserx As parser
    Public nextRuleIndex As Integer
    Public newfactAdded As Boolean
    Public nextAttributeIndex As Integer
    Public objectiveNum As Integer
   
    ''' <summary>
    ''' Shows the version, the license owner line and the user instructions in one message box; if
    ''' version or licenseOwner is unset, its part of the header is simply blank.
    ''' </summary>
    Public Sub displayHelp()
        Const cr As String = vbCrLf
        Dim EvalDecription As String = "JalneTec " & _
                    "Licensed to: " & LicenseOwner

        Dim line1 As String = "Concise instruction for user (see ? UserGuide for details):" _
            & cr & "Click the 'Start/Restart button' to start or restart the consultation." _
             & cr & "Answer the questions, then click the 'Answer button' to submit." _
             & cr & "Answers previously submitted or not-submitted can be changed and resubmitted." _
             & cr & "CNF (confidence factors 0-100) is your confidence on your Answers " _
             & cr & "(minimum=10) and the system's on the conclusions." _
             & cr & "If not specified, CNF=100." _
             & cr & "'Ref' or 'Note' buttons elaborate on the questions/conclusions." _
             & cr & "'+' button enables an expanded view." _
             & cr & "Larger step size means more questions will be asked each round" _
             & cr & "and faster conclusions will be arrived at." _
             & cr & "With Quick option, consultation stops when objectives met minimum CNF." _
             & cr & "The Forward options means Forward reasoning." _
             & cr & "The default is Backward reasoning."

        MsgBox(version & cr & EvalDecription & cr & cr & line1)
    End Sub

    ''' <summary>
    ''' Returns the fileType of the fileTypeList entry matching the extension, otherwise 4 for pdf,
    ''' 5 for rtf and 99 for anything else. For example, "notes/Guide.PDF" gives "pdf", which yields
    ''' 4 unless fileTypeList holds a "pdf" entry, since the list is checked first.
    ''' </summary>
    Public Function findFileType(ByVal fileName As String) As Integer
        Dim extension As String
        ' InStrRev returns 0 when there is no dot, so Mid starts at 1 and the whole name becomes
        ' the extension; for "a.b.txt" only "txt" is taken.
        extension = Mid(fileName, InStrRev(fileName, ".") + 1)
        extension = LCase(extension)
        Dim foundAt As Integer
        'use codes in fileTypeList
        foundAt = fileTypeList.FindStringExact(extension)
        If foundAt >= 0 Then
            Return fileTypeList.Items.Item(foundAt).fileType
        ElseIf extension = "pdf" Then
            Return 4
        ElseIf extension = "rtf" Then
            Return 5
        Else
            Return 99
        End If
    End Function

    ''' <summary>
    ''' Builds an unattached control of the given size: code 2 gives a stretched PictureBox, 1 a
    ''' read-only multiline TextBox, 3 a WebBrowser (only when pcVersion is set) and 5 a read-only
    ''' RichTextBox. Any other code, including 4 for pdf, returns Nothing, so callers must check the
    ''' result.
    ''' </summary>
    Public Function getDisplayObject(ByVal fileName As String, ByVal height As Integer, ByVal width As Integer) As Object
        Dim returnedObject As Object = Nothing
        Dim browser As WebBrowser = Nothing

        Dim client As New WebClient
        'use codes in fileTypeList

        Dim fileType As Integer = findFileType(fileName)
        If fileType = 2 Then 'image
            Dim pic As New PictureBox
            pic.Width = width
            pic.Height = height
            pic.Load(fileName)
            pic.SizeMode = PictureBoxSizeMode.StretchImage
            returnedObject = pic
        ElseIf fileType = 1 Then 'text file
            Dim txtBox As New TextBox
            txtBox.Width = width
            txtBox.Height = height
            txtBox.ReadOnly = True
            txtBox.Multiline = True
            Dim txtData As Byte()
            Dim txtEncoding As UTF8Encoding
            ' Local read in the PC build; otherwise the file name is downloaded as a URL and its
            ' bytes are decoded as UTF-8.
            If pcVersion Then
                Dim sr As StreamReader = New StreamReader(fileName)
                txtBox.Text = sr.ReadToEnd()
                sr.Close()
            Else
                txtData = client.DownloadData(fileName)
                txtEncoding = New UTF8Encoding()
                txtBox.Text = txtEncoding.GetString(txtData)
            End If
            returnedObject = txtBox
        ElseIf fileType = 3 And pcVersion Then
            browser = New WebBrowser
            browser.Width = width
            browser.Height = height
            browser.Navigate(fileName)
            returnedObject = browser
        ElseIf fileType = 5 Then 'rtf
            Dim rtfBox As New RichTextBox
            rtfBox.Width = width
            rtfBox.Height = height
            rtfBox.ReadOnly = True

            If pcVersion Then
                rtfBox.LoadFile(fileName)
            Else
                Dim txtData As Byte()
                Dim txtEncoding As UTF8Encoding

                txtData = client.DownloadData(fileName)
                txtEncoding = New UTF8Encoding()
                ' The decoded text is assigned to Rtf, so it is parsed as RTF markup rather than
                ' shown as plain text.
                rtfBox.Rtf = txtEncoding.GetString(txtData)
                rtfBox.ScrollBars = RichTextBoxScrollBars.Both

            End If
            returnedObject = rtfBox


        End If
        ' The client is needed only for downloads, but it is created on every call and released
        ' here before returning.
        client.Dispose()
        Return returnedObject
    End Function


End Module
