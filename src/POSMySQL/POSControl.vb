Namespace POSMySQL.POSControl

    'The site's database: the connection string "Inventory" of web.config, and queries whose values go in as parameters @p0, @p1, ...
    Public Class CDBUtil

        ''' <summary>
        ''' Opens a connection from the "Inventory" connection string and hands it to the caller,
        ''' who owns it and must close it, as the tests' Using blocks do.
        ''' </summary>
        Public Function EstablishConnection() As MySqlConnection
            Return OpenConnection(System.Configuration.ConfigurationManager.ConnectionStrings("Inventory").ConnectionString)
        End Function

        'Another server and database, with the user and password of the site's setting
        Public Function EstablishConnection(ByVal ipServer As String, ByVal databaseName As String) As MySqlConnection
            ' Starts from the site's own connection string so user, password and other options
            ' carry over, then replaces only the server and the database.
            Dim builder As New MySqlConnectionStringBuilder(System.Configuration.ConfigurationManager.ConnectionStrings("Inventory").ConnectionString)
            builder.Server = ipServer
            builder.Database = databaseName
            Return OpenConnection(builder.ConnectionString)
        End Function

        Public Function List(ByVal sql As String, ByVal objCnn As MySqlConnection, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using adapter As New MySqlDataAdapter(NewCommand(sql, objCnn, values))
                adapter.Fill(dt)
            End Using
            Return dt
        End Function

        'Runs an INSERT, UPDATE or DELETE; returns the id an INSERT made
        Public Function Execute(ByVal sql As String, ByVal objCnn As MySqlConnection, ByVal ParamArray values() As Object) As Integer
            Using cmd As MySqlCommand = NewCommand(sql, objCnn, values)
                cmd.ExecuteNonQuery()
                ' LastInsertedId is a Long, so CInt throws an OverflowException for an id past
                ' Integer.MaxValue.
                Return CInt(cmd.LastInsertedId)
            End Using
        End Function

        Private Function OpenConnection(ByVal connectionString As String) As MySqlConnection
            Dim objCnn As New MySqlConnection(connectionString)
            ' Every connection is opened here before it is returned, which List and Execute rely
            ' on, since neither opens one.
            objCnn.Open()
            Return objCnn
        End Function

        Private Function NewCommand(ByVal sql As String, ByVal objCnn As MySqlConnection, ByVal values() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(sql, objCnn)
            ' The name comes from the position, so the third value becomes @p2; an empty array
            ' adds no parameters.
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd
        End Function
    End Class

    Public Class FormatClass
        ''' <summary>
        ''' Both formats start at two decimals, and FormatParam overwrites them only for the setting
        ''' rows it finds.
        ''' </summary>
        Public MaterialQtyFormat As String = "#,##0.00"
        Public CurrencyFormat As String = "#,##0.00"
    End Class

    Public Class UtilityFunction
        'The formats of quantities and money, from the decimals the settings give
        Public Sub FormatParam(ByVal formatObject As FormatClass, ByVal langID As Integer, ByVal objCnn As MySqlConnection)
            ' A setting that has no row leaves its field at the default, because only the rows
            ' returned are applied.
            Dim dt As DataTable = New CDBUtil().List("SELECT name, value FROM setting WHERE name IN ('QtyDecimal', 'CurrencyDecimal')", objCnn)
            For Each dr As DataRow In dt.Rows
                ' A value of 3 gives "#,##0.000" and a value of 0 gives "#,##0" with no point;
                ' because of the > 0 test, a negative value also gives no point.
                Dim numberFormat As String = "#,##0" & If(CInt(dr("value")) > 0, "." & New String("0"c, CInt(dr("value"))), "")
                ' The WHERE clause lets only two names through, so any row that is not QtyDecimal
                ' is CurrencyDecimal.
                If dr("name").ToString = "QtyDecimal" Then
                    formatObject.MaterialQtyFormat = numberFormat
                Else
                    formatObject.CurrencyFormat = numberFormat
                End If
            Next
        End Sub
    End Class
End Namespace
