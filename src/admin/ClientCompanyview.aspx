<%@ Page Language="vb" AutoEventWireup="false" CodeFile="ClientCompanyview.aspx.vb" Inherits="ClientCompanyview" CodePage="65001" MasterPageFile="masterpage.master" %>
<asp:content id="Content" contentplaceholderid="body" runat="server">
<% If ew_Empty(ClientCompany.Export) Then %>
<script type="text/javascript" language="javascript">
<!--
<% With ClientCompany_view %>
ClientCompany_view.ValidateRequired = true; // uses JavaScript validation
<% End With %>
//-->
</script>
<% End If %>
<p class="aspnetmaker ewTitle"><%=Language.Phrase("View")%>&nbsp;<%=Language.Phrase("TblTypeTABLE")%><%=ClientCompany.TableCaption%>
&nbsp;&nbsp;<% With ClientCompany_view %><% .ExportOptions.Render("body") %><% End With %>
</p>
<% If ew_Empty(ClientCompany.Export) Then %>
<p class="aspnetmaker">
<a href="<%=ClientCompany_view.ListUrl%>"><%=Language.Phrase("BackToList")%></a>&nbsp;
<% If Security.CanAdd Then %>
<a href="<%=ClientCompany_view.AddUrl%>"><%=Language.Phrase("ViewPageAddLink")%></a>&nbsp;
<% End If %><% If Security.CanEdit Then %>
<a href="<%=ClientCompany_view.EditUrl%>"><%=Language.Phrase("ViewPageEditLink")%></a>&nbsp;
<% End If %><% If Security.CanDelete Then %>
<a href="<%=ClientCompany_view.DeleteUrl%>"><%=Language.Phrase("ViewPageDeleteLink")%></a>&nbsp;
<% End If %><% End If %>
</p>
<% ClientCompany_view.ShowPageHeader() %><% ClientCompany_view.ShowMessage() %>
<p />
<table cellspacing="0" class="ewGrid"><tr><td class="ewGridContent">
<div class="ewGridMiddlePanel">
<table cellspacing="0" class="ewTable">
<% If ClientCompany.ClientID.Visible Then %>
	<tr id="r_ClientID"<%=ClientCompany.RowAttributes%>>
		<td class="ewTableHeader"><%=ClientCompany.ClientID.FldCaption%></td>
		<td<%=ClientCompany.ClientID.CellAttributes%>>
<div<%=ClientCompany.ClientID.ViewAttributes%>><%=ClientCompany.ClientID.ViewValue%></div>
</td>
	</tr>
<% End If %><% If ClientCompany.CompanyID.Visible Then %>
	<tr id="r_CompanyID"<%=ClientCompany.RowAttributes%>>
		<td class="ewTableHeader"><%=ClientCompany.CompanyID.FldCaption%></td>
		<td<%=ClientCompany.CompanyID.CellAttributes%>>
<div<%=ClientCompany.CompanyID.ViewAttributes%>><%=ClientCompany.CompanyID.ViewValue%></div>
</td>
	</tr>
<% End If %><% If ClientCompany.Date_Add.Visible Then %>
	<tr id="r_Date_Add"<%=ClientCompany.RowAttributes%>>
		<td class="ewTableHeader"><%=ClientCompany.Date_Add.FldCaption%></td>
		<td<%=ClientCompany.Date_Add.CellAttributes%>>
<div<%=ClientCompany.Date_Add.ViewAttributes%>><%=ClientCompany.Date_Add.ViewValue%></div>
</td>
	</tr>
<% End If %>
</table>
</div>
</td></tr></table>
<p />
<% ClientCompany_view.ShowPageFooter() %><% If ew_Empty(ClientCompany.Export) Then %>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
<% End If %></asp:content>
