Imports System.Net
Imports Xunit

' Reads the record view pages of the site that ./start.sh runs on 127.0.0.1:8080, with the
' rows of testdata.sql.
Public Class ViewTests
    Private Const Site As String = "http://127.0.0.1:8080/admin/"

    Private Shared Function GetPage(ByVal Url As String, Optional ByVal Client As WebClient = Nothing) As String
        Client = If(Client, New WebClient With {.Encoding = Text.Encoding.UTF8})
        Return Client.DownloadString(Site & Url)
    End Function

    <Fact>
    Public Sub CurrencyViewShowsRecordAndLinksTheUserMayUse()
        Dim Html = GetPage("Currencyview.aspx?ISO_Name=TSD")
        Assert.Contains("View&nbsp;VIEW:&nbsp;Currency", Html)
        Assert.Contains("<div>Test Dollar</div>", Html)
        Assert.Contains("<div>T$</div>", Html)
        Assert.Contains("value=""1"" checked", Html)
        Assert.Contains("<a href=""Currencylist.aspx"">Back to List</a>", Html)
        Assert.Contains("<a href=""Currencyadd.aspx"">Add</a>", Html)
        Assert.Contains("<a href=""Currencydelete.aspx?ISO_Name=TSD"">Delete</a>", Html)
        Assert.DoesNotContain("Currencyedit.aspx", Html)
        Assert.Contains("Currencyview.aspx?ISO_Name=TSD&amp;export=print", Html)
        Assert.Contains("Currencyview.aspx?ISO_Name=TSD&amp;export=excel", Html)
        Assert.Contains("Currency_view.ValidateRequired = true;", Html)
    End Sub

    <Fact>
    Public Sub CurrencyShowZeroIsUnticked()
        Dim Html = GetPage("Currencyview.aspx?ISO_Name=TSE")
        Assert.Contains("<div>T€</div>", Html)
        Assert.Contains("value=""0"" onclick", Html)
        Assert.DoesNotContain(" checked ", Html)
    End Sub

    <Fact>
    Public Sub CurrencyPrintExportHasNoLinksOrScripts()
        Dim Html = GetPage("Currencyview.aspx?ISO_Name=TSD&export=print")
        Assert.Contains("<div>Test Dollar</div>", Html)
        Assert.DoesNotContain("<a ", Html)
        Assert.DoesNotContain("<script", Html)
    End Sub

    <Fact>
    Public Sub CurrencyExcelExportIsAnAttachment()
        Dim Client As New WebClient With {.Encoding = Text.Encoding.UTF8}
        Assert.Contains("<div>Test Dollar</div>", GetPage("Currencyview.aspx?ISO_Name=TSD&export=excel", Client))
        Assert.Equal("application/vnd.ms-excel", Client.ResponseHeaders("Content-Type"))
        Assert.Equal("attachment; filename=Currency.xls", Client.ResponseHeaders("Content-Disposition"))
    End Sub

    <Fact>
    Public Sub CurrencyUnknownKeyShowsMessage()
        Dim Html = GetPage("Currencyview.aspx?ISO_Name=ZZZ")
        Assert.Contains("No records found", Html)
        Assert.DoesNotContain("<div>ZZZ</div>", Html)
    End Sub
End Class
