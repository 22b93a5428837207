''' <summary>The parser, inference and formula rules that consultations rest on.</summary>
Public Class RuleTests
    ''' <summary>
    ''' Consecutive arguments pair up as key and value, and a repeated key keeps its last value. An
    ''' odd count makes the last key read past the array and throw.
    ''' </summary>
    Private Shared Function Answers(ByVal ParamArray pairs() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            d(pairs(i)) = pairs(i + 1)
        Next
        Return d
    End Function

    ''' <summary>
    ''' Rules("a", "b") gives "&lt;goal&gt;r&lt;/goal&gt;&lt;rule&gt;" LF "a" LF "b" LF
    ''' "&lt;/rule&gt;" LF, so every test concludes the attribute r.
    ''' </summary>
    Private Shared Function Rules(ByVal ParamArray lines() As String) As String
        Return "<goal>r</goal><rule>" & vbLf & String.Join(vbLf, lines) & vbLf & "</rule>" & vbLf
    End Function

    <Fact>
    Public Sub ParserReportsABrokenRuleAndTheEvaluationLimit()
        Ui.Watch()
        ' The missing "then" yields a parse error and an ignore question. Ui.Watch answers it No,
        ' so switching to consult mode fails.
        Dim inf = Kb.Load(Rules("<R> r1: if x = 1 r = a"))
        Assert.Contains("Error in rule: 1:r1:. ' then ' expected. ", Ui.Messages)
        Assert.Contains("There is error in the rules. Ignore? (Y/N)", Ui.Messages)
        Assert.False(inf.changeMode(1, 1))

        Ui.Watch()
        ' "0/10/0" is not accepted as a list of numeric choices.
        Kb.Load(Rules("<R> r1: if x = 1 then r = a") & "<vari><v>x <p>numeric 0/10/0</vari>")
        Assert.Contains("Error:Numeric choices expected for :Variable:1:x", Ui.Messages)

        ' Thirty rules load without any message, but a thirty-first triggers the evaluation limit.
        Dim thirty = Enumerable.Range(1, 30).Select(Function(i) "<R> r" & i & ": if x = " & i & " then r = v" & i).ToArray()
        Ui.Watch()
        Kb.Load(Rules(thirty) & "<vari><v>x <p>numeric 1,2</vari>")
        Assert.Empty(Ui.Messages)
        Kb.Load(Rules(thirty.Concat({"<R> r31: if x = 31 then r = v31"}).ToArray()))
        Assert.Contains("Evaluation Copy. Max. number of rules = 30", Ui.Messages)
    End Sub

    <Fact>
    Public Sub PremiseNamingAnotherAttributeMakesItNumeric()
        Ui.Watch()
        ' Naming $limit in a premise registers LIMIT as a numeric attribute, while a name made of
        ' digits is refused.
        Kb.Load(Rules("<R> r1: if x > $limit then r = a"))
        Dim limit As inference.Classes.attribute = inference.Module1.attributeTable("LIMIT")
        Assert.Equal(CInt(inference.dataType.number), limit.valueType)
        Kb.Load(Rules("<R> r1: if x > $5 then r = a"))
        Assert.Contains(Ui.Messages, Function(m) m.Contains("Attribute Name must not be numeric"))
    End Sub

    <Fact>
    Public Sub TwoRulesForOneConclusionCombineTheirCnf()
        Ui.Watch()
        ' In Complete mode both rules fire. The factors combine as 60 + 50 × (1 − 0.6) = 80.
        Dim inf = Kb.Load(Rules("<R> r1: if x = 1 then r = yes <p>cnf 60", "<R> r2: if y = 1 then r = yes <p>cnf 50") & "<vari><v>x <p>discrete 1,2<v>y <p>discrete 1,2</vari>")
        inf.consultControl.CompleteCombo.SelectedItem = "Complete"
        Assert.Contains("r=yes CNF=80", Kb.Consult(inf, Answers("x", "1", "y", "1")))
    End Sub

    <Fact>
    Public Sub QuickConsultationGoesOnUntilAConclusionReachesTheMinimumCnf()
        Ui.Watch()
        ' The default quick mode keeps asking after r = low at 20, until r2 gives high at 90.
        Dim inf = Kb.Load(Rules("<R> r1: if x = 1 then r = low <p>cnf 20", "<R> r2: if y = 1 then r = high <p>cnf 90") & "<vari><v>x <p>discrete 1,2<v>y <p>discrete 1,2</vari>")
        Dim conclusions = Kb.Consult(inf, Answers("x", "1", "y", "1"))
        Assert.Contains("r=high CNF=90", conclusions)
    End Sub

    <Fact>
    Public Sub FormulasComputeFromAnswers()
        Ui.Watch()
        ' With a = 4, [4 + 2] × 3 = 18, so r1 holds.
        Dim inf = Kb.Load(Rules("<R> r1: if w = 18 then r = ok") & "<form><f>w = [a + 2] * 3</form><vari><v>a <p>numeric 4,5</vari>")
        Assert.Contains("r=ok", Kb.Consult(inf, Answers("a", "4")))

        ' Between points 0/0 and 10/1, x = 8 must give more than 0.5, for example 0.8 on a
        ' straight line. The reversed points below give low.
        inf = Kb.Load(Rules("<R> r1: if g > 0.5 then r = high", "<R> r2: if g <= 0.5 then r = low") & "<form><f>g = x {0/0, 10/1}</form><vari><v>x <p>numeric 2,8</vari>")
        Assert.Contains("r=high", Kb.Consult(inf, Answers("x", "8")))

        ' Without spaces, [a-2] must still parse as subtraction: 8 − 2 = 6, and 6 × 3 = 18.
        inf = Kb.Load(Rules("<R> r1: if w = 18 then r = ok") & "<form><f>w = [a-2] * 3</form><vari><v>a <p>numeric 8,9</vari>")
        Assert.Contains("r=ok", Kb.Consult(inf, Answers("a", "8")))

        inf = Kb.Load(Rules("<R> r1: if g > 0.5 then r = high", "<R> r2: if g <= 0.5 then r = low") & "<form><f>g = x {0/1, 10/0}</form><vari><v>x <p>numeric 2,8</vari>")
        Assert.Contains("r=low", Kb.Consult(inf, Answers("x", "8")))

        ' The answers 12 and 5 must give z below 1.
        inf = Kb.Load(Rules("<R> r1: if z < 1 then r = near", "<R> r2: if z >= 1 then r = far") & "<form><f>z := {a/10/4, b/5/1}</form><vari><v>a <p>numeric 12,2<v>b <p>numeric 5,6</vari>")
        Assert.Contains("r=near", Kb.Consult(inf, Answers("a", "12", "b", "5")))

        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' The German culture uses a comma as decimal separator, yet 5 / 2 + 1 = 3.5 must still
        ' match the rule's "3.5". The Finally block restores the culture for later tests.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            inf = Kb.Load(Rules("<R> r1: if w = 3.5 then r = ok") & "<form><f>w = a / 2 + 1</form><vari><v>a <p>numeric 5,6</vari>")
            Assert.Contains("r=ok", Kb.Consult(inf, Answers("a", "5")))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try

        ' Braced premises are computed in place: 8 × 2 = 16 is big and 2 × 2 = 4 is small. Each
        ' consultation gets a freshly loaded engine.
        Dim inline = Rules("<R> r1: if {x * 2} > 10 then r = big", "<R> r2: if {x * 2} <= 10 then r = small") & "<vari><v>x <p>numeric 2,8</vari>"
        Assert.Contains("r=big", Kb.Consult(Kb.Load(inline), Answers("x", "8")))
        Assert.Contains("r=small", Kb.Consult(Kb.Load(inline), Answers("x", "2")))
        ' No message mentioning updateFacts may appear anywhere in this test.
        Assert.DoesNotContain(Ui.Messages, Function(m) m.Contains("updateFacts"))
    End Sub

    <Fact>
    Public Sub EachDefinedFactKeepsTheCnfOfItsOwnRow()
        Ui.Watch()
        Dim inf = Kb.Load(Rules("<R> r1: if season = summer then r = hot", "<R> r2: if wind = low then r = calm") &
                          "<defi><D>season = summer <p> cnf 80<D>wind = low</defi>")
        inf.consultControl.CompleteCombo.SelectedItem = "Complete"
        ' Splitting on LF makes Contains compare whole lines, so "r=calm" must appear without any
        ' CNF suffix.
        Dim conclusions = Kb.Consult(inf, Answers()).Split(CChar(vbLf))
        Assert.Contains("r=hot CNF=80", conclusions)
        Assert.Contains("r=calm", conclusions)
    End Sub

    <Fact>
    Public Sub ChangingAnEarlierAnswerKeepsTheDefinedFacts()
        Ui.Watch()
        ' The first answer x = 1 is then changed to 2. r1 must still find season = summer from the
        ' defined facts.
        Dim inf = Kb.Load(Rules("<R> r1: if x = 2 and season = summer then r = hot", "<R> r2: if x = 1 and y = 1 and season = summer then r = warm") &
                          "<vari><v>x <p>discrete 1,2<v>y <p>discrete 1,2</vari><defi><D>season = summer</defi>")
        Dim c = inf.consultControl
        c.startButton.PerformClick()
        Kb.Answer(Answers("x", "1"))
        c.answerButton.PerformClick()
        Kb.Answer(Answers("x", "2", "y", "1"))
        c.answerButton.PerformClick()
        Assert.Contains("r=hot", Kb.Conclusions(inf))
    End Sub
End Class
