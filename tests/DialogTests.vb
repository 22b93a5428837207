Imports System.Reflection

''' <summary>The Change combo's items, each opened from startInferenceForm as the admin does.</summary>
Public Class DialogTests
    Implements IDisposable

    Private ReadOnly settings As String = Application.StartupPath & "\MivirexSystem.txt"
    Private ReadOnly presets As String = Application.StartupPath & "\Preselections.txt"
    ''' <summary>
    ''' xUnit builds a new instance for every test and disposes it afterwards, so each test starts
    ''' from the file contents read here, and Dispose writes them back.
    ''' </summary>
    Private ReadOnly savedSettings As String = File.ReadAllText(settings)
    Private ReadOnly savedPresets As String = File.ReadAllText(presets)

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs even when a test fails partway, so a later Ui.Start reads the starting contents.
        File.WriteAllText(settings, savedSettings)
        File.WriteAllText(presets, savedPresets)
        Ui.DisposeDialogs()
    End Sub

    ''' <summary>
    ''' Same start as the inference form helper in ConsultTests, but logged in as the admin.
    ''' </summary>
    Private Shared Function Admin() As JalneTec.startInferenceForm
        Ui.Start()
        LoginTests.LogIn("MivirexAdmin", "MivirexAdmin")
        Return My.MyProject.Forms.startInferenceForm
    End Function

    ''' <summary>Chooses the Change combo's item; the dialog it opens is handed to act.</summary>
    Private Shared Sub Change(ByVal form As JalneTec.startInferenceForm, ByVal item As String, ByVal act As Action(Of Form), Optional ByVal reply As DialogResult = DialogResult.Yes)
        ' act runs against the dialog, which is closed right after it, so every click a test needs
        ' must happen inside act.
        Ui.Watch(reply, Sub(f)
                            act(f)
                            f.Close()
                        End Sub)
        ' Choosing the item is what opens the dialog, so the watch is set up before it.
        form.systemCombo.SelectedItem = item
        Ui.Pump()
    End Sub

    <Fact>
    Public Sub ZoomRescalesTheFormAndTheEngine()
        Dim form = Admin()
        ' Readings taken at zoom 1.0 are the baselines for every later assert.
        Dim button = form.getRules.Width, font = form.getRules.Font.Size, engine = form.Panel1.Controls(0).Width
        Dim size = form.Size
        form.systemCombo.SelectedItem = "Zoom 1.2"
        ' Size is expected as CInt of the original times the factor: 801 x 601 at 1.2 gives
        ' CInt(961.2) x CInt(721.2) = 961 x 721.
        Assert.Equal(New System.Drawing.Size(CInt(size.Width * 1.2), CInt(size.Height * 1.2)), form.Size)
        form.systemCombo.SelectedItem = "Zoom 1.5"
        ' Nothing is reset between 1.2 and 1.5, so the width must come from the base width times
        ' 1.5, not from the 1.2 width; CInt rounds halves to even, so a width of 85 gives 127.5
        ' and then 128.
        Assert.Equal(CInt(button * 1.5), form.getRules.Width)
        ' Compared to two decimal places, since the scaled Single size need not match exactly.
        Assert.Equal(font * 1.5F, form.getRules.Font.Size, 2)
        Assert.Equal(1.5F, inference.Module1.currentZoomsize)
        ' The engine control only has to grow; its exact width is not fixed here.
        Assert.True(form.Panel1.Controls(0).Width > engine)
        form.systemCombo.SelectedItem = "Zoom 1.0"
        ' Going back to 1.0 must restore the exact starting values, which holds only if each zoom
        ' scales from recorded originals rather than from the current sizes.
        Assert.Equal(size, form.Size)
        Assert.Equal(button, form.getRules.Width)
        Assert.Equal(font, form.getRules.Font.Size, 2)
        ' After the last choice the combo is expected back on its first item.
        Assert.Equal(0, form.systemCombo.SelectedIndex)
    End Sub

    <Fact>
    Public Sub ColoursAndMinimumCnfAreSavedAndTakenAtOnce()
        Dim form = Admin()
        Change(form, "Edit colors & minimum CNF.", Sub(f)
                                                       Dim d As JalneTec.changeColorForm = f
                                                       ' Pressed before any colour is picked, giving the
                                                       ' "Please select a color " message.
                                                       d.changeButton.PerformClick()
                                                       d.minCNFCombo.SelectedItem = 50
                                                       ' FromArgb(-1) is opaque white, and its ARGB value
                                                       ' -1 is what color3 must hold afterwards.
                                                       d.TextBox2.BackColor = System.Drawing.Color.FromArgb(-1)
                                                       d.saveButton.PerformClick()
                                                   End Sub)
        Assert.Contains("Please select a color ", Ui.Messages)
        Assert.Contains("Color changes saved for next login.", Ui.Messages)
        Assert.Equal(50, inference.Module1.minimumCNF)
        Assert.Equal(-1, inference.Module1.color3)
        ' Ui.Start begins again from the files, so the JalneTec values prove the change was saved,
        ' while the inference values above prove it took effect at once.
        Ui.Start()
        Assert.Equal(50, JalneTec.Module1.minimumCNF)
        Assert.Equal(-1, JalneTec.Module1.color3)
    End Sub

    <Fact>
    Public Sub LicenceDialogShowsTheEvaluationAndItsSaveOutlivesAnotherDialogsSave()
        Dim form = Admin()
        Dim shown As String = ""
        Change(form, "Edit license & Default Users.", Sub(f)
                                                          Dim d As JalneTec.enterLicenseForm = f
                                                          ' Read before any change: the licence type and name,
                                                          ' then the two default logins' passwords, which
                                                          ' equal their login IDs here.
                                                          shown = d.licenseType.Text & "|" & d.nameText.Text & "|" & d.password1.Text & "|" & d.password2.Text
                                                          d.password1.Text = "secret"
                                                          ' Four saves, each failing on the next missing
                                                          ' piece: a password not confirmed, an empty hint, a
                                                          ' refused licence, and finally an accepted one.
                                                          d.saveButton.PerformClick()
                                                          d.password1b.Text = "secret"
                                                          d.hint1.Text = ""
                                                          d.saveButton.PerformClick()
                                                          d.hint1.Text = "the secret"
                                                          d.licenseText.Text = "ABCDE-1234-5678"
                                                          d.saveButton.PerformClick()
                                                          d.licenseText.Text = "MIVIREX-9999-9999"
                                                          d.saveButton.PerformClick()
                                                      End Sub)
        Assert.Equal("Evaluation|Evaluation|Mivirex|MivirexAdmin", shown)
        ' Only the last four messages are compared, as messages from before the dialog may already
        ' be in the list.
        Assert.Equal({"Password for User not verified.", "Some mandatory fields empty.", "Invalid License, Not recorded.",
                      "New License Info. recorded. You may need to logout and re-login."}, Ui.Messages.Skip(Ui.Messages.Count - 4))
        ' Another dialog is saved after the licence one; the hint and password checked after the
        ' restart must still be the ones set above.
        Change(form, "Edit file type extensions.", Sub(f) DirectCast(f, JalneTec.changeFileTypeForm).enterButton.PerformClick())
        Ui.Start()
        My.MyProject.Forms.loginForm.hintButton.PerformClick()
        ' The hint button is expected to show the hint saved in the licence dialog.
        Assert.Equal("the secret", Ui.Messages.Last())
        LoginTests.LogIn("Mivirex", "Mivirex")
        ' The old password no longer works after the restart.
        Assert.Equal("Wrong password.", Ui.Messages.Last())
        LoginTests.LogIn("Mivirex", "secret")
        ' The new password lets the end user in, with userType 0 and the inference form shown.
        Assert.Equal(0, JalneTec.Module1.userType)
        Assert.True(My.MyProject.Forms.startInferenceForm.Visible)
    End Sub

    <Fact>
    Public Sub WebFolderDialogOpensOnTheProgramsFolder()
        Dim form = Admin()
        Dim opened As Boolean
        ' Answered with Cancel; the test only needs to know the dialog opened and where it points.
        Change(form, "Go to the Mivirex-Web folder.", Sub(f) opened = True, DialogResult.Cancel)
        Assert.True(opened)
        Assert.Equal(Application.StartupPath & "\mivirex-web", form.OpenFileDialog1.InitialDirectory)
        Assert.Equal("All files(*.*)|*.*", form.OpenFileDialog1.Filter)
        ' Checked with a forward slash, while InitialDirectory is compared with a backslash.
        Assert.True(Directory.Exists(Application.StartupPath & "/mivirex-web"))
    End Sub

    <Fact>
    Public Sub OldRulesFileIsConvertedAndConsults()
        Dim form = Admin()
        ' convertToRuleFile is private, so it is reached by reflection and invoked on the form
        ' with the old file's path.
        Dim convert = GetType(JalneTec.startInferenceForm).GetMethod("convertToRuleFile", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim old = Application.StartupPath & "\MivirexFiles\old.out"
        ' Two tab-separated rules and a default class; the bracketed number becomes the CNF, so
        ' 0.929 is expected as CNF=93, that is 92.9 rounded.
        File.WriteAllText(old, "Rules:" & vbLf & vbLf & "Rule 1: (12, lift 2.0)" & vbTab & "x > 5" & vbTab & "->  class yes  [0.929]" & vbLf & vbLf &
                          "Rule 2: (9, lift 1.8)" & vbTab & "x <= 5" & vbTab & "->  class no  [0.800]" & vbLf & vbLf & "Default class: no" & vbLf)
        ' The .names file beside it gives x and a derived y; "y := x * 2." is expected in the
        ' output as a "<f>y = x * 2" line.
        File.WriteAllText(Path.ChangeExtension(old, ".names"), "x: continuous." & vbCr & vbLf & "y := x * 2." & vbCr & vbLf)
        ' Removing any earlier output means the first run is not held up by an overwrite question.
        File.Delete(Path.ChangeExtension(old, ".grules"))
        Ui.Watch(DialogResult.Yes)
        convert.Invoke(form, {old})
        Assert.Equal("Conversion finished.", Ui.Messages.Last())
        form.openFiles(Path.ChangeExtension(old, ".grules"))
        Dim inf As inference.engine = form.Panel1.Controls(0)
        ' x = 8 meets x > 5, so rule 1 gives class yes.
        Assert.Contains("class=yes CNF=93", Kb.Consult(inf, New Dictionary(Of String, String) From {{"x", "8"}}))
        Assert.Contains("<f>y = x * 2", File.ReadAllText(Path.ChangeExtension(old, ".grules")))

        ' The first run's output still exists, so the next run asks to overwrite, and the answer
        ' is No.
        Ui.Watch(DialogResult.No)
        convert.Invoke(form, {old})
        Assert.Contains(Ui.Messages, Function(m) m.EndsWith("already exist. Overwrite?"))
        ' With no rule lines and no output file, the run reports that no rules were found.
        File.WriteAllText(old, "Rules:" & vbLf & "none")
        File.Delete(Path.ChangeExtension(old, ".grules"))
        convert.Invoke(form, {old})
        Assert.Contains("No rules detected.", Ui.Messages)
    End Sub

    <Fact>
    Public Sub FileTypesAreEditedSavedAndHandedToTheEngine()
        Dim form = Admin()
        Change(form, "Edit file type extensions.", Sub(f)
                                                       Dim d As JalneTec.changeFileTypeForm = f
                                                       ' The clicks follow the expected messages: an add
                                                       ' with no type, an add with no extension, a valid
                                                       ' add of md, a repeated md, removing and then
                                                       ' editing the first entry, which is a system entry,
                                                       ' and last an edit of the final entry and a save.
                                                       d.addExtButton.PerformClick()
                                                       d.addExtCombo.SelectedIndex = 1
                                                       d.addExtButton.PerformClick()
                                                       d.newExt.Text = "md"
                                                       d.addExtButton.PerformClick()
                                                       d.addExtCombo.SelectedIndex = 1
                                                       d.newExt.Text = "md"
                                                       d.addExtButton.PerformClick()
                                                       d.extensionList.SelectedIndex = 0
                                                       d.removeExtButton.PerformClick()
                                                       d.editedExt.Text = "jpg" : d.editExtCombo.SelectedIndex = 1
                                                       d.enterEditedButton.PerformClick()
                                                       d.extensionList.SelectedIndex = d.extensionList.Items.Count - 1
                                                       d.editButton.PerformClick()
                                                       d.editExtCombo.SelectedIndex = 2
                                                       d.enterEditedButton.PerformClick()
                                                       d.enterButton.PerformClick()
                                                   End Sub)
        ' The whole list is compared, so the valid add, the last edit and the login must add no
        ' message.
        Assert.Equal({"No file type selected.", "No file extension entered.", "File extension already added.",
                      "System entry cannot be removed.", "System entry cannot be edited.", "File extensions saved for next login."}, Ui.Messages)
        ' The engine must know the new type at once, before any restart.
        Assert.Equal(2, inference.Module1.findFileType("notes.md"))
        Assert.Equal(2, inference.Module1.findFileType("photo.jpg"))
        Ui.Start()
        ' After Ui.Start md is still listed, so the extension was saved.
        Assert.True(JalneTec.Module1.fileTypeList.FindStringExact("md") >= 0)
    End Sub

    <Fact>
    Public Sub PresetFilesReachTheUsersNextLogin()
        Dim form = Admin()
        Change(form, "Set Knowledge source files.", Sub(f)
                                                        Dim d As JalneTec.presetForm = f
                                                        ' An add with no user chosen and a remove with no
                                                        ' row selected give the first two messages; the
                                                        ' second row, the path ending in x, is then removed
                                                        ' and the list saved.
                                                        d.addExtButton.PerformClick()
                                                        d.endUserCombo.SelectedItem = "Mivirex"
                                                        d.knowledgeList.Items.Add(Kb.Example)
                                                        d.knowledgeList.Items.Add(Kb.Example & "x")
                                                        d.removeExtButton.PerformClick()
                                                        d.knowledgeList.SelectedIndex = 1
                                                        d.removeExtButton.PerformClick()
                                                        d.endUserCombo.SelectedIndex = 0
                                                        d.enterButton.PerformClick()
                                                    End Sub)
        Assert.Equal({"Please select a User at the top.", "No selection detected.", "File saved. ..."}, Ui.Messages)
        Ui.Start()
        LoginTests.LogIn("Mivirex", "Mivirex")
        ' The end user's preselection holds only the one remaining path, with no separator.
        Assert.Equal(Kb.Example, JalneTec.Module1.currentUser.preselection)
    End Sub

    <Fact>
    Public Sub EndUsersAreAddedEditedRemovedAndLogIn()
        Dim form = Admin()
        Change(form, "Edit Additional End-Users.", Sub(f)
                                                       Dim d As JalneTec.endUserForm = f
                                                       ' Adds fail in turn for a missing ID, password and
                                                       ' hint; Bob is then added, and a second Ann is
                                                       ' refused as a duplicate.
                                                       d.addUserButton.PerformClick()
                                                       d.newLoginID.Text = "Ann"
                                                       d.addUserButton.PerformClick()
                                                       d.newPassword.Text = "pw1"
                                                       d.addUserButton.PerformClick()
                                                       d.newPasswordHint.Text = "hint"
                                                       d.addUserButton.PerformClick()
                                                       d.newLoginID.Text = "Bob" : d.newPassword.Text = "pw2" : d.newPasswordHint.Text = "hint"
                                                       d.addUserButton.PerformClick()
                                                       d.newLoginID.Text = "Ann" : d.newPassword.Text = "x" : d.newPasswordHint.Text = "x"
                                                       d.addUserButton.PerformClick()
                                                       d.endUserList.SelectedIndex = 0
                                                       d.oldLoginID.Text = "Ann" : d.oldPassword.Text = "x" : d.oldPasswordHint.Text = "x"
                                                       ' Saving an edit before Edit was pressed is refused.
                                                       d.enterEditedButton.PerformClick()
                                                       d.editButton.PerformClick()
                                                       d.oldPassword.Text = "pw3"
                                                       ' Edit was pressed on row 0; saving with row 1
                                                       ' selected is refused again, and only the save back
                                                       ' on row 0 stores pw3 for Ann.
                                                       d.endUserList.SelectedIndex = 1
                                                       d.enterEditedButton.PerformClick()
                                                       d.endUserList.SelectedIndex = 0
                                                       d.enterEditedButton.PerformClick()
                                                       d.endUserList.SelectedIndex = 1
                                                       ' Row 1, Bob, is removed, so only Ann remains after
                                                       ' the restart.
                                                       d.removeExtButton.PerformClick()
                                                       d.enterButton.PerformClick()
                                                   End Sub)
        Assert.Equal({"No login ID", "No Password", "No Password Hint.", "LoginID already exists", "Press Edit for the selected user first.",
                      "Press Edit for the selected user first.", "Changes saved for next login."}, Ui.Messages)
        Ui.Start()
        Dim login As JalneTec.loginForm = My.MyProject.Forms.loginForm
        ' The login list holds the two default logins followed by the one added end user.
        Assert.Equal(New Object() {"Mivirex", "MivirexAdmin", "Ann"}, login.loginIDCombo.Items.Cast(Of Object)().ToArray())
        LoginTests.LogIn("Ann", "pw3")
        Assert.Equal("Ann", JalneTec.Module1.currentUser.loginID)
        Assert.True(My.MyProject.Forms.startInferenceForm.Visible)
    End Sub

    <Fact>
    Public Sub AboutShowsTheLicenceAndRefusesToRegisterAnEvaluationCopy()
        Dim form = Admin()
        Dim shown As String = ""
        Change(form, "Licensee Register / Change.", Sub(f)
                                                        Dim d As JalneTec.aboutForm = f
                                                        shown = d.licenseType.Text & "|" & d.NameText.Text
                                                        ' Register with no licence text gives the first
                                                        ' message; with text it is still refused, since this
                                                        ' copy is an evaluation.
                                                        d.RegisterButton.PerformClick()
                                                        d.licenseText.Text = "MIVIREX-9999-9999"
                                                        d.RegisterButton.PerformClick()
                                                    End Sub)
        Assert.Equal("Evaluation|Evaluation", shown)
        Assert.Equal({"Please enter license on the right.", "Evaluation copy does not need to register."}, Ui.Messages)
    End Sub
End Class
