Imports ClsBackOffice
Imports System.Data
Imports MySql.Data.MySqlClient
Imports POSMySQL
Imports DbUtilsModule

Partial Class Feed_News_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Connection opened in Page_Load on every request and closed in Page_Unload, so each data
    ''' method and click handler below relies on Page_Load having run first.
    ''' </summary>
    Private dbcnn As New MySqlConnection
    Private dbutil As New POSControl.CDBUtil
    ''' <summary>
    ''' Set only in edit mode (Action=1) from the query string; it is re-read on every request,
    ''' postbacks included, so btnUpdate_Click sees the same ID that GetNews loaded.
    ''' </summary>
    Dim ContentID As Integer
    ''' <summary>
    ''' Invariant culture keeps the "/" separators in "dd/MM/yyyy" output, which the Split("/")
    ''' parsing in the save and update handlers expects.
    ''' </summary>
    Dim INVC As System.Globalization.CultureInfo
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If User.Identity.IsAuthenticated <= 0 Then
            ' A zero or negative StaffID sends the user to the logout page.
            If Session("StaffID") <= 0 Then
                Response.Redirect("Logout.aspx")
            End If

            dbcnn = dbutil.EstablishConnection
            INVC = System.Globalization.CultureInfo.InvariantCulture

            ' Action=0 prepares the form for a new item; Action=1 loads an existing item for
            ' editing.
            If Request.QueryString("Action") = 0 Then
                HeaderText.Text = "News Setting"
                If Not IsPostBack Then
                    btnUpdate.Visible = False
                    btSaveNews.Visible = True

                    ' GetSection must run before GetCategory, which reads
                    ' ddlSection1.SelectedValue; right after binding, that value is the
                    ' placeholder "-1".
                    GetSection()
                    GetCategory()
                    GetShop()
                    txtStartDate.Text = Date.Now.ToString("dd/MM/yyyy", INVC)

                    Dim i As Integer
                    ' New items start with every shop selected.
                    For i = 0 To ckShop.Items.Count - 1
                        ckShop.Items(i).Selected = True
                    Next
                End If


            ElseIf Request.QueryString("Action") = 1 Then
                ContentID = CInt(Request.QueryString("ContentID"))
                HeaderText.Text = "แก้ไขข้อมูลข่าวสาร"

                If Not Page.IsPostBack Then
                    GetSection()
                    GetCategory()
                    GetShop()
                    ' GetNews sets the section and category selections, and GetNewsLink checks
                    ' only the shops already linked to this item.
                    GetNews()
                    GetNewsLink()

                    btnUpdate.Visible = True
                    btSaveNews.Visible = False
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs after the page has rendered, so the connection stays open through every event handler
    ''' of the request.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        dbcnn.Close()
    End Sub

    Sub GetSection()
        Dim ListSection As List(Of News_SectionData)
        ListSection = ManageBackOffice.News_ListSection(dbutil, dbcnn, -1)

        ddlSection1.DataTextField = "SectionTitle"
        ddlSection1.DataValueField = "SectionID"
        ddlSection1.DataSource = ListSection
        ddlSection1.DataBind()

        ' The placeholder is inserted after DataBind so it is not lost when the list rebinds; its
        ' value "-1" can still pass through CInt.
        ddlSection1.Items.Insert(0, " -- Select -- ")
        ddlSection1.Items(0).Value = "-1"
    End Sub

    Sub GetCategory()
        Dim ListCategory As List(Of News_CategoryData)
        ' Categories are filtered by the current section value, so this depends on GetSection
        ' having bound ddlSection1 first.
        ListCategory = ManageBackOffice.News_ListCategory(dbutil, dbcnn, CInt(ddlSection1.SelectedValue), -1)

        ddlCategory.DataTextField = "CategoryTitle"
        ddlCategory.DataValueField = "CategoryID"
        ddlCategory.DataSource = ListCategory
        ddlCategory.DataBind()

        ddlCategory.Items.Insert(0, " -- Select -- ")
        ddlCategory.Items(0).Value = "-1"
    End Sub

    Sub GetShop()
        Dim ListShop As List(Of Shop_Data)

        ListShop = ManageBackOffice.ListShop(dbutil, dbcnn)

        ckShop.DataTextField = "ShopName"
        ckShop.DataValueField = "ShopID"
        ckShop.DataSource = ListShop
        ckShop.DataBind()
    End Sub

    Sub GetNews()
        Dim ds As List(Of News_ContentData)

        ' Only ds(0) is read, so the query must return at least one row for ContentID; an empty
        ' list throws on the first access.
        ds = ManageBackOffice.News_ListContent(dbutil, dbcnn, -1, -1, ContentID, -1, 1)
        txtNewsName.Text = ds(0).Title
        txtNewsTitle.Text = ds(0).Description
        ddlSection1.SelectedValue = CStr(ds(0).SectionID)
        ddlCategory.SelectedValue = CStr(ds(0).CategoryID)
        FCKeditor1.Value = ds(0).Detail


        If IsDate(ds(0).StartPublished) Then
            txtStartDate.Text = ds(0).StartPublished.ToString("dd/MM/yyyy", INVC)
        End If


        ' A FinishPublished equal to Nothing, the Date default, is treated as having no end date
        ' and leaves the box blank.
        If IsDate(ds(0).FinishPublished) Then
            If ds(0).FinishPublished = Nothing Then
                txtEndDate.Text = ""
            Else
                txtEndDate.Text = ds(0).FinishPublished.ToString("dd/MM/yyyy", INVC)
            End If
        End If

        ' Any nonzero Published value maps to the "1" radio option.
        If ds(0).Published = 0 Then
            rdoActivate.SelectedValue = 0
        Else
            rdoActivate.SelectedValue = 1
        End If

    End Sub

    Sub GetNewsLink()
        Dim dt As DataTable
        Dim msg As String = ""

        dt = ClsNews.GetNewsLink(dbutil, dbcnn, ContentID)

        ' Each shop is checked when the link table has at least one row for its ShopID;
        ' GetUpperBound(0) is -1 when Select returns no rows.
        For n As Integer = 0 To ckShop.Items.Count - 1

            msg = "ShopID=" & ckShop.Items(n).Value

            Dim dr() As DataRow = dt.Select(msg)

            If dr.GetUpperBound(0) >= 0 Then
                ckShop.Items(n).Selected = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the category list for the newly chosen section; the placeholder is re-added, so any
    ''' earlier category choice is cleared.
    ''' </summary>
    Protected Sub ddlSection1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlSection1.SelectedIndexChanged
        Dim ListCategory As List(Of News_CategoryData)
        Dim sectionID As Integer

        If ddlSection1.SelectedValue = "" Then
            sectionID = -1
        Else
            sectionID = ddlSection1.SelectedValue
        End If

        ListCategory = ManageBackOffice.News_ListCategory(dbutil, dbcnn, sectionID, -1)
        ddlCategory.DataTextField = "CategoryTitle"
        ddlCategory.DataValueField = "CategoryID"
        ddlCategory.DataSource = ListCategory
        ddlCategory.DataBind()

        ddlCategory.Items.Insert(0, " -- Select -- ")
        ddlCategory.Items(0).Value = "-1"
    End Sub

    Protected Sub btSaveNews_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSaveNews.Click
        Dim tx As MySqlTransaction
        Dim r As DataRow
        Dim dt As DataTable
        Dim EndDate As String
        Dim IDNews As Integer
        ' The new ID is one more than the current maximum, for example 41 becomes 42, and it is
        ' fixed before the transaction starts.
        IDNews = ClsNews.GetMaxIDNews(dbutil, dbcnn)
        IDNews = IDNews + 1

        Dim StartDate As Date
        Dim StartDateSt As String
        Dim msg_shop As String = ""
        ' Selected shop values are joined with commas, for example "3,7", and then split back into
        ' one DataTable row per shop.
        For n As Integer = 0 To ckShop.Items.Count - 1
            If ckShop.Items(n).Selected Then
                If msg_shop = "" Then
                    msg_shop = ckShop.Items(n).Value
                Else
                    msg_shop += "," & ckShop.Items(n).Value
                End If
            End If
        Next
        ' With no shop selected, the handler ends silently with no message and no redirect.
        If msg_shop = "" Then
            GoTo com
        End If
        dt = New DataTable
        dt.Clear()
        dt.Columns.Add("ShopID")

        If msg_shop.IndexOf(",") >= 0 Then

            Dim ar As String() = msg_shop.Split(",")
            For j As Integer = 0 To ar.Length - 1
                r = dt.NewRow
                r("ShopID") = ar(j)
                dt.Rows.Add(r)
            Next
        Else
            r = dt.NewRow
            r("ShopID") = msg_shop
            dt.Rows.Add(r)
        End If

        Dim DateArr() As String
        ' The text is split as dd/MM/yyyy, so index 2 is the year, 1 the month and 0 the day; any
        ' other layout fails here, outside the transaction.
        DateArr = txtStartDate.Text.Split("/")

        StartDate = New Date(DateArr(2), DateArr(1), DateArr(0))
        StartDateSt = DbUtils.FormatDate(StartDate)

        If txtEndDate.Text <> "" Then
            Dim EndDateST As Date
            DateArr = txtEndDate.Text.Split("/")
            EndDateST = New Date(DateArr(2), DateArr(1), DateArr(0))

            EndDate = DbUtils.FormatDate(EndDateST)
        Else
            ' A blank end date is passed on as the text "NULL" instead of a formatted date.
            EndDate = "NULL"
        End If

        tx = dbcnn.BeginTransaction(IsolationLevel.Serializable)
        Try

            ' Any link rows already stored under the new ID are removed before the insert, so only
            ' the links chosen here remain.
            ClsBackOffice.ClsNews.DeletedNewsLink(dbutil, dbcnn, tx, IDNews)

            ClsBackOffice.ClsNews.InsertNews(dbutil, dbcnn, tx, IDNews, _
                                             txtNewsName.Text,
                                             txtNewsTitle.Text,
                                             FCKeditor1.Value,
                                             CInt(ddlSection1.SelectedValue),
                                             CInt(ddlCategory.SelectedValue),
                                             StartDateSt,
                                             EndDate,
                                             CInt(rdoActivate.SelectedValue),
                                             CInt(Session("StaffID")),
                                             0
                                             )
            ' Every link is written in the same transaction as the news row, so a failure rolls
            ' back the whole item.
            For i As Integer = 0 To dt.Rows.Count - 1

                ClsBackOffice.ClsNews.InsertNewsLink(dbutil, dbcnn, tx, IDNews, CInt(dt.Rows(i)("ShopID")))
            Next

            tx.Commit()
            txtNewsName.Text = ""
            txtNewsTitle.Text = ""
            FCKeditor1.Value = ""
            ddlSection1.SelectedIndex = 0
            ddlCategory.SelectedIndex = 0

        Catch ex As Exception
            ' On failure the error text is HTML-encoded into the label and the redirect is
            ' skipped, so the user stays on the form.
            tx.Rollback()
            lbValidShop.Text = Server.HtmlEncode(ex.Message)
            GoTo com
        End Try


        ' The redirect sits outside the Try, so its own end-of-request handling is not caught as a
        ' save failure.
        Response.Redirect("News.aspx")
com:

    End Sub

    Protected Sub btCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Response.Redirect("News.aspx")
    End Sub


    Protected Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Dim tx As MySqlTransaction
        Dim r As DataRow
        Dim dt As DataTable
        Dim EndDate As String
        Dim StartDate As Date
        Dim StartDateSt As String
        Dim msg_shop As String = ""
        For n As Integer = 0 To ckShop.Items.Count - 1
            If ckShop.Items(n).Selected Then
                If msg_shop = "" Then
                    msg_shop = ckShop.Items(n).Value
                Else
                    msg_shop += "," & ckShop.Items(n).Value
                End If
            End If
        Next
        If msg_shop = "" Then
            ' Unlike the save handler, an empty shop selection here shows a message before
            ' stopping.
            lbValidShop.Text = "กรุณาเลือก สาขาที่ต้องการส่งข่าวสาร"
            GoTo com
        End If
        dt = New DataTable
        dt.Clear()
        dt.Columns.Add("ShopID")

        If msg_shop.IndexOf(",") >= 0 Then

            Dim ar As String() = msg_shop.Split(",")
            For j As Integer = 0 To ar.Length - 1
                r = dt.NewRow
                r("ShopID") = ar(j)
                dt.Rows.Add(r)
            Next
        Else
            r = dt.NewRow
            r("ShopID") = msg_shop
            dt.Rows.Add(r)
        End If

        Dim DateArr() As String
        DateArr = txtStartDate.Text.Split("/")

        StartDate = New Date(DateArr(2), DateArr(1), DateArr(0))
        StartDateSt = DbUtils.FormatDate(StartDate)

        If txtEndDate.Text <> "" Then
            Dim EndDateST As Date
            DateArr = txtEndDate.Text.Split("/")
            EndDateST = New Date(DateArr(2), DateArr(1), DateArr(0))

            EndDate = DbUtils.FormatDate(EndDateST)
        Else
            EndDate = "NULL"
        End If

        tx = dbcnn.BeginTransaction(IsolationLevel.Serializable)
        Try

            ' The content row is updated first; then its links are deleted and re-inserted, so the
            ' stored shop set becomes exactly the checked items.
            ClsBackOffice.ClsNews.UpdateNews(dbutil, dbcnn, tx, ContentID, txtNewsName.Text, txtNewsTitle.Text, FCKeditor1.Value, CInt(ddlSection1.SelectedValue), CInt(ddlCategory.SelectedValue), StartDateSt, EndDate, CInt(rdoActivate.SelectedValue), CInt(Session("StaffID")), 0)

            ClsBackOffice.ClsNews.DeletedNewsLink(dbutil, dbcnn, tx, ContentID)

            For i As Integer = 0 To dt.Rows.Count - 1

                ClsBackOffice.ClsNews.InsertNewsLink(dbutil, dbcnn, tx, ContentID, CInt(dt.Rows(i)("ShopID")))
            Next

            tx.Commit()
            txtNewsName.Text = ""
            txtNewsTitle.Text = ""
            FCKeditor1.Value = ""
            ddlSection1.SelectedIndex = 0
            ddlCategory.SelectedIndex = 0

        Catch ex As Exception
            ' Rolling back leaves both the content row and its links as they were before the
            ' click.
            tx.Rollback()
            lbValidShop.Text = Server.HtmlEncode(ex.Message)
            GoTo com
        End Try


        Response.Redirect("News.aspx")
com:

    End Sub
End Class
