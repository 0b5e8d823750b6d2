Namespace POSMySQL.POSControl

    Public Class CDBUtil

        'เปิดการเชื่อมต่อฐานข้อมูลตาม connection string "POSMySQL" ใน web.config
        Public Function EstablishConnection() As MySqlConnection
            Dim objCnn As New MySqlConnection(ConfigurationManager.ConnectionStrings("POSMySQL").ConnectionString)
            objCnn.Open()
            ' The connection comes back open, and the caller owns it and must close it.
            Return objCnn
        End Function

        ''' <summary>
        ''' Runs the query on the caller's connection and copies all of its rows into a new table.
        ''' Only the adapter is disposed here, so the connection stays the caller's to close.
        ''' </summary>
        Public Function List(ByVal strSQL As String, ByVal objCnn As MySqlConnection) As DataTable
            Dim dtResult As New DataTable
            Using objAdapter As New MySqlDataAdapter(strSQL, objCnn)
                objAdapter.Fill(dtResult)
            End Using
            Return dtResult
        End Function

    End Class

End Namespace
