' Renders the read-only view of one Currency record inside the masterpage.master layout, as an
' ASP.NET page class derived from Global.Currencyview. The first constructed instance loads a
' string resource and a file dependency list into shared fields. FrameworkInitialize then points
' the page at that resource, selects the master page and registers BuildControlContent as the
' template for the "body" placeholder. BuildControlContent hands all rendering of that placeholder
' to RenderContent. RenderContent writes the title, action links, one table row per visible field
' and the footer, reading values from the Currency, Currency_view, Language and Security members.
Namespace ASP

<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class Currencyview
    Inherits Global.Currencyview

    ''' <summary>
    ''' Shared by every instance of the page, so the loading block in New runs only until
    ''' initialized is True. All three fields are set together there and never reset afterwards.
    ''' </summary>
    Private Shared initialized As Boolean
    Private Shared stringResource As Object
    Private Shared wrappedFileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/admin/Currencyview.aspx"
        ' Only the first instance reads the resource and builds the dependency list. Later
        ' instances reuse the shared values that FrameworkInitialize passes on.
        If Not initialized Then
            stringResource = Me.ReadStringResource()
            ' dependencies(5) declares six slots, indexes 0 through 5, one for each file listed
            ' below. The wrapped result is handed to AddWrappedFileDependencies in
            ' FrameworkInitialize.
            Dim dependencies(5) As String
            dependencies(0) = "~/admin/Currencyview.aspx"
            dependencies(1) = "~/admin/ewmenu.ascx"
            dependencies(2) = "~/admin/ewmenu.ascx.vb"
            dependencies(3) = "~/admin/masterpage.master"
            dependencies(4) = "~/admin/masterpage.master.vb"
            dependencies(5) = "~/admin/Currencyview.aspx.vb"
            wrappedFileDependencies = Me.GetWrappedFileDependencies(dependencies)
            initialized = True
        End If
        ' Sits outside the initialized block, so it is applied on every construction, not just the
        ' first. ScriptTimeout is measured in seconds.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildControlContent(ByVal ctrl As System.Web.UI.Control)
        ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the placeholder markup straight to output in a fixed order: title, links, message,
    ''' field grid and footer. Nothing here changes state; every value comes from the Currency,
    ''' Currency_view, Language and Security members.
    ''' </summary>
    Private Sub RenderContent(ByVal output As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        output.Write(vbCrLf)
        ' The client script blocks are written only when ew_Empty returns true for
        ' Currency.Export, so an export request gets no validation script.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(Currency.Export) Then
            ' Writes a slice of the page's string resource, given as byte offset and length. It
            ' needs the pointer that FrameworkInitialize sets with SetStringResourcePointer.
            Me.WriteUTF8ResourceString(output, 17913, 523, True)
            output.Write(vbCrLf & "Currency_view.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(output, 18436, 336, True)
        End If
        output.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        output.Write(Language.Phrase("View"))
        output.Write("&nbsp;")
        output.Write(Language.Phrase("TblTypeVIEW"))
        output.Write(Currency.TableCaption)
        output.Write(vbCrLf & "&nbsp;&nbsp;")
        ' Called between title writes so the export choices sit on the same line as the table
        ' caption.
        Currency_view.ExportOptions.Render("body")
        output.Write(vbCrLf & "</p>" & vbCrLf)
        ' The links below are also skipped during export. Each action link depends only on its own
        ' Security flag: a user with CanEdit alone gets Back to list plus Edit, and no Add or
        ' Delete link.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(Currency.Export) Then
            output.Write(vbCrLf & "<p class=""aspnetmaker"">" & vbCrLf & "<a href=""")
            output.Write(Currency_view.ListUrl)
            output.Write(""">")
            output.Write(Language.Phrase("BackToList"))
            output.Write("</a>&nbsp;" & vbCrLf)
            If Security.CanAdd Then
                output.Write(vbCrLf & "<a href=""")
                output.Write(Currency_view.AddUrl)
                output.Write(""">")
                output.Write(Language.Phrase("ViewPageAddLink"))
                output.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanEdit Then
                output.Write(vbCrLf & "<a href=""")
                output.Write(Currency_view.EditUrl)
                output.Write(""">")
                output.Write(Language.Phrase("ViewPageEditLink"))
                output.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanDelete Then
                output.Write(vbCrLf & "<a href=""")
                output.Write(Currency_view.DeleteUrl)
                output.Write(""">")
                output.Write(Language.Phrase("ViewPageDeleteLink"))
                output.Write("</a>&nbsp;" & vbCrLf)
            End If
        End If
        output.Write(vbCrLf & "</p>" & vbCrLf)
        ' Header and message are written before the grid opens, so they appear above the record.
        Currency_view.ShowPageHeader()
        Currency_view.ShowMessage()
        output.Write(vbCrLf & "<p />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable"">" & vbCrLf)
        ' Each field block follows one pattern. It writes a row whose id is r_ plus the field
        ' name, a header cell holding FldCaption, and a value cell holding ViewValue inside a div
        ' carrying ViewAttributes. A field whose Visible is False leaves no row at all. Every row
        ' shares Currency.RowAttributes.
        If Currency.Name_Unused.Visible Then
            output.Write(vbCrLf & vbTab & "<tr id=""r_Name_Unused""")
            output.Write(Currency.RowAttributes)
            output.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            output.Write(Currency.Name_Unused.FldCaption)
            output.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            output.Write(Currency.Name_Unused.CellAttributes)
            output.Write(">" & vbCrLf & "<div")
            output.Write(Currency.Name_Unused.ViewAttributes)
            output.Write(">")
            output.Write(Currency.Name_Unused.ViewValue)
            output.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Currency.ISO_Name.Visible Then
            output.Write(vbCrLf & vbTab & "<tr id=""r_ISO_Name""")
            output.Write(Currency.RowAttributes)
            output.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            output.Write(Currency.ISO_Name.FldCaption)
            output.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            output.Write(Currency.ISO_Name.CellAttributes)
            output.Write(">" & vbCrLf & "<div")
            output.Write(Currency.ISO_Name.ViewAttributes)
            output.Write(">")
            output.Write(Currency.ISO_Name.ViewValue)
            output.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Currency.Symbol.Visible Then
            output.Write(vbCrLf & vbTab & "<tr id=""r_Symbol""")
            output.Write(Currency.RowAttributes)
            output.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            output.Write(Currency.Symbol.FldCaption)
            output.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            output.Write(Currency.Symbol.CellAttributes)
            output.Write(">" & vbCrLf & "<div")
            output.Write(Currency.Symbol.ViewAttributes)
            output.Write(">")
            output.Write(Currency.Symbol.ViewValue)
            output.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Unlike the other fields, Show is drawn as a disabled checkbox instead of a div. Its
        ' onclick resets the form, which undoes any change to its state.
        If Currency.Show.Visible Then
            output.Write(vbCrLf & vbTab & "<tr id=""r_Show""")
            output.Write(Currency.RowAttributes)
            output.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            output.Write(Currency.Show.FldCaption)
            output.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            output.Write(Currency.Show.CellAttributes)
            output.Write(">" & vbCrLf)
            ' The box is checked only when CurrentValue converts to the string "1". An integer 1
            ' gives "1" and is checked, while a Boolean True gives "True" and a null value does
            ' not match, so both show unchecked.
            If Convert.ToString(Currency.Show.CurrentValue) = "1" Then
                output.Write(vbCrLf & "<input type=""checkbox"" value=""")
                output.Write(Currency.Show.ViewValue)
                output.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            Else
                output.Write(vbCrLf & "<input type=""checkbox"" value=""")
                output.Write(Currency.Show.ViewValue)
                output.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            End If
            output.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Currency.UserID_Add.Visible Then
            output.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Add""")
            output.Write(Currency.RowAttributes)
            output.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            output.Write(Currency.UserID_Add.FldCaption)
            output.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            output.Write(Currency.UserID_Add.CellAttributes)
            output.Write(">" & vbCrLf & "<div")
            output.Write(Currency.UserID_Add.ViewAttributes)
            output.Write(">")
            output.Write(Currency.UserID_Add.ViewValue)
            output.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Currency.Date_Add.Visible Then
            output.Write(vbCrLf & vbTab & "<tr id=""r_Date_Add""")
            output.Write(Currency.RowAttributes)
            output.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            output.Write(Currency.Date_Add.FldCaption)
            output.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            output.Write(Currency.Date_Add.CellAttributes)
            output.Write(">" & vbCrLf & "<div")
            output.Write(Currency.Date_Add.ViewAttributes)
            output.Write(">")
            output.Write(Currency.Date_Add.ViewValue)
            output.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Currency.UserID_Edit.Visible Then
            output.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Edit""")
            output.Write(Currency.RowAttributes)
            output.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            output.Write(Currency.UserID_Edit.FldCaption)
            output.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            output.Write(Currency.UserID_Edit.CellAttributes)
            output.Write(">" & vbCrLf & "<div")
            output.Write(Currency.UserID_Edit.ViewAttributes)
            output.Write(">")
            output.Write(Currency.UserID_Edit.ViewValue)
            output.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Currency.Date_Edit.Visible Then
            output.Write(vbCrLf & vbTab & "<tr id=""r_Date_Edit""")
            output.Write(Currency.RowAttributes)
            output.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            output.Write(Currency.Date_Edit.FldCaption)
            output.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            output.Write(Currency.Date_Edit.CellAttributes)
            output.Write(">" & vbCrLf & "<div")
            output.Write(Currency.Date_Edit.ViewAttributes)
            output.Write(">")
            output.Write(Currency.Date_Edit.ViewValue)
            output.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Closes the inner table, the panel div and the outer grid table, in the reverse order of
        ' their opening.
        output.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
        ' The footer follows the closed grid, so it renders below the record.
        Currency_view.ShowPageFooter()
        ' The startup script block holds only commented-out JavaScript and is skipped during
        ' export, like the earlier script blocks.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(Currency.Export) Then output.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildControlTree(ByVal ctrl As Currencyview)
        ' 65001 is the UTF-8 code page, matching the UTF-8 resource slices written by
        ' RenderContent.
        ctrl.CodePage = 65001
        ' Set here, during FrameworkInitialize, because ASP.NET accepts a master page change only
        ' up to the PreInit stage.
        ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' "body" must match a ContentPlaceHolder ID in masterpage.master, or the page fails to
        ' load.
        Me.AddContentTemplate("body", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf BuildControlContent)))
        Dim parser As System.Web.UI.IParserAccessor = ctrl
        ' This line break literal is the only child this method adds to the page itself. Visible
        ' content arrives through the master page and the body template.
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(stringResource, 0)
        BuildControlTree(Me)
        Me.AddWrappedFileDependencies(wrappedFileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1856526321
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class

End Namespace
