''' <summary>The engine as a hosted control: compressed rules in and out, and its IObjectSafety answers.</summary>
Public Class HostTests
    <Fact>
    Public Sub CompressedRulesAreConsultedAndHandedBackUnchanged()
        Ui.Watch()
        ' The appended comment holds non-ASCII characters, so the compressed round trip must keep
        ' them exactly.
        Dim rules = File.ReadAllText(Kb.Example) & "<comm>Blätter – ñ 植物</comm>"
        Dim inf As New inference.engine
        Dim page As New Form
        page.Controls.Add(inf)
        page.Show()
        ' Unlike Kb.Load, which passes True, the engine is set up as a hosted control. The rules
        ' are then handed in compressed rather than as plain text.
        inf.setPcversion(False)
        inf.setRules("ges!learn#06", "plants", False, inference.sRTFModule1.RTFCompress(rules))
        inf.changeMode(1, 1)
        Assert.Equal("Plant care", inf.consultControl.HeadingText.Text)
        Dim conclusions = Kb.Consult(inf, New Dictionary(Of String, String) From {
            {"leaves", "yellow"}, {"watering", "daily"}, {"height", "100"}, {"pot", "20"}})
        Assert.Contains("advice=water less CNF=90", conclusions)

        ' Switching to mode 2 brings up the edit control, so both of the engine's getters below
        ' have rules to hand back.
        inf.changeMode(2, 1)
        ' Both results must decompress to the exact input, including the appended comment.
        Assert.Equal(rules, inference.sRTFModule1.RTFDecompress(inf.getCRulesString()))
        Assert.Equal(rules, inference.sRTFModule1.RTFDecompress(inf.editControl.getCompressedRules()))
    End Sub

    <Fact>
    Public Sub ObjectSafetyAnswersForTheNamedInterfaces()
        Dim safety As inference.IObjectSafety = New inference.engine
        Dim supported, enabled As Integer
        ' The dispatch interfaces report enabled option 1 and accept 1 back.
        For Each iid In {inference.engine.IID_IDispatch, inference.engine.IID_IDispatchEx}
            Assert.Equal(0, safety.GetInterfaceSafetyOptions(New Guid(iid), supported, enabled))
            Assert.Equal(1, enabled)
            Assert.Equal(0, safety.SetInterfaceSafetyOptions(New Guid(iid), 1, 1))
        Next
        ' The persistence interfaces report enabled option 2 and accept 2 back.
        For Each iid In {inference.engine.IID_IPersistStorage, inference.engine.IID_IPersistStream, inference.engine.IID_IPersistPropertyBag}
            Assert.Equal(0, safety.GetInterfaceSafetyOptions(New Guid(iid), supported, enabled))
            Assert.Equal(2, enabled)
            Assert.Equal(0, safety.SetInterfaceSafetyOptions(New Guid(iid), 2, 2))
        Next
        ' The supported options hold the value from the last Get call in the loop, 3.
        Assert.Equal(3, supported)
        ' An unknown interface id is refused with E_NOINTERFACE, both when reading and when
        ' setting options.
        Assert.Equal(inference.engine.E_NOINTERFACE, safety.GetInterfaceSafetyOptions(Guid.NewGuid(), supported, enabled))
        Assert.Equal(inference.engine.E_NOINTERFACE, safety.SetInterfaceSafetyOptions(Guid.NewGuid(), 1, 1))
    End Sub
End Class
