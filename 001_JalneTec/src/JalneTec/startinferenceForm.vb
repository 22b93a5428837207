' Hosts an inference engine control on a panel and drives it through loading, consulting, editing
' and saving a rule-based knowledge base stored in .grules files. Load creates the engine, passes
' it colors, owner, file types and the startup path, and fills the system combo with zoom levels
' plus admin-only tools. openFiles is the common path for a new load, a preselected file and the
' reload after each save: it reads the whole file into rulesString, hands it to the engine and
' switches it to consult mode, falling back to edit mode for admins when consult is refused. The
' consult and edit buttons only switch modes, and both refuse to act while rulesString is empty.
' The combo also offers a converter that builds a .grules file from a tab-separated .out rule
' listing and an optional .names file.
Namespace JalneTec
Public Class startInferenceForm
    ''' <summary>
    ''' The single engine control, created in Load and placed in Panel1; every other handler assumes
    ''' Load has already run.
    ''' </summary>
    Dim inf As inference.engine

    Dim editR As inference.EditRules
    Dim consult As inference.consultControl
    Dim urlPath As String
    Dim nameFileName, ruleFileName As String
    ''' <summary>
    ''' rulesString holds the text of the last loaded file and doubles as the "knowledge base
    ''' loaded" flag checked by the consult, edit and export code.
    ''' </summary>
    Dim rulesString, questionsString, formulaeString, namesString As String
    Dim mysize As Single

    ''' <summary>
    ''' Filled through setPreSelectFile; getRules_Click clears it before showing the preselect
    ''' dialog and gives up if it is still empty afterwards.
    ''' </summary>
    Dim preselectFileName As String
    ''' <summary>
    ''' Result of the last consult-mode switch in openFiles; False means the engine refused consult
    ''' mode, and the save handlers then keep the save controls enabled.
    ''' </summary>
    Dim continueOK As Boolean = True

    Private Sub startInferenceForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errtrap
        ' userType 0 loses editing, while userType 1 gets extra combo entries below.
        If userType = 0 Then 'terbatas - consult and edit 
            editButton.Enabled = False
        End If
        urlPath = Application.StartupPath

        ' Entry order fixes the indexes used in systemCombo_SelectedIndexChanged: 0 is a
        ' placeholder, 1 to 3 are zoom levels and the admin tools follow from 4.
        systemCombo.Items.Add("--")
        systemCombo.Items.Add("Zoom 1.0")
        systemCombo.Items.Add("Zoom 1.2")
        systemCombo.Items.Add("Zoom 1.5")
        If userType = 1 Then    'Admin
            systemCombo.Items.Add("Edit colors & minimum CNF.")
            systemCombo.Items.Add("Edit license & Default Users.")
            systemCombo.Items.Add("Go to the Mivirex-Web folder.")
            systemCombo.Items.Add("Convert .out to .grules")
            systemCombo.Items.Add("Edit file type extensions.")
            systemCombo.Items.Add("Set Knowledge source files.")
            systemCombo.Items.Add("Edit Additional End-Users.")
            systemCombo.Items.Add("Licensee Register / Change.")
        End If
        ' Index 0 matches no branch in the change handler, so this selection is harmless even
        ' though inf is not yet created.
        systemCombo.SelectedIndex = 0

        saveCombo.SelectedIndex = 0
        inf = New inference.engine
        inf.setPcversion(True)
        inf.setColors(color1, color2, color3, minimumCNF)
        inf.setOwner(userName)
        inf.setFileTypes(fileTypeString)

        inf.setUrlPath(urlPath, hasDatabase, 0)
        Panel1.Controls.Add(inf)

        ' Original sizes are recorded once per run through the shared flag, so later zoom changes
        ' scale from the first layout captured.
        If originalSizesLoaded = False Then
            If IsNothing(resizeobject) Then
                resizeobject = New ClassReSize
            End If
            resizeobject.recordOriginalSizes(Me)
            originalSizesLoaded = True
        End If

        ToolTip1.ShowAlways = True
        ToolTip1.AutoPopDelay = 10000
        ToolTip1.SetToolTip(getRules, "Load the knowledge base. Expecting two file types: .out and .rules")
        ToolTip1.SetToolTip(consultButton, "Go to consultation.")
        ToolTip1.SetToolTip(editButton, "Go to edit the knowledge base.")
        ToolTip1.SetToolTip(saveButton, "Save/SaveAs the changes.")
        ToolTip1.SetToolTip(saveCombo, "Save options.")
        ToolTip1.SetToolTip(systemCombo, "Change the colors/ Zoom.")
        ToolTip1.SetToolTip(exitButton, "Exit to login page.")
        ToolTip1.SetToolTip(guideButton, "See User Guide (PDF).")

        Exit Sub
