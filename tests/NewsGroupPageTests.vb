Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient
Imports Xunit

' Drives feed/News_AddGroup.aspx on the site that start.sh serves, as a browser's form posts do.
Public Class NewsGroupPageTests
    Const Site As String = "http://127.0.0.1:8080/"
    ''' <summary>
    ''' The cookie container keeps the session cookie between requests, so the sign-in made in the
    ''' constructor holds for every later call on this client.
    ''' </summary>
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Private Html As String

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with an empty NewsSection
    ''' table and its own session. Logout.aspx is fetched before the sign-in post because Post needs
    ''' that page's hidden fields in Html.
    ''' </summary>
    Public Sub New()
        Sql("DELETE FROM NewsSection")
        Html = Client.GetStringAsync(Site & "Logout.aspx").Result
        Post("Logout.aspx", "txtStaffID", "7", "btnSignIn", "Sign in")
    End Sub

    Private Shared Function Sql(ByVal text As String) As String
        Using cnn As New MySqlConnection("server=127.0.0.1;database=pos;uid=pos;pwd=pos;charset=utf8mb4")
            cnn.Open()
            ' Gives the first column of the first row as text. No row or a NULL gives an empty
            ' string, which is how an empty GROUP_CONCAT reads as "" below.
            Return Convert.ToString(New MySqlCommand(text, cnn).ExecuteScalar())
        End Using
    End Function

    ' Posts the form back with its hidden fields and the given name, value pairs.
    Private Sub Post(ByVal page As String, ByVal ParamArray fields() As String)
        Dim form As New Dictionary(Of String, String)
        ' Each hidden input, such as ASP.NET's view state, is sent back HTML-decoded so the server
        ' sees a postback of the page it rendered. One with no value attribute is sent as an empty
        ' string.
        For Each input As Match In Regex.Matches(Html, "<input[^>]*type=""hidden""[^>]*>")
            Dim value As Match = Regex.Match(input.Value, "value=""([^""]*)""")
            form(Regex.Match(input.Value, "name=""([^""]*)""").Groups(1).Value) = WebUtility.HtmlDecode(value.Groups(1).Value)
        Next
        ' The given pairs are written after the hidden fields, so a pair such as __EVENTTARGET
        ' overrides the hidden one; an odd number of fields fails on fields(i + 1).
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Dim response As HttpResponseMessage = Client.PostAsync(Site & page, New FormUrlEncodedContent(form)).Result
        ' Html becomes the page returned after any redirect, so each Post must follow the request
        ' whose form it answers.
        Html = response.Content.ReadAsStringAsync().Result
    End Sub

    Private Sub OpenWithGroups()
        ' IDs 3 and 5 leave a gap, so the next ID from max plus one is 6, not 3; rows list in ID
        ' order, Promotions first.
        Sql("INSERT INTO NewsSection VALUES (3, 'Promotions', 'Monthly offers'), (5, 'Staff', 'For staff')")
        Html = Client.GetStringAsync(Site & "feed/News_AddGroup.aspx").Result
    End Sub

    Private Function Box(ByVal id As String) As String
        Dim input As String = Regex.Match(Html, "<input[^>]*id=""" & id & """[^>]*>").Value
        Return Regex.Match(input, "value=""([^""]*)""").Groups(1).Value
    End Function

    <Fact>
    Public Sub SignInGate_SendsStrangersToLogout()
        ' This client has no cookies and so no session. HttpClient follows the redirect, so
        ' RequestUri is the final address, not the one asked for.
        Dim stranger As New HttpClient()
        Dim response As HttpResponseMessage = stranger.GetAsync(Site & "feed/News_AddGroup.aspx").Result
        Assert.EndsWith("/Logout.aspx", response.RequestMessage.RequestUri.AbsolutePath)
    End Sub

    <Fact>
    Public Sub List_ShowsNoDataRowThenEveryGroup()
        Html = Client.GetStringAsync(Site & "feed/News_AddGroup.aspx").Result
        Assert.Contains("No Data.", Html)
        OpenWithGroups()
        Assert.DoesNotContain("No Data.", Html)
        Assert.Contains("<td>Promotions</td><td>Monthly offers</td>", Html)
        Assert.Contains("<td>Staff</td><td>For staff</td>", Html)
        Assert.Equal(2, Regex.Matches(Html, ">Edit</a>").Count)
        Assert.Equal(2, Regex.Matches(Html, ">Delete</a>").Count)
    End Sub

    <Fact>
    Public Sub Add_StoresGroupUnderNextIDAndClearsBoxes()
        OpenWithGroups()
        ' The Thai text checks that Unicode survives the round trip through utf8mb4.
        Post("feed/News_AddGroup.aspx", "txtName", "ข่าวใหม่", "txtDescript", "New items", "btnSave", "Save")
        Assert.Equal("ข่าวใหม่|New items", Sql("SELECT CONCAT(SectionTitle, '|', SectionDescription) FROM NewsSection WHERE SectionID = 6"))
        Assert.Contains("<td>ข่าวใหม่</td><td>New items</td>", Html)
        Assert.Equal("", Box("txtName"))
        Assert.Equal("", Box("txtDescript"))
    End Sub

    <Fact>
    Public Sub Edit_LoadsGroupIntoBoxesWithUpdateAndCancel()
        OpenWithGroups()
        ' In the grid's control names, ctl02 is the first data row and ctl03 the second, here
        ' Staff. txtName is posted empty, so the boxes can only be filled by the server.
        Post("feed/News_AddGroup.aspx", "__EVENTTARGET", "gvResult$ctl03$lnkEdit", "txtName", "")
        Assert.Equal("Staff", Box("txtName"))
        Assert.Equal("For staff", Box("txtDescript"))
        Assert.Contains("id=""btnUpdate""", Html)
        Assert.Contains("id=""btnCancel""", Html)
        Assert.DoesNotContain("id=""btnSave""", Html)
    End Sub

    <Fact>
    Public Sub UpdateStoresChangesAndCancelLeavesThem()
        OpenWithGroups()
        Post("feed/News_AddGroup.aspx", "__EVENTTARGET", "gvResult$ctl03$lnkEdit")
        ' Cancel is sent with a changed description to show that leaving edit mode writes nothing.
        Post("feed/News_AddGroup.aspx", "txtName", "", "txtDescript", "Changed", "btnCancel", "Cancel")
        Assert.Equal("For staff", Sql("SELECT SectionDescription FROM NewsSection WHERE SectionID = 5"))
        Assert.Equal("", Box("txtDescript"))
        Assert.Contains("id=""btnSave""", Html)
        Assert.DoesNotContain("id=""btnUpdate""", Html)
        ' Cancel ended edit mode, so the row is opened again before Update.
        Post("feed/News_AddGroup.aspx", "__EVENTTARGET", "gvResult$ctl03$lnkEdit")
        Post("feed/News_AddGroup.aspx", "txtName", "Staff news", "txtDescript", "Changed", "btnUpdate", "Update")
        Assert.Equal("Staff news|Changed", Sql("SELECT CONCAT(SectionTitle, '|', SectionDescription) FROM NewsSection WHERE SectionID = 5"))
        Assert.Contains("<td>Staff news</td><td>Changed</td>", Html)
        Assert.Contains("id=""btnSave""", Html)
    End Sub

    <Fact>
    Public Sub Delete_RemovesThatGroup()
        OpenWithGroups()
        ' ctl02 is the first row, Promotions. Once it is gone Staff moves up, so the same target
        ' in the second post deletes Staff.
        Post("feed/News_AddGroup.aspx", "__EVENTTARGET", "gvResult$ctl02$lnkDeleted")
        Assert.Equal("5", Sql("SELECT GROUP_CONCAT(SectionID) FROM NewsSection"))
        Assert.DoesNotContain("Promotions", Html)
        Assert.Contains("<td>Staff</td>", Html)
        Post("feed/News_AddGroup.aspx", "__EVENTTARGET", "gvResult$ctl02$lnkDeleted")
        Assert.Equal("", Sql("SELECT GROUP_CONCAT(SectionID) FROM NewsSection"))
        Assert.DoesNotContain("<td>Staff</td>", Html)
        Assert.Contains("No Data.", Html)
    End Sub

    <Fact>
    Public Sub RefusedSave_ShowsAlertAndStoresNothing()
        OpenWithGroups()
        ' A 150-character name is expected to fail on save; the count staying at 2 shows nothing
        ' was written.
        Post("feed/News_AddGroup.aspx", "txtName", New String("x"c, 150), "txtDescript", "", "btnSave", "Save")
        Assert.Contains("alert('เกิดข้อผิดพลาดในการบันทึกข้อมูล')", Html)
        Assert.Equal("2", Sql("SELECT COUNT(*) FROM NewsSection"))
    End Sub
End Class
