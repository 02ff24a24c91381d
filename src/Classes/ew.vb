' Shared classes of the record view pages: the base page, the table and field objects, the
' view page object with its export options, the phrases and the current user's rights.

Public Class AspNetMaker9_Travel_System_Centralized
    Inherits Page

    Public Language As cLanguage
    Public Security As cSecurity

    Public Shared Function ew_Empty(ByVal Value As Object) As Boolean
        Return Convert.ToString(Value).Trim() = ""
    End Function

    ' Runs a query with parameters (@name) and returns its first row by column name, or Nothing.
    Public Shared Function ew_LoadRow(ByVal Sql As String, ByVal Params As Dictionary(Of String, Object)) As Dictionary(Of String, Object)
        Using Conn As New MySqlConnection(ConfigurationManager.ConnectionStrings("DB").ConnectionString), Cmd As New MySqlCommand(Sql, Conn)
            For Each Param In Params
                Cmd.Parameters.AddWithValue("@" & Param.Key, Param.Value)
            Next
            Conn.Open()
            Using Reader = Cmd.ExecuteReader()
                If Not Reader.Read() Then Return Nothing
                Dim Row As New Dictionary(Of String, Object)
                For i = 0 To Reader.FieldCount - 1
                    Row(Reader.GetName(i)) = Reader(i)
                Next
                Return Row
            End Using
        End Using
    End Function

    ' Sets up the phrases, the current user's rights on the table and the view of its record.
    Protected Function LoadView(ByVal Table As cTable) As cView
        Language = New cLanguage(Server.MapPath("~/App_Data/phrases.txt"))
        Security = New cSecurity(If(User Is Nothing, "", User.Identity.Name), Table.TableName)
        Return New cView(Me, Table)
    End Function
End Class

' Phrases by id, from lines "id=text".
Public Class cLanguage
    Private ReadOnly Phrases As New Dictionary(Of String, String)

    Public Sub New(ByVal FileName As String)
        For Each Line In IO.File.ReadAllLines(FileName)
            Dim i = Line.IndexOf("="c)
            If i > 0 Then Phrases(Line.Substring(0, i)) = Line.Substring(i + 1)
        Next
    End Sub

    Public Function Phrase(ByVal Id As String) As String
        Return If(Phrases.ContainsKey(Id), Phrases(Id), "")
    End Function
End Class

' A user's rights on a table, from the table permissions: rights is the sum of 1 (add),
' 2 (edit) and 4 (delete). No row, no rights.
Public Class cSecurity
    Public ReadOnly Property CanAdd As Boolean
    Public ReadOnly Property CanEdit As Boolean
    Public ReadOnly Property CanDelete As Boolean

    Public Sub New(ByVal UserName As String, ByVal TableName As String)
        Dim Row = AspNetMaker9_Travel_System_Centralized.ew_LoadRow("SELECT rights FROM permissions WHERE user_name = @user AND table_name = @table",
            New Dictionary(Of String, Object) From {{"user", UserName}, {"table", TableName}})
        Dim Rights = If(Row Is Nothing, 0, CInt(Row("rights")))
        CanAdd = (Rights And 1) <> 0
        CanEdit = (Rights And 2) <> 0
        CanDelete = (Rights And 4) <> 0
    End Sub
End Class

Public Class cField
    Public ReadOnly Name As String
    Public FldCaption As String
    Public Visible As Boolean = True
    Public CellAttributes As String = ""
    Public ViewAttributes As String = ""
    Public CurrentValue As Object
    Public ViewValue As String = ""

    Public Sub New(ByVal Name As String)
        Me.Name = Name
        FldCaption = Name
    End Sub
End Class

