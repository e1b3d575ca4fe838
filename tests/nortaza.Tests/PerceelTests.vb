''' <summary>
''' Parcels and their occupants as Tenants.Binding fills them from the API's rows.
''' </summary>
Public Class PerceelTests

    ''' <summary>
    ''' Builds an occupant as the binding would fill it from an API row. The status is cast straight
    ''' to MutatieType, so a test can pass any raw number, including 2. The default of -1 matches
    ''' the "none" status the web API gives a row that was never changed.
    ''' </summary>
    Private Shared Function Bewoner(naam As String, vanaf As Date?, tot As Date?, Optional code As String = "C1", Optional status As Integer = -1) As PerceelBewoner
        Return New PerceelBewoner With {.Code = code, .Naam = naam, .Vanaf = vanaf, .Tot = tot, .MutatieStatus = CType(status, PerceelBewoner.MutatieType)}
    End Function

    <Fact>
    Public Sub NamesFollowTheBlankCapitalsAndVacancyRules()
        ' A blank name is expected to show as "-". An all-capitals name is expected in title case,
        ' but a mixed-case name such as "J. de Vries" must come through untouched, so its
        ' lowercase "de" survives.
        Assert.Equal("-", Bewoner("   ", Today, Nothing).Naam)
        Assert.Equal("J. Jansen", Bewoner("J. JANSEN", Today, Nothing).Naam)
        Assert.Equal("J. de Vries", Bewoner("J. de Vries", Today, Nothing).Naam)
        ' Each vacancy word, in any letter case, is expected to become the fixed text and set
        ' Leegstand.
        For Each vacant In {"Leegstand", "onbewoond", "Onbekend", "leeg", "Niet actief"}
            Dim b = Bewoner(vacant, Today, Nothing)
            Assert.Equal("perceel staat leeg", b.Naam)
            Assert.True(b.Leegstand, vacant)
        Next
        ' Leegstand must follow the current name rather than stay as first set. Renaming a vacant
        ' parcel to a person clears it.
        Dim renamed = Bewoner("Leegstand", Today, Nothing)
        renamed.Naam = "P. Smit"
        Assert.False(renamed.Leegstand)
    End Sub

    <Fact>
    Public Sub OccupantsAreCurrentFuturePastOrUnknown()
        ' The rows are: past ends yesterday, current has the end date 1 January of year 1, and
        ' future starts tomorrow. The next assert shows that year-1 date is read as "no end date".
        Dim past = Bewoner("Oud", Today.AddYears(-3), Today.AddDays(-1), "OLD")
        Dim current = Bewoner("Nu", Today.AddYears(-1), New Date(1, 1, 1), "NOW")
        Dim future = Bewoner("Straks", Today.AddDays(1), Nothing, "NEW")
        Assert.False(current.Tot.HasValue)
        Assert.Equal(PerceelBewoner.BewonerType.OudBewoner, past.BType)
        Assert.Equal(PerceelBewoner.BewonerType.HuidigeBewoner, current.BType)
        Assert.Equal(PerceelBewoner.BewonerType.ToekomstigeBewoner, future.BType)
        ' Without a start date, the occupant's kind cannot be told and is expected to be Onbekend.
        Assert.Equal(PerceelBewoner.BewonerType.Onbekend, Bewoner("?", Nothing, Nothing).BType)
        Assert.Equal("Uw code: NOW", current.UwCode)

        ' The current occupant sits between the past and future ones. HuidigeBewoner must find it
        ' by its dates, not by taking the first or last row.
        Dim perceel As New ObjectPerceel With {.Postcode = "1011AB", .Huisnummer = "2", .Bewoners = New List(Of PerceelBewoner) From {past, current, future}}
        Assert.Same(current, perceel.HuidigeBewoner)
        Assert.Equal("NOW", perceel.HuidigeCode)
        ' With nobody current, HuidigeBewoner is expected to be Nothing while HuidigeCode gives an
        ' empty string, not Nothing.
        perceel.Bewoners.Remove(current)
        Assert.Null(perceel.HuidigeBewoner)
        Assert.Equal("", perceel.HuidigeCode)
    End Sub

    <Fact>
    Public Sub MutatieStrFollowsTheStatus()
        ' Statuses 0 (queued) and 1 (in process) share one text. Status 2, which the API does not
        ' list, is expected to give no text, like -1.
        Dim texts = {-1, 0, 1, 3, 4, 2}.Select(Function(s) Bewoner("A", Today, Nothing, status:=s).MutatieStr)
        Assert.Equal({"", "Mutatie wordt verwerkt.", "Mutatie wordt verwerkt.", "Mutatie wacht op meterstanden.", "Mutatie in de wacht.", ""}, texts)
    End Sub

End Class
