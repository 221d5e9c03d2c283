' Stand-in for the point-of-sale database library, which cannot be had: it opens the site's
' MySQL connection and runs SQL on it, with values as parameters @0, @1, ...
Imports System.Configuration
Imports MySql.Data.MySqlClient

Namespace POSMySQL.POSControl
    Public Class CDBUtil
        Public Function EstablishConnection() As MySqlConnection
            Dim objCnn As New MySqlConnection(ConfigurationManager.ConnectionStrings("POS").ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function

        Public Function List(ByVal sql As String, ByVal objCnn As MySqlConnection, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using da As New MySqlDataAdapter(Command(sql, objCnn, values))
                da.Fill(dt)
            End Using
            Return dt
        End Function

        Public Function Execute(ByVal sql As String, ByVal objCnn As MySqlConnection, ByVal ParamArray values() As Object) As Integer
            Return Command(sql, objCnn, values).ExecuteNonQuery()
        End Function

        Private Function Command(ByVal sql As String, ByVal objCnn As MySqlConnection, ByVal values() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(sql, objCnn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@" & i, values(i))
            Next
            Return cmd
        End Function
    End Class
End Namespace