' A table: its name, key fields and fields, and the record that LoadRecord reads.
Public Class cTable
    Public ReadOnly TableName As String
    Public ReadOnly KeyNames As String()
    Public ReadOnly Fields As New List(Of cField)
    Public TableCaption As String
    Public RowAttributes As String = ""
    Public Export As String

    Public Sub New(ByVal TableName As String, ByVal ParamArray KeyNames As String())
        Me.TableName = TableName
        Me.KeyNames = KeyNames
        TableCaption = TableName
    End Sub

    Protected Function AddField(ByVal Name As String) As cField
        Dim Fld As New cField(Name)
        Fields.Add(Fld)
        Return Fld
    End Function

    ' Reads the record whose keys the query string gives; False when a key is missing or no
    ' record has them.
    Public Function LoadRecord(ByVal Query As NameValueCollection) As Boolean
        Dim Keys As New Dictionary(Of String, Object)
        For Each Key In KeyNames
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(Query(Key)) Then Return False
            Keys(Key) = Query(Key)
        Next
        Dim Row = AspNetMaker9_Travel_System_Centralized.ew_LoadRow("SELECT * FROM `" & TableName & "` WHERE " &
            String.Join(" AND ", KeyNames.Select(Function(Key) "`" & Key & "` = @" & Key)), Keys)
        If Row Is Nothing Then Return False
        For Each Fld In Fields
            Fld.CurrentValue = Row(Fld.Name)
            Fld.ViewValue = HttpUtility.HtmlEncode(Convert.ToString(Fld.CurrentValue))
        Next
        Return True
    End Function
End Class

' The view page object: loads the table's record for the request and gives the page its
' links, messages and export options. An Excel export goes out as an attachment.
Public Class cView
    Public ReadOnly ExportOptions As New cExportOptions
    Public ReadOnly ListUrl As String
    Public ReadOnly AddUrl As String
    Public ReadOnly EditUrl As String
    Public ReadOnly DeleteUrl As String
    Public PageHeader As String = ""
    Public PageFooter As String = ""
    Public Message As String = ""
    Private ReadOnly Response As HttpResponse

    Public Sub New(ByVal Page As AspNetMaker9_Travel_System_Centralized, ByVal Table As cTable)
        Dim Query = Page.Request.QueryString
        Response = Page.Response
        Table.Export = Query("export")
        If Not Table.LoadRecord(Query) Then Message = Page.Language.Phrase("NoRecord")
        Dim KeyUrl = String.Join("&", Table.KeyNames.Select(Function(Key) Key & "=" & HttpUtility.UrlEncode(Query(Key))))
        ListUrl = Table.TableName & "list.aspx"
        AddUrl = Table.TableName & "add.aspx"
        EditUrl = Table.TableName & "edit.aspx?" & KeyUrl
        DeleteUrl = Table.TableName & "delete.aspx?" & KeyUrl
        With ExportOptions
            .Url = Table.TableName & "view.aspx?" & KeyUrl
            .Export = Table.Export
            .Language = Page.Language
            .Response = Response
        End With
        If Table.Export = "excel" Then
            Response.ContentType = "application/vnd.ms-excel"
            Response.AddHeader("Content-Disposition", "attachment; filename=" & Table.TableName & ".xls")
        End If
    End Sub

    Public Sub ShowPageHeader()
        If PageHeader <> "" Then Response.Write("<p class=""aspnetmaker"">" & PageHeader & "</p>")
    End Sub

    Public Sub ShowMessage()
        If Message <> "" Then Response.Write("<p class=""aspnetmaker ewMessage"">" & Message & "</p>")
    End Sub

    Public Sub ShowPageFooter()
        If PageFooter <> "" Then Response.Write("<p class=""aspnetmaker"">" & PageFooter & "</p>")
    End Sub
End Class

' The record's export links, printer-friendly and Excel; none in export output. The view
' pages have only the body part.
Public Class cExportOptions
    Public Url As String
    Public Export As String
    Public Language As cLanguage
    Public Response As HttpResponse

    Public Sub Render(ByVal Part As String)
        If Not AspNetMaker9_Travel_System_Centralized.ew_Empty(Export) Then Return
        Response.Write("<a href=""" & Url & "&amp;export=print"">" & Language.Phrase("PrinterFriendly") & "</a>&nbsp;&nbsp;" &
            "<a href=""" & Url & "&amp;export=excel"">" & Language.Phrase("ExportToExcel") & "</a>")
    End Sub
End Class
