' Code-behind of the compiled page ASP.Currencyview: the Currency table and its record view.
Partial Public Class Currencyview
    Inherits AspNetMaker9_Travel_System_Centralized

    Public Currency As New cCurrency
    Public Currency_view As cView

    ' Wired up by its name: ASP.Currencyview leaves AutoEventWireup on.
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        Currency_view = LoadView(Currency)
    End Sub
End Class

Public Class cCurrency
    Inherits cTable

    Public Name_Unused As cField = AddField("Name_Unused")
    Public ISO_Name As cField = AddField("ISO_Name")
    Public Symbol As cField = AddField("Symbol")
    Public Show As cField = AddField("Show")
    Public UserID_Add As cField = AddField("UserID_Add")
    Public Date_Add As cField = AddField("Date_Add")
    Public UserID_Edit As cField = AddField("UserID_Edit")
    Public Date_Edit As cField = AddField("Date_Edit")

    Public Sub New()
        MyBase.New("Currency", "ISO_Name")
    End Sub
End Class