' Same message layout as the other handlers: form name, method name, then the error text.
errtrap:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)

    End Sub
    Public Sub freezeButtons()
        'not implemented
    End Sub
    Public Sub unfreezeButtons()
        'not implemented
    End Sub


    ''' <summary>
    ''' inference_LoadMe still runs when openFiles rejects the file, because openFiles reports its
    ''' errors itself instead of raising them.
    ''' </summary>
    Public Sub startSpecific()
        If Len(sKnowledgeFile) > 0 Then
            openFiles(sKnowledgeFile)
            inf.inference_LoadMe(1)
        End If
    End Sub
    Public Sub setPreSelectFile(ByVal fileName As String)
        preselectFileName = fileName
    End Sub
    ''' <summary>
    ''' Two ways to pick a file: the preselect dialog when the current user has preselect set,
    ''' otherwise a file dialog limited to .grules.
    ''' </summary>
    Private Sub getRules_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles getRules.Click
        On Error GoTo errtrap
        preselectFileName = ""
        If currentUser.preselect = True Then
            preselectedFilesForm.ShowDialog()
            If Len(preselectFileName) < 1 Then Exit Sub

            ' Edit and save controls start disabled; openFiles enables editing again only for
            ' admins.
            editButton.Enabled = False
            saveButton.Enabled = False
            saveCombo.Enabled = False

            openFiles(preselectFileName)
            Exit Sub
        End If
        ' Clearing sKnowledgeFile means a later startSpecific call no longer reloads the previous
        ' file.
        sKnowledgeFile = ""
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.InitialDirectory = Application.StartupPath & "\MivirexFiles"
        OpenFileDialog1.Filter = "Files|*.grules"
        OpenFileDialog1.ShowDialog()
        Dim fileName As String = OpenFileDialog1.FileName
        ' A cancelled dialog leaves FileName empty, so nothing is loaded or disabled.
        If Len(fileName) < 1 Then Exit Sub

        editButton.Enabled = False
        saveButton.Enabled = False
        saveCombo.Enabled = False

        openFiles(fileName)

        Exit Sub
