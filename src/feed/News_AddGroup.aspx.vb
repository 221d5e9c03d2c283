' Back-office page for adding, editing and deleting news sections, shown in a grid with a form
' above it. Page_Load checks the staff session, opens the MySQL connection that every handler
' uses, and fills the grid on the first request. Page_Unload closes that connection. Each grid row
' gets its row position as a command argument during binding. RowCommand turns that position into
' the section ID through DataKeys and keeps the ID in a hidden field, so that a later Update
' postback knows which section to change.
Imports POSMySQL.POSControl
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class Feed_News_AddGroup
    Inherits System.Web.UI.Page
    Dim objDB As New POSMySQL.POSControl.CDBUtil
    Dim objCnn As New MySqlConnection
    ''' <summary>
    ''' Row counter used only while the grid binds. It starts at 0 on each request because the page
    ''' object is rebuilt, so row n always gets CommandArgument n.
    ''' </summary>
    Dim Index As Integer = 0
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If User.Identity.IsAuthenticated <= 0 Then
            If Session("StaffID") <= 0 Then
                Response.Redirect("../Logout.aspx")
            End If
            ' The connection is opened here on every request, including postbacks, because the
            ' button and grid handlers all use it.
            objCnn = objDB.EstablishConnection
            If Not Page.IsPostBack Then
                ShowSection()
            End If
        End If
    End Sub
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub
    Public Sub ShowSection()
        Dim lstResult As List(Of ClsBackOffice.News_SectionData) = ClsBackOffice.ManageBackOffice.News_ListSection(objDB, objCnn, -1)
        ' An empty list shows the "No Data." row in place of the old rows.
        If lstResult.Count > 0 Then
            gvResult.DataSource = lstResult
            gvResult.DataBind()
        Else
            ' The empty placeholder item makes the grid render one data row, which
            ' ShowNoResultFound then rewrites.
            lstResult.Add(New ClsBackOffice.News_SectionData)
            ShowNoResultFound(lstResult, gvResult)
        End If
    End Sub
    Private Sub ShowNoResultFound(ByVal source As List(Of ClsBackOffice.News_SectionData), ByVal gv As GridView)
        gv.DataSource = source
        gv.DataBind()
        ' The single row's cells are swapped for one cell that spans every column, so the message
        ' stretches across the whole grid.
        Dim TotalColumns As Integer = gv.Columns.Count
        gv.Rows(0).Cells.Clear()
        gv.Rows(0).Cells.Add(New TableCell)
        gv.Rows(0).Cells(0).ColumnSpan = TotalColumns
        gv.Rows(0).Cells(0).HorizontalAlign = HorizontalAlign.Center
        gv.Rows(0).Cells(0).ForeColor = Drawing.Color.Red
        gv.Rows(0).Cells(0).Text = "No Data."
    End Sub
    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            ' The ID from GetMaxSection is passed straight into InsertSection as the new section's
            ' ID.
            Dim SectionID As Integer = ClsBackOffice.ClsNews.GetMaxSection(objDB, objCnn)
            ClsBackOffice.ClsNews.InsertSection(objDB, objCnn, SectionID, txtName.Text, txtDescript.Text)
            ' The grid is rebound before the inputs are cleared, so the new section shows at once.
            ShowSection()
            txtDescript.Text = ""
            txtName.Text = ""
        Catch ex As Exception
            ' On any failure, an alert is shown and the page reloads, which resets the form.
            ScriptManager.RegisterStartupScript(Page, GetType(String), "Test", "<script>alert('เกิดข้อผิดพลาดในการบันทึกข้อมูล');window.location='News_AddGroup.aspx'</script>", False)
        End Try
    End Sub
    Protected Sub gvResult_RowCommand(ByVal sender As Object, ByVal e As GridViewCommandEventArgs) Handles gvResult.RowCommand
        ' The command argument is the row position set in RowDataBound. For example, the third row
        ' carries "2", and DataKeys(2) gives that row's section ID. The ID goes into Hidden1 so
        ' that btnUpdate_Click can read it on the next postback.
        Dim GroupID As Integer = CInt(gvResult.DataKeys(Integer.Parse(e.CommandArgument.ToString())).Value)
        Hidden1.Value = GroupID
        If e.CommandName = "cmEdit" Then
            Dim dt As DataTable = ClsBackOffice.ClsNews.GetSection(objDB, objCnn, GroupID)
            ' If no row comes back, the text boxes keep their old values, but the buttons below
            ' still switch to edit mode.
            If dt.Rows.Count > 0 Then
                If Not IsDBNull(dt.Rows(0).Item("SectionTitle")) Then
                    txtName.Text = dt.Rows(0).Item("SectionTitle").ToString
                Else
                    txtName.Text = ""
                End If
                If Not IsDBNull(dt.Rows(0).Item("SectionDescription")) Then
                    txtDescript.Text = dt.Rows(0).Item("SectionDescription").ToString
                Else
                    txtDescript.Text = ""
                End If
            End If
            btnUpdate.Visible = True
            btnCancel.Visible = True
            btnSave.Visible = False
        ElseIf e.CommandName = "cmDeleted" Then
            Try
                ClsBackOffice.ClsNews.DeletedSection(objDB, objCnn, GroupID)
                ShowSection()
                txtDescript.Text = ""
                txtName.Text = ""
                btnSave.Visible = True
                btnCancel.Visible = False
                btnUpdate.Visible = False
            Catch ex As Exception
                ScriptManager.RegisterStartupScript(Page, GetType(String), "Test", "<script>alert('เกิดข้อผิดพลาดในการบันทึกข้อมูล');window.location='News_AddGroup.aspx'</script>", False)
            End Try
        End If
    End Sub
    Protected Sub gvResult_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles gvResult.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim btEdit As LinkButton = CType(e.Row.Cells(0).FindControl("lnkEdit"), LinkButton)
            Dim btDeleted As LinkButton = CType(e.Row.Cells(0).FindControl("lnkDeleted"), LinkButton)
            btEdit.CommandArgument = Index.ToString
            ' The browser asks for confirmation first. If the user cancels, the click returns
            ' false and no postback happens.
            btDeleted.Attributes.Add("onclick", "javascript:return confirm('You want to delete.')")
            btDeleted.CommandArgument = Index.ToString
            Index += 1
        End If
    End Sub
    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' A fresh GET request rebuilds the page in add mode and clears any edit state.
        Response.Redirect("../feed/News_AddGroup.aspx")
        btnSave.Visible = True
        btnCancel.Visible = False
        btnUpdate.Visible = False
    End Sub
    Protected Sub btnUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdate.Click
        Try
            ' Hidden1 still holds the ID chosen by the last edit click.
            ClsBackOffice.ClsNews.UpdateSection(objDB, objCnn, Hidden1.Value, txtName.Text, txtDescript.Text)
            Response.Redirect("../feed/News_AddGroup.aspx")
            btnSave.Visible = True
            btnCancel.Visible = False
            btnUpdate.Visible = False
        Catch ex As Exception
            ScriptManager.RegisterStartupScript(Page, GetType(String), "Test", "<script>alert('เกิดข้อผิดพลาดในการบันทึกข้อมูล');window.location='News_AddGroup.aspx'</script>", False)
        End Try
    End Sub
End Class
