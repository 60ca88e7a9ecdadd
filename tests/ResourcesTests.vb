Imports System.Reflection

Public Class ResourcesTests

    <Fact>
    Public Sub EveryTextHasItsEnglishValueInTheShapeTheCodeCutsItTo()
        Dim texts As Type = GetType(EasyMediaSelection.Form1).Assembly.GetType("EasyMediaSelection.My.Resources.WorldTexts")
        ' Only String properties are counted, so the check for 760 texts leaves out the resource
        ' manager and culture properties that a resources class also has.
        Dim props = texts.GetProperties(BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).Where(Function(p) p.PropertyType Is GetType(String)).ToList
        Assert.Equal(760, props.Count)
        Assert.All(props, Sub(p) Assert.False(String.IsNullOrWhiteSpace(CStr(p.GetValue(Nothing))), p.Name))
        Dim text = Function(name As String) CStr(texts.GetProperty(name, BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing))
        ' The three spot checks pin the shapes some texts must keep: a trailing underscore,
        ' exactly one underscore, and an ampersand where the property name has an underscore.
        Assert.EndsWith("_", text("wttUcAllFiles_"))
        Assert.Equal(2, text("wttUcHidden_file").Split("_"c).Length)
        Assert.Equal("Wea&k", text("wttdUcWea_k"))
    End Sub

End Class
