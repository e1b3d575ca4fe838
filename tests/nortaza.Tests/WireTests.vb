''' <summary>
''' Answers as the web API sends them, read the way the client reads them.
''' </summary>
Public Class WireTests

    ''' <summary>
    ''' Fields the JSON leaves out keep the model's defaults, as when the client reads an answer.
    ''' </summary>
    Private Shared ReadOnly ClientCfg As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}

    <Fact>
    Public Sub AnswersReadIntoTheModels()
        ' Keys arrive under short names: "k" is read into gkey and "v" into Valid4U. With no "ex",
        ' the error list stays Nothing.
        Dim keys = JsonConvert.DeserializeObject(Of KeyResponse)("{""keys"":[{""k"":""6f1c2b1e-0000-4000-8000-000000000001"",""v"":false,""Number"":100200,""Name1"":""Woonstede""}]}", ClientCfg)
        Assert.Null(keys.ex)
        Assert.Equal(New Guid("6f1c2b1e-0000-4000-8000-000000000001"), keys.keys.Single.gkey)
        Assert.False(keys.keys.Single.Valid4U)
        Assert.Equal(100200, keys.keys.Single.Number)

        ' Tenant rows use one- or two-letter names (z, h, d, n, s, e, st). The name keeps its
        ' capitals at this level.
        Dim tenants = JsonConvert.DeserializeObject(Of nortazaTenantsResponse)("{""TenantsNORTAZA"":[{""z"":""1234AB"",""h"":""12"",""d"":""K-7"",""n"":""J. JANSEN"",""s"":""2020-01-01T00:00:00"",""e"":""2024-06-30T00:00:00"",""st"":3}]}", ClientCfg)
        Dim t = tenants.TenantsNORTAZA.Single
        Assert.Equal({"1234AB", "12", "K-7", "J. JANSEN"}, {t.zipcode, t.homenumber, t.debtorkey, t.tenantname})
        Assert.Equal(New Date(2024, 6, 30), t.enddate.Value)
        Assert.Equal(3, t.status)

        ' "fb" fills finalBills. adviceBills is absent from the JSON yet must be an empty list,
        ' not Nothing. Json.NET reads the "fc" text into the byte array the assert lists.
        Dim bills = JsonConvert.DeserializeObject(Of BillsResponse)("{""ex"":[{""n"":7,""t"":""fout""}],""fb"":[{""d"":""K-7"",""z"":""1234AB"",""h"":""12"",""m"":""2024-06-30T00:00:00"",""n"":[{""fr"":""<bedrijfincl>1</bedrijfincl>"",""fn"":""nota.txt"",""fc"":""AQID""}]}]}", ClientCfg)
        Assert.Equal(7, bills.ex.Single.errNmbr)
        Assert.Empty(bills.adviceBills)
        Dim b = bills.finalBills.Single
        Assert.Equal(New Date(2024, 6, 30), b.mut.Value)
        Assert.Equal("nota.txt", b.Notas.Single.filename)
        Assert.Equal(New Byte() {1, 2, 3}, b.Notas.Single.filecontent)
    End Sub

    <Fact>
    Public Sub ChangesSentLeaveOutUnsetDatesAndCarryThePrepaids()
        ' The rename has no dates, extra amount or prepaids. The move carries all of them, so one
        ' body shows both shapes.
        Dim rename As New mCostTenant With {.zipcode = "1011AB", .homenumber = "4", .debtorkey = "HV-004-A", .newtenantname = "P. Smit"}
        Dim move As New mCostTenant With {.zipcode = "1011AB", .homenumber = "2", .debtorkey = "HV-002-C", .newtenantname = "K. Nieuw",
            .enddate = New Date(2026, 12, 31), .startdate = New Date(2027, 1, 1), .miscellaneous = 10D,
            .Prepaids = New List(Of mPrepaid) From {New mPrepaid With {.Service = Services.Heating, .Amount = 50.5D}}}
        ' Unset nullable fields are written as absent keys, not nulls, which the rename's assert
        ' on s, e, m and p relies on.
        Dim body = JsonConvert.SerializeObject(New CostCalc With {.ApiKey = Guid.Empty, .ResponseUri = "test", .Tenants = New List(Of mCostTenant) From {rename, move}},
                                               New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore})
        Dim sent = Linq.JObject.Parse(body)
        Dim first = CType(sent("t")(0), Linq.JObject), second = CType(sent("t")(1), Linq.JObject)
        Assert.Equal("P. Smit", CStr(first("nn")))
        Assert.All({"s", "e", "m", "p"}, Sub(k) Assert.Null(first(k)))
        Assert.Equal(New Date(2027, 1, 1), CDate(second("s")))
        Assert.Equal(New Date(2026, 12, 31), CDate(second("e")))
        Assert.Equal(10D, CDec(second("m")))
        ' The service enum goes out as its number, and the prepaid fields as "s" and "a".
        Assert.Equal("[{""s"":1,""a"":50.5}]", second("p").ToString(Formatting.None))
    End Sub

End Class
