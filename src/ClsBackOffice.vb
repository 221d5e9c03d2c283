Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace ClsBackOffice
    ' One news group, as the group list binds it.
    Public Class News_SectionData
        Public Property SectionID As Integer
        Public Property SectionTitle As String
        Public Property SectionDescription As String
    End Class

    ''' <summary>
    ''' Read side of the group list: each DataRow becomes a News_SectionData, so callers get plain
    ''' objects rather than a table.
    ''' </summary>
    Public Class ManageBackOffice
        ' The news groups in ID order; a SectionID of -1 lists them all.
        Public Shared Function News_ListSection(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal SectionID As Integer) As List(Of News_SectionData)
            Dim lstResult As New List(Of News_SectionData)
            ' One parameter serves both tests. With -1 the first test is true for every row; with
            ' 5 it is false, so only group 5, if present, comes back. A null title or description
            ' becomes an empty string through DBNull's ToString.
            For Each dr As DataRow In objDB.List("SELECT SectionID, SectionTitle, SectionDescription FROM NewsSection WHERE @0 = -1 OR SectionID = @0 ORDER BY SectionID", objCnn, SectionID).Rows
                lstResult.Add(New News_SectionData With {.SectionID = CInt(dr("SectionID")), .SectionTitle = dr("SectionTitle").ToString, .SectionDescription = dr("SectionDescription").ToString})
            Next
            ' An ID with no group gives an empty list, never Nothing.
            Return lstResult
        End Function
    End Class

    Public Class ClsNews
        ' The ID a new group gets: one above the highest in use.
        Public Shared Function GetMaxSection(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection) As Integer
            ' COALESCE makes an empty table give 1. With groups 3 and 5 the result is 6, and after
            ' deleting 5 the next one is 4, so freed IDs at the top are reused. The ID is only
            ' stored when InsertSection runs.
            Return CInt(objDB.List("SELECT COALESCE(MAX(SectionID), 0) + 1 FROM NewsSection", objCnn).Rows(0)(0))
        End Function

        Public Shared Sub InsertSection(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal SectionID As Integer, ByVal SectionTitle As String, ByVal SectionDescription As String)
            objDB.Execute("INSERT INTO NewsSection (SectionID, SectionTitle, SectionDescription) VALUES (@0, @1, @2)", objCnn, SectionID, SectionTitle, SectionDescription)
        End Sub

        Public Shared Function GetSection(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal SectionID As Integer) As DataTable
            Return objDB.List("SELECT SectionTitle, SectionDescription FROM NewsSection WHERE SectionID = @0", objCnn, SectionID)
        End Function

        Public Shared Sub UpdateSection(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal SectionID As Integer, ByVal SectionTitle As String, ByVal SectionDescription As String)
            ' The ID is @0 though it comes last in the SQL, so the arguments must stay in ID,
            ' title, description order; an unknown ID changes no row.
            objDB.Execute("UPDATE NewsSection SET SectionTitle = @1, SectionDescription = @2 WHERE SectionID = @0", objCnn, SectionID, SectionTitle, SectionDescription)
        End Sub

        Public Shared Sub DeletedSection(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal SectionID As Integer)
            objDB.Execute("DELETE FROM NewsSection WHERE SectionID = @0", objCnn, SectionID)
        End Sub
    End Class
End Namespace
