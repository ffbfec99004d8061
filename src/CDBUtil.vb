Namespace POSControl
    Public Class CDBUtil
        ''' <summary>
        ''' Opens the connection named POS in the config file and hands it back open; the caller
        ''' must close it, as News.aspx does with Using.
        ''' </summary>
        Public Function EstablishConnection() As MySqlConnection
            Dim cnn As New MySqlConnection(ConfigurationManager.ConnectionStrings("POS").ConnectionString)
            cnn.Open()
            Return cnn
        End Function

        'Values are passed as the parameters @p0, @p1, ... in their order.
        Public Function List(ByVal sql As String, ByVal cnn As MySqlConnection, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Dim da As New MySqlDataAdapter(Prepare(sql, cnn, Nothing, values))
            da.Fill(dt)
            Return dt
        End Function

        Public Function sqlExecute(ByVal sql As String, ByVal cnn As MySqlConnection, ByVal tx As MySqlTransaction, ByVal ParamArray values() As Object) As Integer
            ' Returns the number of affected rows; tx may be Nothing to run the command outside
            ' any transaction, as List always does.
            Return Prepare(sql, cnn, tx, values).ExecuteNonQuery()
        End Function

        Private Function Prepare(ByVal sql As String, ByVal cnn As MySqlConnection, ByVal tx As MySqlTransaction, ByVal values() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(sql, cnn, tx)
            ' An empty values array adds no parameters, so SQL without @p names runs as written;
            ' values (5, 9) bind @p0 = 5 and @p1 = 9.
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd
        End Function
    End Class
End Namespace
