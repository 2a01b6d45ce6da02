Imports Xunit

' The JSON helper the exchange code decodes its replies with (JSON.JSON.JsonDecode): objects come
' back as Hashtables, arrays as ArrayLists, numbers as Doubles, and text that is no JSON as Nothing.
Public Class JsonTests

    <Fact>
    Public Sub DecodesObjectsArraysAndValues()
        Dim res As Object = Betting_Assistant.JSON.JSON.JsonDecode(
            "{ ""currentOrders"": [ { ""betId"": ""123"", ""priceSize"": {""price"": 2.5, ""size"": -1e1},
               ""bspLiability"": null, ""side"": ""BACK\u0021\n"" } ], ""moreAvailable"": false }")
        Assert.IsType(Of Hashtable)(res)
        Dim orders As ArrayList = res("currentOrders")
        Assert.Equal(1, orders.Count)
        Assert.Equal("123", orders(0)("betId"))
        Assert.Equal(2.5, orders(0)("priceSize")("price"))
        Assert.Equal(-10.0, orders(0)("priceSize")("size"))
        Assert.Null(orders(0)("bspLiability"))
        Assert.Equal("BACK!" & vbLf, orders(0)("side"))
        Assert.Equal(False, res("moreAvailable"))

        Assert.Null(Betting_Assistant.JSON.JSON.JsonDecode("{""status"": ""SUCCESS"""))
    End Sub

End Class
