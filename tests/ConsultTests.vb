''' <summary>
''' Drives the consult side of the program from both ends: InferenceForm logs the end user in and
''' returns the shared inference form, whose openFiles and getRules load a base into the engine held
''' first in Panel1, while Kb.Load and Kb.Consult work on an engine directly. Yellow is the one set
''' of answers behind every consultation, and the expected conclusions are matched as text that
''' carries the CNF value. Outcomes the program reports are checked through Ui.Messages.
''' </summary>
Public Class ConsultTests
    ''' <summary>
    ''' Answers to the example base's questions; with them both advice=water less CNF=90 and
    ''' support=stake CNF=75 are expected.
    ''' </summary>
    Private Shared ReadOnly Yellow As New Dictionary(Of String, String) From {
        {"leaves", "yellow"}, {"watering", "daily"}, {"pests", "none"}, {"height", "100"}, {"pot", "20"}, {"sun", "3"}}

    Private Shared Function InferenceForm() As JalneTec.startInferenceForm
        Ui.Start()
        LoginTests.LogIn("Mivirex", "Mivirex")
        Return My.MyProject.Forms.startInferenceForm
    End Function

    <Fact>
    Public Sub GetKnowledgeLoadsTheExample()
        Dim form = InferenceForm()
        form.openFiles(Kb.Example)
        Dim inf As inference.engine = form.Panel1.Controls(0)
        Assert.Equal("plants", JalneTec.Module1.headingString)
        Assert.Equal("Plant care", inf.consultControl.HeadingText.Text)
        ' The objective combo is expected to list "All" ahead of the base's own objectives.
        Assert.Equal(New Object() {"All", "advice", "support"}, inf.consultControl.objectiveCombo.Items.Cast(Of Object)().ToArray())
        Assert.True(inf.consultControl.readmeButton.Visible)
        ' Same folder, wrong extension: the load is refused with an "Invalid file name" message.
        form.openFiles(Kb.Example.Replace("plants.grules", "care.txt"))
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Invalid file name"))
    End Sub

    <Fact>
    Public Sub FileReferencesAreFoundForABaseChosenInMonosFileDialog()
        Dim form = InferenceForm()
        ' The path mixes a backslash and a forward slash, and the Ref: button must still find
        ' care.txt beside the base from it.
        form.openFiles(Application.StartupPath & "\MivirexFiles/plants.grules")
        Dim inf As inference.engine = form.Panel1.Controls(0)
        Assert.Contains("advice=water less CNF=90", Kb.Consult(inf, Yellow))
        Dim ref As Button = inf.consultControl.conclusionPanel.Controls.OfType(Of Button)().First(Function(b) b.Text.StartsWith("Ref:"))
        ref.PerformClick()
        Assert.DoesNotContain(Ui.Messages, Function(m) m.EndsWith("not found."))
        ' The first control of the explain panel is expected to show care.txt's full text.
        Assert.Equal(File.ReadAllText(Application.StartupPath & "/MivirexFiles/care.txt"), inf.consultControl.explainPanel.Controls(0).Text)
    End Sub

    <Fact>
    Public Sub PreselectedFilesAreOfferedAndLoaded()
        Dim form = InferenceForm()
        JalneTec.Module1.currentUser.preselect = True
        JalneTec.Module1.currentUser.preselection = ""
        form.getRules.PerformClick()
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("No selection available."))

        ' Two entries joined by ChrW(30); the second names a file that does not exist.
        JalneTec.Module1.currentUser.preselection = Kb.Example & ChrW(30) & Kb.Example & "x"
        Dim offered As New List(Of String)
        Ui.Watch(DialogResult.OK, Sub(f)
                                      Dim list As JalneTec.preselectedFilesForm = f
                                      offered = list.knowledgeList.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToList()
                                      ' The missing file is chosen first, giving the "File does
                                      ' not exist" message, and the real one then loads.
                                      list.knowledgeList.SelectedIndex = 1
                                      list.enterButton.PerformClick()
                                      list.knowledgeList.SelectedIndex = 0
                                      list.enterButton.PerformClick()
                                  End Sub)
        form.getRules.PerformClick()
        ' The list offers file names only, not the full paths.
        Assert.Equal({"plants.grules", "plants.grulesx"}, offered)
        Assert.Contains("File does not exist. Inform Knowledge Engineer. / Admin to update.", Ui.Messages)
        Assert.Equal("plants", JalneTec.Module1.headingString)
        Ui.DisposeDialogs()
    End Sub

    <Fact>
    Public Sub ConsultationReachesTheConclusionsBackwardAndForward()
        Ui.Watch()
        Dim inf = Kb.Load(File.ReadAllText(Kb.Example))
        Dim backward = Kb.Consult(inf, Yellow)
        Assert.Contains("advice=water less CNF=90", backward)
        Assert.Contains("support=stake CNF=75", backward)
        ' Forward chaining must reach the same two conclusions with the same CNF values.
        Dim forward = Kb.Consult(inf, Yellow, forward:=True)
        Assert.Contains("advice=water less CNF=90", forward)
        Assert.Contains("support=stake CNF=75", forward)
    End Sub

    <Fact>
    Public Sub QuestionsAreShownInAVisibleColour()
        Ui.Watch()
        Dim inf = Kb.Load(File.ReadAllText(Kb.Example))
        inf.consultControl.startButton.PerformClick()
        Dim asked = inference.Module1.attributeTable.Values.Cast(Of inference.Classes.attribute)().Where(Function(a) a.questionLabel.Parent IsNot Nothing).ToList()
        Assert.NotEmpty(asked)
        ' An alpha of 255 means fully opaque, so no question label may be drawn in a transparent
        ' colour.
        Assert.All(asked, Sub(a) Assert.Equal(255, a.questionLabel.ForeColor.A))
    End Sub
End Class