errtrap:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)


    End Sub
    Public Sub openFiles(ByVal fileName As String)
        On Error GoTo errtrap
        ' Forward slashes are normalised so the InStrRev search for the last backslash finds the
        ' folder, e.g. "C:/kb/heart.grules" gives the heading "heart".
        fileName = Replace(fileName, "/", "\")

        Dim sR As System.IO.StreamReader = System.IO.File.OpenText(fileName)

        rulesString = sR.ReadToEnd
        sR.Close()
        ruleFileName = fileName
        If InStr(fileName, ".grules") > 0 Then
            headingString = Replace(Mid(fileName, InStrRev(fileName, "\") + 1), ".grules", "")
        Else : MsgBox("Invalid file name: file with extension .grules expected.")
            Exit Sub
        End If
        Dim ver As String
        ' The key string handed to the engine depends only on whether this is an evaluation copy.
        If Module1.evaluationCopy Then
            ver = "ges!learn#06"
        Else
            ver = "ges!learn#28"
        End If
        inf.setRules(ver, headingString, True, rulesString, fileName, False)

        ' These controls stay disabled while the engine switches modes and are enabled again at
        ' the end or in errtrap.
        getRules.Enabled = False
        systemCombo.Enabled = False
        guideButton.Enabled = False
        consultButton.Enabled = False
        editButton.Enabled = False

        ' Mode 1 is consultation here; it returns False when the engine cannot consult this
        ' knowledge base.
        continueOK = inf.changeMode(1, userType)


        saveButton.Enabled = False 'consult mode
        saveCombo.Enabled = False


        If userType = 1 Then  'admin
            editButton.Enabled = True
            If continueOK = False Then
                ' editButton_Click checks rulesString, which for admins is still set at this
                ' point, so the forced switch to edit mode goes through.
                editButton.PerformClick() 'to force to go to edit because consult is not available.
            End If
        Else 'not admin
            editButton.Enabled = False
            ' Non-admins lose the text, so later consult or edit clicks report that no knowledge
            ' base is loaded.
            rulesString = Nothing

        End If
        getRules.Enabled = True
        systemCombo.Enabled = True
        guideButton.Enabled = True
        consultButton.Enabled = True
        Exit Sub
errtrap:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
        ' Restores the same four controls the normal path enables.
        getRules.Enabled = True : systemCombo.Enabled = True : guideButton.Enabled = True : consultButton.Enabled = True

    End Sub

    Private Sub editButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editButton.Click
        On Error GoTo errtrap
        If Len(rulesString) = 0 Then
            MsgBox("No knowledge base loaded")
            Exit Sub
        End If
        ' Mode 2 is editing; save controls are only usable in this mode.
        inf.changeMode(2, userType)

        saveButton.Enabled = True 'edit mode
        saveCombo.Enabled = True
        Exit Sub
errtrap:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Sub

    Private Sub saveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveButton.Click

        ' Index 0 saves to the current file; saveFile returns the saved name, empty when nothing
        ' was saved, and the reload through openFiles puts the engine back into consult mode.
        If saveCombo.SelectedIndex = 0 Then
            Dim fileName As String = inf.editControl.saveFile()
            If Len(fileName) > 0 Then
                openFiles(fileName)
            End If
            If continueOK = False Then
                saveButton.Enabled = True
                saveCombo.Enabled = True
            End If
        Else : saveAs()
        End If

    End Sub
    ''' <summary>
    ''' Gives the edit control the new name with -1 before saving, then reloads the saved file the
    ''' same way as a plain save.
    ''' </summary>
    Private Sub saveAs()
        Dim fileName As String = ""
        On Error GoTo errtrap
        SaveFileDialog1.InitialDirectory = urlPath
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.Filter = "Mivirex(*.grules)|*.grules|All files(*.*)|*.*"

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            fileName = SaveFileDialog1.FileName
            inf.editControl.setFileName(fileName, -1)
            fileName = inf.editControl.saveFile()
            If Len(fileName) > 0 Then
                openFiles(fileName)
            End If

            ' Resets the save options to plain Save after each Save As.
            saveCombo.SelectedIndex = 0

            If continueOK = False Then
                saveButton.Enabled = True
                saveCombo.Enabled = True
            End If
        End If
        Exit Sub
errtrap:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Sub

    Private Sub consultButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles consultButton.Click
        On Error GoTo errtrap
        If Len(rulesString) = 0 Then
            MsgBox("No knowledge base loaded")
            Exit Sub
        End If
        inf.changeMode(1, userType)

        saveButton.Enabled = False 'consults mode
        saveCombo.Enabled = False
        Exit Sub
errtrap:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)

    End Sub

    ''' <summary>
    ''' Expects the rules between "Rules:" and "Default class:", each starting with "Rule ",
    ''' tab-separated conditions and a final "class X [cnf]" part; writes rule, formula and variable
    ''' sections in the .grules tag layout.
    ''' </summary>
    Private Sub convertToRuleFile(ByVal fileName As String)
        'convert an old system rules .out file to the new .grules file
        Dim nameListBox As New ListBox
        Dim newName As String = ""
        Dim definitionsString As String = ""
        Dim namesString As String = ""
        Dim nI As Integer

        On Error GoTo errTrap
        Dim sR As System.IO.StreamReader = System.IO.File.OpenText(fileName)
        definitionsString = sR.ReadToEnd
        sR.Close()
        Dim nameafile As String = System.IO.Path.ChangeExtension(fileName, ".names")
        If System.IO.File.Exists(nameafile) = False Then
            nI = MsgBox("Name File:" & nameafile & " not found. It is need for constructed attributes only. Continue?", MsgBoxStyle.YesNo)
            If nI = vbNo Then
                Exit Sub
            End If

        Else : sR = System.IO.File.OpenText(nameafile)
            namesString = sR.ReadToEnd
            sR.Close()

        End If
        Dim outfile As String = System.IO.Path.ChangeExtension(fileName, ".grules")
        If System.IO.File.Exists(outfile) = True Then
            nI = MsgBox("Output File:" & outfile & " already exist. Overwrite?", MsgBoxStyle.YesNo)
            If nI = vbNo Then
                Exit Sub
            End If
        End If
        Dim sW As New System.IO.StreamWriter(outfile)
        sW.Write("<head> </head><start> </start><comm> </comm>")
        sW.Write("<goal>class</goal>")

        sW.WriteLine("<rule>")
        ' InStr returns 0 when a marker is missing, e.g. "Rules:" at 10 and "Default class:" at
        ' 500 makes Mid take 484 characters from position 16, ending just before "Default class:".
        nI = InStr(definitionsString, "Rules:", CompareMethod.Text)
        Dim dI As Integer = InStr(definitionsString, "Default class:", CompareMethod.Text)
        If dI < nI Then MsgBox("No rules detected.")
        Dim parts As String()
        Dim sections As String()
        If dI > nI Then
            definitionsString = Mid(definitionsString, nI + 6, dI - (nI + 6))
            parts = Split(definitionsString, "Rule ")

            Dim pi, sI As Integer
            ' parts(0) is the text before the first "Rule " and is skipped.
            For pi = 1 To UBound(parts)
                sW.WriteLine()
                sW.WriteLine("<R> " & pi & ":")
                sW.Write("   if ")
                sections = Split(parts(pi), vbTab)
                ' sections(0) is the rule header before the first tab and the last section is the
                ' conclusion, so only the middle sections become conditions.
                For sI = 1 To UBound(sections) - 1
                    sections(sI) = Replace(sections(sI), vbCr, "")
                    sections(sI) = Replace(sections(sI), vbLf, "")
                    If sI > 1 Then
                        sW.Write(" and ")
                    End If
                    ' Starts a new output line at every fourth condition.
                    If sI Mod 4 = 0 Then
                        sW.WriteLine("     ")
                    End If
                    'If conditions are more than one line: put more tabs so that it looks pretty
                    If InStr(sections(sI), "<=") > 0 Then
                        newName = Trim(Mid(sections(sI), 1, InStr(sections(sI), "<=") - 1))
                    ElseIf InStr(sections(sI), ">=") > 0 Then
                        newName = Trim(Mid(sections(sI), 1, InStr(sections(sI), ">=") - 1))
                    ElseIf InStr(sections(sI), "<>") > 0 Then
                        newName = Trim(Mid(sections(sI), 1, InStr(sections(sI), "<>") - 1))
                    ElseIf InStr(sections(sI), ">") > 0 Then
                        newName = Trim(Mid(sections(sI), 1, InStr(sections(sI), ">") - 1))
                    ElseIf InStr(sections(sI), "<") > 0 Then
                        newName = Trim(Mid(sections(sI), 1, InStr(sections(sI), "<") - 1))
                    ElseIf InStr(sections(sI), "=") > 0 Then
                        newName = Trim(Mid(sections(sI), 1, InStr(sections(sI), "=") - 1))
                    End If
                    ' The hidden list box collects each variable name once for the vari section.
                    If nameListBox.FindStringExact(newName) < 0 Then
                        nameListBox.Items.Add(newName)
                    End If
                    sW.Write(sections(sI))
                Next sI
                Dim conc As String = sections(UBound(sections)) 'the last one will have "sections(0) class...) format
                Dim cI1 As Integer
                cI1 = InStr(conc, "[")
                dI = InStr(conc, "class")
                ' For a conclusion like "class yes [0.92975]" this writes " then class = yes".
                sW.Write(" then class = " & Trim(Mid(conc, dI + 5, cI1 - (dI + 5))))
                dI = InStr(conc, "]") : 'results in cnf 0.92975 ]
                ' Val of "0.92975" times 100 is 92.975, rounded to 93 and written as "cnf 93".
                Dim oCnfVal As Single = Math.Round(Val(Trim(Mid(conc, cI1 + 1, dI - (cI1 + 1))) * 100), 0)
                Dim cnfVal As Integer = CInt(Int(oCnfVal))
                sW.WriteLine("<p>cnf " & cnfVal)

            Next pi
        End If

        sW.WriteLine("</rule>")

        sW.WriteLine("<form>")
        If Len(namesString) > 0 Then
            ' Only lines containing ":=" become formulas; ":=" turns into "=" and every period is
            ' removed.
            parts = Split(namesString, vbCr)
            For nI = 0 To UBound(parts)
                If InStr(parts(nI), ":=") > 0 Then
                    parts(nI) = Trim(Replace(parts(nI), vbLf, ""))
                    parts(nI) = Trim(Replace(parts(nI), ":=", "="))
                    parts(nI) = Trim(Replace(parts(nI), ".", ""))
                    sW.WriteLine("<f>" & parts(nI))
                End If
            Next nI
        End If

        sW.WriteLine("</form>")
        sW.WriteLine("<vari>")
        For nI = 0 To nameListBox.Items.Count - 1
            sW.WriteLine("<v>" & nameListBox.Items(nI))
        Next nI
        sW.WriteLine("</vari>")
        sW.WriteLine("<defi>")
        sW.WriteLine("</defi>")

        sW.Close()
        MsgBox("Conversion finished.")
        Exit Sub
errTrap:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
        ' sW may not exist yet if the failure came before the output file was opened.
        If sW IsNot Nothing Then sW.Close()

    End Sub
    ''' <summary>
    ''' Reads the whole of yyy.csv from the startup folder and shows it; the first file name
    ''' assigned is overwritten, and the loop ends after one ReadToEnd.
    ''' </summary>
    Private Sub readXls()
        Dim line As String = ""
        Dim filename As String = Application.StartupPath & "\xxx.csv"
        filename = Application.StartupPath & "\yyy.csv"
        Dim sw As New System.IO.StreamReader(filename)
        While sw.EndOfStream = False
            line = sw.ReadToEnd()
        End While
        sw.Close()
        MsgBox(line)

    End Sub
    ''' <summary>
    ''' Requires loaded rules text, then writes a fixed HTML table skeleton under the chosen .xls
    ''' name; the content does not depend on rulesString.
    ''' </summary>
    Private Sub exportXls()
        Dim fileName As String = ""
        On Error GoTo errTrap
        If Len(rulesString) = 0 Then
            MsgBox("No knowledge source loaded.")
            Exit Sub 'no rule file loaded
        End If

        SaveFileDialog1.InitialDirectory = urlPath
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.Filter = "(*.xls)|*.xls|All files(*.*)|*.*"

        Dim ret As System.Windows.Forms.DialogResult = SaveFileDialog1.ShowDialog()
        If ret = Windows.Forms.DialogResult.OK Then
            fileName = Trim(SaveFileDialog1.FileName)
            If Len(fileName) = 0 Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        Dim sW As New System.IO.StreamWriter(fileName)
        Dim xlsString As String = ""
        xlsString += "<html xmlns:x=urn:schemas-microsoft-com:office:excel><head><title></title></head>"
        xlsString += "<body><table border=1>"
        xlsString += "<tr><td><head></head>"
        xlsString += "</table></body></html>"

        sW.WriteLine(xlsString)
        sW.Close()
        MsgBox("File: " & fileName & " created. (xls format)")

        Exit Sub
errTrap:
        MsgBox(Err.Description)
    End Sub
    ''' <summary>
    ''' Indexes follow the order the combo was filled in Load; entries from 4 exist only for admins.
    ''' </summary>
    Private Sub systemCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles systemCombo.SelectedIndexChanged
        On Error GoTo errtrap
        If systemCombo.SelectedIndex = 1 Then
            currentZoomsize = 1
        ElseIf systemCombo.SelectedIndex = 2 Then
            currentZoomsize = 1.2
        ElseIf systemCombo.SelectedIndex = 3 Then
            currentZoomsize = 1.5

        ElseIf systemCombo.SelectedIndex = 4 Then
            changeColorForm.ShowDialog()
            ' The colors dialog updates the shared color values, which are pushed to the engine
            ' again here.
            inf.setColors(color1, color2, color3, minimumCNF)

        ElseIf systemCombo.SelectedIndex = 5 Then
            enterLicenseForm.ShowDialog()
        ElseIf systemCombo.SelectedIndex = 6 Then
            'GO to mivirex-web folder
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.InitialDirectory = Application.StartupPath & "\mivirex-web"
            OpenFileDialog1.Filter = "All files(*.*)|*.*"
            OpenFileDialog1.ShowDialog()
        ElseIf systemCombo.SelectedIndex = 7 Then
            'convert .out to .grules
            Dim fileName As String = ""
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.InitialDirectory = Application.StartupPath & "\MivirexFiles"
            OpenFileDialog1.Filter = "(*.out)|*.out|All files(*.*)|*.*"
            OpenFileDialog1.ShowDialog()
            fileName = OpenFileDialog1.FileName
            If Len(fileName) < 1 Then Exit Sub
            convertToRuleFile(fileName)
        ElseIf systemCombo.SelectedIndex = 8 Then
            changeFileTypeForm.ShowDialog()
            ' The file-type dialog changes fileTypeString, so the engine is given the new value.
            inf.setFileTypes(fileTypeString)
        ElseIf systemCombo.SelectedIndex = 9 Then
            presetForm.ShowDialog()
        ElseIf systemCombo.SelectedIndex = 10 Then
            endUserForm.ShowDialog()
        ElseIf systemCombo.SelectedIndex = 11 Then
            aboutForm.ShowDialog()
        ElseIf systemCombo.SelectedIndex = 12 Then
            readXls()
        End If
        '--
        If systemCombo.SelectedIndex >= 1 And systemCombo.SelectedIndex <= 3 Then
            resizeobject.resizeForm(Me)
            inf.changesize(currentZoomsize)

        End If

        ' Returning to the placeholder lets the same entry be chosen again; the resulting change
        ' event hits no branch.
        systemCombo.SelectedIndex = 0

        Exit Sub
errtrap:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)

    End Sub

    Private Sub guideButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guideButton.Click
        On Error GoTo errtrap
        Dim nI As Integer = MsgBox("See User Guide PDF file (Y/N)?", MsgBoxStyle.YesNo)
        If nI = vbNo Then Exit Sub
        ' Opens the guide with whatever program the system associates with PDF files.
        Process.Start(Application.StartupPath & "\JalneTec-Userguide.pdf")
        Exit Sub
errtrap:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)

    End Sub

    ''' <summary>
    ''' Closes this form, then asks the top form to show the login page.
    ''' </summary>
    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        Me.Close()
        topForm.showLoginForm()
    End Sub

End Class
End Namespace
