''' <summary>
''' Exercises rule editing, first end to end and then on the bare editor control. The first test
''' works on an overwritten copy of the example knowledge base. It logs in as administrator, opens
''' the copy, switches the engine to edit mode, replaces a phrase, saves, and then consults. The
''' conclusion must carry the new wording. The second test hosts the editor on a plain form and
''' reads the message texts that Ui collects. Each test resets those messages first, through
''' Ui.Start or Ui.Watch.
''' </summary>
Public Class EditTests
    <Fact>
    Public Sub AdminEditsSavesAndTheReloadedRulesHoldTheChange()
        Dim copy = Application.StartupPath & "\MivirexFiles\edited.grules"
        ' Overwriting the copy from the example each run means the replacement always starts from
        ' the unchanged text.
        File.Copy(Kb.Example, copy, True)
        Ui.Start()
        LoginTests.LogIn("MivirexAdmin", "MivirexAdmin")
        Dim form As JalneTec.startInferenceForm = My.MyProject.Forms.startInferenceForm
        form.openFiles(copy)
        Dim inf As inference.engine = form.Panel1.Controls(0)
        form.editButton.PerformClick()
        Dim edit = inf.editControl
        Assert.Equal(copy.Replace("/", "\"), edit.fileName1Text.Text)
        Assert.Contains("advice = water less", edit.ruleText.Text)

        ' Any message box shown from here on is answered Yes rather than the default No.
        Ui.Watch(DialogResult.Yes)
        edit.findText.Text = "water less"
        edit.replaceText.Text = "water sparingly"
        edit.replaceAllButton.PerformClick()
        Assert.Contains("Number of replacements: 1", Ui.Messages)
        form.saveButton.PerformClick()
        Assert.Contains("water sparingly", File.ReadAllText(copy))
        Dim conclusions = Kb.Consult(inf, New Dictionary(Of String, String) From {
            {"leaves", "yellow"}, {"watering", "daily"}, {"height", "100"}, {"pot", "20"}})
        Assert.Contains("advice=water sparingly CNF=90", conclusions)
    End Sub

    <Fact>
    Public Sub FindAndReplaceAll()
        Ui.Watch()
        Dim edit As New inference.EditRules
        Dim host As New Form
        host.Controls.Add(edit)
        host.Show()
        edit.ruleText.Text = "a b A"
        edit.findTextButton.PerformClick()
        Assert.Equal("No text to be searched entered.", Ui.Messages.Last())
        edit.findText.Text = "z"
        edit.findTextButton.PerformClick()
        Assert.Equal("No (more) match found.", Ui.Messages.Last())
        edit.findText.Text = "a"
        edit.findTextButton.PerformClick()
        ' In "a b A" the first click selects the "a" at 0 and the second selects the "A" at 4, so
        ' the search ignores case.
        edit.findTextButton.PerformClick()
        Assert.Equal(4, edit.ruleText.SelectionStart)
        edit.replaceText.Text = "c"
        edit.replaceAllButton.PerformClick()
        ' Both "a" and "A" are replaced, so the count is 2 and the text becomes "c b c".
        Assert.Equal("Number of replacements: 2", Ui.Messages.Last())
        Assert.Equal("c b c", edit.ruleText.Text)
    End Sub
End Class
