Imports System.Net
Imports Xunit

' Reads the record view pages of the site that ./start.sh runs on 127.0.0.1:8080, with the
' rows of testdata.sql.
Public Class ViewTests
    ''' <summary>
    ''' GetPage appends every page path to this base, so each test URL is relative to the admin
    ''' folder.
    ''' </summary>
    Private Const Site As String = "http://127.0.0.1:8080/admin/"

    Private Shared Function GetPage(ByVal Url As String, Optional ByVal Client As WebClient = Nothing) As String
        ' A caller passes its own client when it needs the response headers afterwards, because
        ' ResponseHeaders belongs to the client that made the request; otherwise a new UTF-8
        ' client is made so that text such as "T€" decodes correctly.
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
        ' cSecurity takes CanAdd, CanEdit and CanDelete from bits 1, 2 and 4, so add and delete
        ' without edit corresponds to a rights value of 5.
        Assert.DoesNotContain("Currencyedit.aspx", Html)
        ' cExportOptions builds these links from Url, which repeats the request's key query,
        ' followed by "&amp;export=".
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
    Public Sub CurrencyExcelExportIsAnAttachment()
        Dim Client As New WebClient With {.Encoding = Text.Encoding.UTF8}
        ' cView sets both headers only when export is exactly "excel".
        Assert.Contains("<div>Test Dollar</div>", GetPage("Currencyview.aspx?ISO_Name=TSD&export=excel", Client))
        Assert.Equal("application/vnd.ms-excel", Client.ResponseHeaders("Content-Type"))
        Assert.Equal("attachment; filename=Currency.xls", Client.ResponseHeaders("Content-Disposition"))
    End Sub

    <Fact>
    Public Sub ClientCompanyViewWithoutRightsHasOnlyTheBackLink()
        Dim Html = GetPage("ClientCompanyview.aspx?ClientID=91&CompanyID=92")
        Assert.Contains("View&nbsp;TABLE:&nbsp;ClientCompany", Html)
        Assert.Contains("<div>91</div>", Html)
        Assert.Contains("<div>92</div>", Html)
        Assert.Contains("<a href=""ClientCompanylist.aspx"">Back to List</a>", Html)
        ' A rights value of 0, which is also the result when no permissions row matches, clears
        ' all three flags.
        Assert.DoesNotContain("ClientCompanyadd.aspx", Html)
        Assert.DoesNotContain("ClientCompanyedit.aspx", Html)
        Assert.DoesNotContain("ClientCompanydelete.aspx", Html)
        ' KeyUrl joins the two keys with a plain "&", and only the export suffix is written as
        ' "&amp;".
        Assert.Contains("ClientCompanyview.aspx?ClientID=91&CompanyID=92&amp;export=print", Html)
    End Sub

    <Theory>
    <InlineData("Currencyview.aspx?ISO_Name=TSD&export=print", "<div>Test Dollar</div>")>
    <InlineData("ClientCompanyview.aspx?ClientID=91&CompanyID=92&export=print", "<div>92</div>")>
    Public Sub PrintExportHasNoLinksOrScripts(ByVal Url As String, ByVal Value As String)
        Dim Html = GetPage(Url)
        Assert.Contains(Value, Html)
        ' Render returns without writing when Export is non-empty, so print output carries no
        ' export links.
        Assert.DoesNotContain("<a ", Html)
        Assert.DoesNotContain("<script", Html)
    End Sub

    <Theory>
    <InlineData("Currencyview.aspx?ISO_Name=ZZZ", "<div>ZZZ</div>")>
    <InlineData("ClientCompanyview.aspx?ClientID=91", "<div>91</div>")>
    Public Sub UnknownOrMissingKeyShowsMessage(ByVal Url As String, ByVal Value As String)
        ' LoadRecord returns False for a missing key (CompanyID here) and for an unmatched one
        ' (ZZZ), leaving each ViewValue empty, so the key value should not appear in a cell.
        Dim Html = GetPage(Url)
        Assert.Contains("No records found", Html)
        Assert.DoesNotContain(Value, Html)
    End Sub
End Class
