' Stand-in for the company's web API: what each call does with the data in memory.
Module Api

    Private ReadOnly BillNames As New Dictionary(Of String, String) From {{"advice", "Verhuisnota"}, {"final", "Jaarafrekening"}, {"corrected", "GecorrigeerdeNota"}}

    Private Function Errors(number As Integer, text As String) As List(Of oErr)
        Return New List(Of oErr) From {New oErr With {.errNmbr = number, .errText = text}}
    End Function

    Private Function UnknownKey() As List(Of oErr)
        Return Errors(404, "ApiKey is onbekend")
    End Function

    ''' <summary>
    ''' The account's keys, each with the first debtor it serves; Valid4U only for a caller from an
    ''' address the key is bound to.
    ''' </summary>
    Function GetKeys(request As ApiCall) As Object
        Dim answer As New KeyResponse
        Dim account = Data.Accounts.Find(Function(a) String.Equals(a.UserName, request("Username"), StringComparison.OrdinalIgnoreCase) AndAlso a.Password = request("Password"))
        If account Is Nothing Then answer.ex = Errors(401, "Gebruikersnaam of wachtwoord is onjuist") : Return answer
        For Each entry In Data.Keys.Where(Function(k) account.Keys.Contains(k.Key))
            Dim debtor = Data.Debtors.Find(Function(d) entry.Debtors.Contains(d.Number))
            answer.keys.Add(New mWebAPIKey With {
                .gkey = entry.Key,
                .Valid4U = entry.Addresses.Any(Function(a) IPAddress.Parse(a).Equals(request.Caller)),
                .Number = debtor.Number, .Name1 = debtor.Name1, .Name2 = debtor.Name2, .Adress = debtor.Adress, .ZipAndCity = debtor.ZipAndCity})
        Next
        Return answer
    End Function

    Function GetDebtors(request As ApiCall) As Object
        Dim key = Data.FindKey(request("ApiKey"))
        If key Is Nothing Then Return New DebtorResponse With {.ex = UnknownKey()}
        Return New DebtorResponse With {.Debtors = Data.Debtors.Where(Function(d) key.Debtors.Contains(d.Number)).ToList}
    End Function

    Function Properties(request As ApiCall) As Object
        Dim key = Data.FindKey(request("apikey"))
        If key Is Nothing Then Return New mvPropertiesResponse With {.ex = UnknownKey()}
        Return New mvPropertiesResponse With {.Properties = Data.PropertiesOf(key).Select(Function(p) New cProperty With {
            .Id = p.Id, .City = p.City, .Description = p.Description,
            .Streets = p.Streets.Select(Function(s) New mPropStreet With {.Street = s.Street, .HomeNrLow = s.From, .HomeNrHigh = s.To}).ToList}).ToList}
    End Function

    ''' <summary>
    ''' The boiler locations of the key's properties; an unknown key gets an empty list.
    ''' </summary>
    Function ConsumptionUnits(request As ApiCall) As Object
        Dim key = Data.FindKey(request("apikey"))
        If key Is Nothing Then Return New List(Of mBRMConsumptionUnit)
        Return Data.PropertiesOf(key).Where(Function(p) p.Boiler IsNot Nothing).Select(Function(p) New mBRMConsumptionUnit With {.PropertyNr = p.Id, .GeoLocation = p.Boiler}).ToList
    End Function

    ''' <summary>
    ''' The property's occupants, one row each, sorted by address and then start date.
    ''' </summary>
    Function NortazaTenants(request As ApiCall) As Object
        Dim key = Data.FindKey(request("Apikey"))
        If key Is Nothing Then Return New nortazaTenantsResponse With {.ex = UnknownKey()}
        Dim found = Data.PropertiesOf(key).FirstOrDefault(Function(p) p.Id.ToString = request("PropertyNr"))
        If found Is Nothing Then Return New nortazaTenantsResponse With {.ex = Errors(404, $"Object {request("PropertyNr")} is onbekend")}
        Dim answer As New nortazaTenantsResponse
        answer.TenantsNORTAZA.AddRange(
            From c In found.Parcels From o In c.Occupants
            Order By c.ZipCode, Val(c.HomeNumber), c.HomeNumber, o.Start
            Select New mCostTenantNORTAZA With {.zipcode = c.ZipCode, .homenumber = c.HomeNumber, .tenantname = o.Name, .debtorkey = o.Code, .startdate = o.Start, .enddate = o.End, .status = o.Status})
        Return answer
    End Function

    ''' <summary>
    ''' Applies each posted tenant to its parcel's current occupant: with a start date a move (and an
    ''' advice bill for the occupant who leaves), else a new name. Changed rows get status 0 (queued).
    ''' </summary>
    Function TenantVals(request As ApiCall) As Object
        Dim posted = JsonConvert.DeserializeObject(Of CostCalc)(request.Body)
        Dim key = Data.Keys.Find(Function(k) k.Key = posted.ApiKey)
        If key Is Nothing Then Return New CostResponse With {.ex = UnknownKey()}
        Dim problems As New List(Of oErr)
        For Each t In If(posted.Tenants, New List(Of mCostTenant))
            Dim parcel = Data.ParcelOf(key, t.zipcode, t.homenumber)
            Dim current = parcel?.Current()
            If current Is Nothing Then problems.AddRange(Errors(404, $"Perceel {t.zipcode} / {t.homenumber} heeft geen huidige bewoner")) : Continue For
            current.Status = 0
            If Not t.startdate.HasValue Then current.Name = t.newtenantname : Continue For
            ' A vacancy has no end date posted: it ends the day before the new occupant comes in.
            current.End = If(t.enddate, t.startdate.Value.AddDays(-1))
            parcel.Occupants.Add(New Occupant With {.Name = t.newtenantname, .Code = t.debtorkey, .Start = t.startdate, .Status = 0})
            If t.enddate.HasValue Then Data.Bills.Add(AdviceBill(parcel, current, t))
        Next
        Return New CostResponse With {.ex = If(problems.Count = 0, Nothing, problems)}
    End Function

    ''' <summary>
    ''' The leaving occupant's share of the yearly cost, for the days from the later of 1 January and
    ''' the occupant's start up to the end date, less what was paid in advance.
    ''' </summary>
    Private Function AdviceBill(parcel As Parcel, leaving As Occupant, t As mCostTenant) As StoredBill
        Dim until = t.enddate.Value
        Dim from = New Date(until.Year, 1, 1)
        If leaving.Start.Value > from Then from = leaving.Start.Value
        Dim days = Math.Max(0, (until - from).Days + 1)
        Dim yearDays = If(Date.IsLeapYear(until.Year), 366, 365)
        Dim share = Math.Round(parcel.YearlyCost * days / yearDays, 2)
        Dim prepaid = If(t.Prepaids, New List(Of mPrepaid)).Sum(Function(p) p.Amount)
        Dim other = t.miscellaneous.GetValueOrDefault
        Return New StoredBill With {
            .Kind = "advice", .ZipCode = parcel.ZipCode, .HomeNumber = parcel.HomeNumber, .DebtorKey = leaving.Code, .Mutation = until,
            .Amount = share - prepaid - other,
            .Details = New List(Of String) From {
                $"Jaarkosten perceel: {parcel.YearlyCost:N2}", $"Dagen: {days} van {yearDays} ({from:d} t/m {until:d})",
                $"Aandeel: {share:N2}", $"Voorschotten: {prepaid:N2}", $"Overige reeds betaald: {other:N2}"}}
    End Function

    ''' <summary>
    ''' The bills of the key's parcels by kind, each rendered into its factrow and document.
    ''' </summary>
    Function GetBills(request As ApiCall) As Object
        Dim key = Data.FindKey(request("Apikey"))
        If key Is Nothing Then Return New BillsResponse With {.ex = UnknownKey()}
        Dim answer As New BillsResponse
        For Each bill In Data.Bills.Where(Function(b) Data.ParcelOf(key, b.ZipCode, b.HomeNumber) IsNot Nothing)
            Dim list = If(bill.Kind = "advice", answer.adviceBills, If(bill.Kind = "final", answer.finalBills, answer.correctedBills))
            list.Add(Render(bill, Data.Bills.IndexOf(bill) + 1))
        Next
        Return answer
    End Function

    ''' <summary>
    ''' Amounts are written in the current culture, as the client reads them with CDec.
    ''' </summary>
    Private Function Render(bill As StoredBill, number As Integer) As CostcalcResp
        Dim excl = Math.Round(bill.Amount / 1.21D, 2)
        Dim vat = bill.Amount - excl
        Dim lines As New List(Of String) From {
            $"{BillNames(bill.Kind)} {number}", $"Perceel: {bill.ZipCode} / {bill.HomeNumber}", $"Uw code: {bill.DebtorKey}",
            $"Mutatiedatum: {If(bill.Mutation.HasValue, bill.Mutation.Value.ToString("d"), "-")}"}
        lines.AddRange(bill.Details)
        lines.AddRange({$"Bedrag incl. BTW: {bill.Amount:N2}", $"BTW 21%: {vat:N2}", $"Bedrag excl. BTW: {excl:N2}"})
        Dim document As New CostcalcNota With {
            .factrow = $"<bedrijfincl>{bill.Amount}</bedrijfincl><bedrijfbtw>{vat}</bedrijfbtw><bedrijfexcl>{excl}</bedrijfexcl>",
            .filename = $"{BillNames(bill.Kind)}_{bill.ZipCode}_{bill.HomeNumber}_{number}.txt",
            .filecontent = System.Text.Encoding.UTF8.GetBytes(String.Join(Environment.NewLine, lines))}
        Return New CostcalcResp With {.debtorkey = bill.DebtorKey, .zipcode = bill.ZipCode, .homenumber = bill.HomeNumber, .mut = bill.Mutation, .Notas = New List(Of CostcalcNota) From {document}}
    End Function

End Module
