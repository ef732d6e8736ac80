Imports MySqlConnector

''' <summary>Fills the tests' database (pespos_test, made by setup.sh) and points the program at it.</summary>
Public Module TestDatabase

    ''' <summary>Fills the database; the payment methods are Cash and Card unless others are named.</summary>
    Public Sub Fill(ParamArray paymentMethods() As String)
        ' Setting the shared DbName makes the program's own connections use this database.
        AppSettings.Default("DbName") = "pespos_test"
        Using db As New MySqlConnection("Server=localhost;Database=pespos_test;User ID=pespos;Password=pespos")
            db.Open()
            ' The tables are emptied first so every Fill starts from the same rows with the same
            ' fixed ids that the tests refer to.
            For Each table In {"countries", "zones", "customers", "address_book", "payment_methods"}
                Exec(db, "DELETE FROM " & table)
            Next
            Insert(db, "countries", 1, "Germany")
            Insert(db, "countries", 2, "France")
            Insert(db, "zones", 10, 1, "Berlin")
            Insert(db, "zones", 11, 1, "Hamburg")
            Insert(db, "zones", 20, 2, "Alsace")
            Insert(db, "customers", 1, "Ada", "Lovelace", "f", "Engines Ltd", "1 Main St", "Flat 2", "Berlin", "10115", 10, 1, "555-1", "555-2", New Date(1815, 12, 10), "ada@example.com")
            Insert(db, "customers", 2, "Bob", "Stone", "m", "", "9 Rue Haute", "", "Colmar", "68000", 20, 2, "555-3", "", DBNull.Value, "bob@example.com")
            Insert(db, "address_book", 100, 1, "Ada", "Byron", "f", "Home Co", "5 Port Rd", "Unit 1", "Hamburg", "20095", 11, 1)
            Insert(db, "address_book", 101, 1, "Ann", "King", "f", "", "7 Quai Est", "", "Strasbourg", "67000", 20, 2)
            Insert(db, "address_book", 200, 2, "Bob", "Stone", "m", "", "3 Allee", "", "Mulhouse", "68100", 20, 2)
            ' Each payment method's first column gets DBNull, which leaves its id to the database.
            For Each name In If(paymentMethods.Length > 0, paymentMethods, {"Cash", "Card"})
                Insert(db, "payment_methods", DBNull.Value, name)
            Next
        End Using
    End Sub

    Public Sub Insert(ByVal db As MySqlConnection, ByVal table As String, ParamArray values() As Object)
        ' Adds one placeholder per value; three values give "VALUES (@p0, @p1, @p2)". No column
        ' list is given, so the values must follow the table's column order.
        Exec(db, "INSERT INTO " & table & " VALUES (" & String.Join(", ", values.Select(Function(v, i) "@p" & i)) & ")", values)
    End Sub

    Private Sub Exec(ByVal db As MySqlConnection, ByVal sql As String, ParamArray values() As Object)
        Using cmd As New MySqlCommand(sql, db)
            For i = 0 To values.Length - 1
                ' These names match the "@p" & i placeholders built by Insert. DELETE calls pass
                ' no values, so the loop is skipped for them.
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Module
