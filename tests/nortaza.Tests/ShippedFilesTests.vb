''' <summary>
''' What the JSON tab and the Nota's tab need beside the code: the code samples, one sub-tab per
''' request, and the bill picture in the exe.
''' </summary>
Public Class ShippedFilesTests

    Private Shared ReadOnly Source As String = FindSource()

    ''' <summary>
    ''' Climbs from the test output folder through parent folders until the one holding
    ''' nortaza.slnx, then points at the program's source folder.
    ''' </summary>
    Private Shared Function FindSource() As String
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "nortaza.slnx"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(folder, "nortazanlwebapidevkit", "src")
    End Function

    <Fact>
    Public Sub JsonTabHasASubTabAndCodeSamplesForEachRequest()
        Dim sharedCode = File.ReadAllText(Path.Combine(Source, "Shared.vb"))
        ' Assert.Equal compares sequences, so the TabItem headers must name the same requests in
        ' the same order as the Requests.Add calls.
        Dim keys = Regex.Matches(sharedCode, "Requests\.Add\(""(\w+)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value)
        Dim headers = XDocument.Load(Path.Combine(Source, "tabJson.xaml")).Descendants.Where(Function(e) e.Name.LocalName = "TabItem").Select(Function(e) e.Attribute("Header").Value)
        Assert.Equal(keys, headers)

        ' Each sample named in a GetSources call is checked once. Its XML beside the test output
        ' must have at least one paragraph, and every paragraph needs a header and at least one
        ' run.
        For Each sample In Regex.Matches(sharedCode, "GetSources\(""(\w+)""\)").Cast(Of Match).Select(Function(m) m.Groups(1).Value).Distinct
            ' The program reads them beside its exe, as GetSources does.
            Dim paragraphs = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sources", sample & ".xml")).Elements("paragraph").ToList
            Assert.NotEmpty(paragraphs)
            Assert.All(paragraphs, Sub(p)
                                       Assert.NotNull(p.Attribute("header"))
                                       Assert.NotEmpty(p.Elements("run"))
                                   End Sub)
        Next
    End Sub

    <Fact>
    Public Sub BillPictureIsAResourceOfTheExe()
        ' Single demands exactly one Image in the tab. WPF stores resource names in lowercase in
        ' the .g.resources stream, so the Source is lowercased before it is looked up.
        Dim image = XDocument.Load(Path.Combine(Source, "TabNotas.xaml")).Descendants.Single(Function(e) e.Name.LocalName = "Image")
        Dim program = GetType(SharedTools).Assembly
        Using reader As New ResourceReader(program.GetManifestResourceStream(program.GetName.Name & ".g.resources"))
            Dim names = reader.Cast(Of DictionaryEntry).Select(Function(r) CStr(r.Key))
            Assert.Contains(image.Attribute("Source").Value.ToLowerInvariant, names)
        End Using
    End Sub

End Class
