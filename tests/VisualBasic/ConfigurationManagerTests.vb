' Exercises the layered settings store. A base XmlDocument goes to the constructor, and each
' AddSettingLayer or AddEmptySettingLayer stacks a later layer whose values win. Include elements
' pull in other files, and SaveUserSettings writes only the top layer. Each test works in its own
' temporary directory, which Dispose deletes. The last test reads settings from an application
' config in a separate application domain.
Imports System.Xml
Imports LayeredSettings = RenroTia.ConfigurationManager.ConfigurationManager

Public Class ConfigurationManagerTests
    Implements IDisposable

    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "cm" & Guid.NewGuid().ToString("N"))).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    Private Function Write(name As String, xml As String) As String
        Dim f = Path.Combine(dir, name)
        File.WriteAllText(f, xml)
        Return f
    End Function

    Private Shared Function Doc(xml As String) As XmlDocument
        Dim d As New XmlDocument
        d.LoadXml(xml)
        Return d
    End Function

    <Fact>
    Public Sub LayersAndIncludesMerge()
        Dim alt = Write("alt.xml", "<x><keep>k</keep><drop>d</drop></x>")
        Dim more = Write("more.xml", "<y><b>2</b><m>one</m></y>")
        ' The first include names a missing file, so its alternate is loaded and the xpath keeps
        ' only /x/keep. The second include merges all of the children of more.xml.
        Dim baseFile = Write("base.xml", "<s><a>1</a><m>zero</m>" &
            "<include file=""" & Path.Combine(dir, "missing.xml") & """ alternatefile=""" & alt & """ xpath=""/x/keep""/>" &
            "<include file=""" & more & """/></s>")
        Dim c As New LayeredSettings(Doc("<s><a>0</a><c>3</c></s>"))
        c.AddSettingLayer(baseFile)
        c.AddSettingLayer(Write("user.xml", "<s><a>9</a></s>"))
        ' a is 0 in the base document, 1 in base.xml and 9 in user.xml. The last layer added wins,
        ' giving 9, while c, set only in the base, stays 3.
        Assert.Equal("9", c.GetOption("a"))
        Assert.Equal("3", c.GetOption("c"))
        Assert.Equal("k", c.GetOption("keep"))
        Assert.False(c.OptionSpecified("drop"))
        Assert.False(c.OptionSpecified("include"))
        Assert.Equal("2", c.GetOption("b"))
        ' m comes from base.xml and from its include, so both values are returned in document
        ' order.
        Assert.Equal({"zero", "one"}, c.GetMultiStringOption("m"))
    End Sub

    <Theory>
    <InlineData("<include/>", "no ""file"" attribute")>
    <InlineData("<include file=""/no/a.xml"" alternatefile=""/no/b.xml""/>", "Failed to load alternate file ""/no/b.xml""")>
    Public Sub BadIncludeThrows(include As String, message As String)
        Dim ex = Assert.Throws(Of Exception)(Function() New LayeredSettings(Doc("<s>" & include & "</s>")))
        Assert.Contains(message, ex.Message)
    End Sub

    <Fact>
    Public Sub TypedGettersReadWhatSetterWrites()
        ' Passing the document element instead of the document works the same way.
        Dim c As New LayeredSettings(Doc("<s><on>true</on><n>12</n><bad>x</bad><m>a</m><m>b</m></s>").DocumentElement)
        Assert.True(c.GetBooleanOption("on", False))
        Assert.Equal(12L, c.GetLongOption("n", 0))
        ' An unparsable value falls back to the given default rather than throwing.
        Assert.Equal(7L, c.GetLongOption("bad", 7))
        Assert.False(c.GetBooleanOption("bad", False))
        Assert.Equal("def", c.GetStringOption("none", "def"))
        Assert.Equal({"a", "b"}, c.GetMultiStringOption("m"))
        ' A slash path creates nested elements, as the saved file in the next test shows.
        c.SetOption("ui/ratio", 1.5)
        c.SetOption("ui/shown", False)
        Assert.Equal(1.5, c.GetDoubleOption("ui/ratio", 0))
        Assert.False(c.GetBooleanOption("ui/shown", True))
    End Sub

    <Fact>
    Public Sub SaveUserSettingsWritesOnlyTheTopLayer()
        Dim c As New LayeredSettings(Doc("<s><a>1</a><w>5</w></s>"))
        ' The empty top layer with root s takes every SetOption. The saved file therefore holds
        ' width and w but not a, which is only in the base.
        c.AddEmptySettingLayer("s")
        c.SetOption("ui/width", 300L)
        c.SetOption("w", 6L)
        Dim f = Path.Combine(dir, "user.config")
        c.SaveUserSettings(f)
        Dim again As New LayeredSettings(Doc("<s><a>1</a><w>5</w></s>"))
        again.AddSettingLayer(f)
        Assert.Equal(300L, again.GetLongOption("ui/width", 0))
        Assert.Equal(6L, again.GetLongOption("w", 0))
        ' The file has no XML declaration and nests width inside ui.
        Assert.Equal("<s><ui><width>300</width></ui><w>6</w></s>", File.ReadAllText(f))
    End Sub

    ' Runs in an application domain whose .config declares the section with the library's handler.
    Private Shared Sub ReadAppConfig()
        Dim c As New LayeredSettings("TestSettings")
        AppDomain.CurrentDomain.SetData("server", c.GetOption("server"))
        AppDomain.CurrentDomain.SetData("retries", RenroTia.ConfigurationManager.AppSettings.GetLongOption("Retries", 0))
    End Sub

    <Fact>
    Public Sub SectionHandlerAndAppSettingsReadTheAppConfig()
        ' ApplicationBase points at the library's folder so that the new domain can load it.
        ' CodeBase is a URI, hence the use of LocalPath.
        Dim setup As New AppDomainSetup With {
            .ApplicationBase = Path.GetDirectoryName(New Uri(GetType(LayeredSettings).Assembly.CodeBase).LocalPath),
            .ConfigurationFile = Write("app.config",
                "<configuration><configSections><section name=""TestSettings"" type=""RenroTia.ConfigurationManager.ConfigurationManagerSectionHandler, RenroTia.ConfigurationManager""/></configSections>" &
                "<appSettings><add key=""Retries"" value=""3""/></appSettings><TestSettings><server>alpha</server></TestSettings></configuration>")}
        Dim domain = AppDomain.CreateDomain("config", Nothing, setup)
        Try
            ' The callback is Shared because it runs in the other domain, and its results come
            ' back through SetData and GetData. The "3" from appSettings arrives as 3L.
            domain.DoCallBack(AddressOf ReadAppConfig)
            Assert.Equal("alpha", domain.GetData("server"))
            Assert.Equal(3L, domain.GetData("retries"))
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub
End Class
