' Code-behind of ClientCompanyview.aspx, compiled at run time with the page: the ClientCompany
' table and its record view.
Partial Class ClientCompanyview
    Inherits AspNetMaker9_Travel_System_Centralized

    Public ClientCompany As New cClientCompany
    Public ClientCompany_view As cView

    ' The page sets AutoEventWireup="false", so the handler is wired here.
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ClientCompany_view = LoadView(ClientCompany)
    End Sub
End Class

Public Class cClientCompany
    Inherits cTable

    Public ClientID As cField = AddField("ClientID")
    Public CompanyID As cField = AddField("CompanyID")
    Public Date_Add As cField = AddField("Date_Add")

    Public Sub New()
        MyBase.New("ClientCompany", "ClientID", "CompanyID")
    End Sub
End Class
