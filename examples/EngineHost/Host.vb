''' <summary>
''' Example host: plays the part of the web page that hosts the inference engine (absent here).
''' It hands the engine a knowledge base compressed as the page does, shows the consult view and
''' writes to the console the compressed rules that the engine hands back.
''' Usage: EngineHost.exe file.grules
''' </summary>
Module Host
    <STAThread()>
    Sub Main(ByVal args() As String)
        Dim page As New Form With {.Text = "Engine host", .Width = 900, .Height = 600}
        Dim inf As New inference.engine
        page.Controls.Add(inf)
        AddHandler page.Shown, Sub()
                                   inf.setPcversion(False)
                                   inf.setRules("ges!learn#06", Path.GetFileNameWithoutExtension(args(0)), False, inference.sRTFModule1.RTFCompress(File.ReadAllText(args(0))))
                                   inf.changeMode(1, 1)
                                   inf.changeMode(2, 1)
                                   Console.WriteLine(inf.getCRulesString())
                                   inf.changeMode(1, 1)
                               End Sub
        Application.Run(page)
    End Sub
End Module
