''' <summary>
''' The shared rules the wizard, the data view header, the object tab and the JSON tab rest on.
''' </summary>
Public Class SharedToolsTests

    <Fact>
    Public Sub MailPageTakesOnlyAddressesTheRuleAccepts()
        ' The accepted form is all lowercase: the same address with capitals is rejected, as are
        ' text without an @ and the empty string.
        Assert.True(SharedTools.IsEmail("jan.jansen@woonstede.nl"))
        Assert.False(SharedTools.IsEmail(""))
        Assert.False(SharedTools.IsEmail("jan.jansen.woonstede.nl"))
        Assert.False(SharedTools.IsEmail("Jan.Jansen@Woonstede.nl"))
    End Sub

    <Fact>
    Public Sub StripCityDropsThePostcodeAndTitleCasesTheCity()
        ' Only text that starts with a postcode is title-cased after the postcode is dropped.
        ' Without a postcode, the city is expected in plain lowercase instead.
        Assert.Equal("Den Haag", SharedTools.StripCity("2511 AB DEN HAAG"))
        Assert.Equal("den haag", SharedTools.StripCity("DEN HAAG"))
    End Sub

    <Fact>
    Public Sub ParseStreetsGivesOneLinePerStreetThenTheCity()
        Dim streets As New List(Of mPropStreet) From {
            New mPropStreet With {.Street = "Havenstraat", .HomeNrLow = 2, .HomeNrHigh = 6},
            New mPropStreet With {.Street = "Kadeweg", .HomeNrLow = 1, .HomeNrHigh = 3}}
        ' Each street becomes "name low - high" on its own line, and the city follows last,
        ' unchanged in case.
        Assert.Equal(String.Join(Environment.NewLine, "Havenstraat 2 - 6", "Kadeweg 1 - 3", "AMSTERDAM"), SharedTools.ParseStreets(streets, "AMSTERDAM"))
    End Sub

    <Fact>
    Public Sub FormatJsonIndentsJsonAndLeavesOtherTextAsItIs()
        Dim formatted = SharedTools.FormatJson("{""ex"":null,""Debtors"":[{""Number"":1}]}")
        ' The expected text is Json.NET's own indented output, with two spaces per level. Text
        ' that is not JSON, such as the masked login line, must come back unchanged rather than
        ' throw.
        Assert.Equal(JsonConvert.SerializeObject(JsonConvert.DeserializeObject("{""ex"":null,""Debtors"":[{""Number"":1}]}"), Formatting.Indented), formatted)
        Assert.Contains(Environment.NewLine & "  ""Debtors"": [", formatted)
        Assert.Equal("(Username=jan,PWord=++++++++)", SharedTools.FormatJson("(Username=jan,PWord=++++++++)"))
    End Sub

    <Fact>
    Public Sub UnixTimeRoundTripsAndNothingIsZero()
        Dim moment As New Date(2024, 6, 30, 13, 45, 10)
        ' The date is taken as UTC. 1 January 2024 is 1704067200, plus 181 days (15638400) gives
        ' 1719705600 for 30 June, plus 13:45:10 (49510 s) gives 1719755110. A Nothing date gives
        ' 0, not a negative count.
        Assert.Equal(1719755110.0, SharedTools.Date2Unix(moment))
        Assert.Equal(moment, SharedTools.Unix2Date(SharedTools.Date2Unix(moment)))
        Assert.Equal(0.0, SharedTools.Date2Unix(Nothing))
    End Sub

End Class
