Imports MySqlConnector
Imports pespos.core
Imports pespos.core.BusinessObjects

Partial Public NotInheritable Class CustomerForm

    ''' <summary>The countries as list rows, copied into each country list.</summary>
    Private _countries As DataTable = ListRows()

    ''' <summary>Reads the shop's countries, zones, customers and payment methods from its database.</summary>
    Private Sub CustomerForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Customers = New Customer() {}
        CustomerIndex = New Dictionary(Of String, Integer)
        Zones = New Dictionary(Of Integer, Zone)
        PaymentMethods = New Dictionary(Of String, PaymentMethod)
        Carts = New Dictionary(Of String, Cart)
        ActiveUser = New AddressBookHelper
        dbSettings = New MySQLSettings(My.Settings.DbServer, My.Settings.DbPort, My.Settings.DbName, My.Settings.DbUser, My.Settings.DbPassword)
        Try
            Using db As New MySqlConnection(dbSettings.ConnectionString)
                db.Open()
                For Each r As DataRow In Query(db, "SELECT id, name FROM countries ORDER BY name").Rows
                    _countries.Rows.Add(r("id"), r("name"))
                Next
                For Each r As DataRow In Query(db, "SELECT id, country_id, name FROM zones ORDER BY name").Rows
                    Zones.Add(CInt(r("id")), New Zone With {.ZoneID = CInt(r("id")), .CountryID = CInt(r("country_id")), .Name = CStr(r("name"))})
                Next

                Dim byID As New Dictionary(Of String, Customer)
                For Each r As DataRow In Query(db, "SELECT c.*, z.name AS state, n.name AS country FROM customers c " &
                        "LEFT JOIN zones z ON z.id = c.zone_id LEFT JOIN countries n ON n.id = c.country_id ORDER BY c.id").Rows
                    Dim c As Customer = ReadAddress(Of Customer)(r)
                    c.CustomerID = CStr(r("id"))
                    c.Telephone = Convert.ToString(r("telephone"))
                    c.Fax = Convert.ToString(r("fax"))
                    c.DOB = Convert.ToString(r("dob"))
                    c.EmailAddress = Convert.ToString(r("email"))
                    byID.Add(c.CustomerID, c)
                    dgvCustomers.Rows.Add(c.CustomerID, c.FirstName, c.LastName, c.EmailAddress, c.Telephone, c.City, Convert.ToString(r("state")), Convert.ToString(r("country")))
                    CustomerIndex.Add(String.Join(StaticInitializerHolder.GetString("`"), "", c.CustomerID, c.FirstName, c.LastName, c.EmailAddress, c.Telephone, c.City, ""), CustomerIndex.Count)
                Next
                Customers = byID.Values.ToArray()
                For Each r As DataRow In Query(db, "SELECT * FROM address_book ORDER BY id").Rows
                    byID(CStr(r("customer_id"))).AddressBook.Add(CStr(r("id")), ReadAddress(Of AddressBook)(r))
                Next
                For Each r As DataRow In Query(db, "SELECT id, name FROM payment_methods ORDER BY id").Rows
                    PaymentMethods.Add(CStr(r("id")), New PaymentMethod With {.Name = Convert.ToString(r("name"))})
                Next
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.o, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Bind(cbCountry, _countries.Copy())
        Bind(cbShippingCountry, _countries.Copy())
        Bind(cbBillingCountry, _countries.Copy())
        Bind(cbState, ZoneRows(""))
        Bind(cbShippingState, ZoneRows(""))
        Bind(cbBillingState, ZoneRows(""))
        cbPaymentMethod.DataSource = CopyPaymentMethods(PaymentMethods).Keys.ToList()
    End Sub

    Private Shared Function Query(ByVal db As MySqlConnection, ByVal sql As String) As DataTable
        Dim rows As New DataTable()
        Using adapter As New MySqlDataAdapter(sql, db)
            adapter.Fill(rows)
        End Using
        Return rows
    End Function

    ''' <summary>An address from a row of the customers or the address_book table.</summary>
    Private Shared Function ReadAddress(Of T As {Address, New})(ByVal r As DataRow) As T
        Return New T With {.FirstName = Convert.ToString(r("first_name")), .LastName = Convert.ToString(r("last_name")),
            .Gender = Convert.ToString(r("gender")), .Company = Convert.ToString(r("company")),
            .StreetAddress = Convert.ToString(r("street_address")), .Address2 = Convert.ToString(r("address_line2")),
            .City = Convert.ToString(r("city")), .PostCode = Convert.ToString(r("postcode")),
            .ZoneID = CStr(r("zone_id")), .CountryID = CStr(r("country_id"))}
    End Function

    ''' <summary>
    ''' A list's rows: id (a String) and name, the blank entry ("", "") first, which a list shows
    ''' when nothing is chosen.
    ''' </summary>
    Private Shared Function ListRows() As DataTable
        Dim rows As New DataTable()
        rows.Columns.Add("id")
        rows.Columns.Add("name")
        rows.Rows.Add("", "")
        Return rows
    End Function

    ''' <summary>The zones of a country ("" for every zone) as list rows.</summary>
    Private Function ZoneRows(ByVal countryID As String) As DataTable
        Dim rows As DataTable = ListRows()
        For Each z As Zone In Zones.Values
            If countryID = "" OrElse CStr(z.CountryID) = countryID Then
                rows.Rows.Add(CStr(z.ZoneID), z.Name)
            End If
        Next
        Return rows
    End Function

    ''' <summary>Shows list rows in a list, by name.</summary>
    Private Shared Sub Bind(ByVal list As ComboBox, ByVal rows As DataTable)
        list.DisplayMember = "name"
        list.ValueMember = "id"
        list.DataSource = rows
    End Sub

    ''' <summary>
    ''' Shows the customer's country and, in the state list, that country's zones with the
    ''' customer's zone chosen. Readies the shipping and billing state lists for the countries that
    ''' their saved entries name (every zone where there is none), so that LoadCustomer can choose
    ''' their zones.
    ''' </summary>
    Private Sub DisplayCustomerLocation(ByVal countryID As Integer, ByVal zoneID As Integer, ByVal shipping As ShippingInformation, ByVal billing As BillingInformation)
        cbCountry.SelectedValue = CStr(countryID)
        Bind(cbState, ZoneRows(CStr(countryID)))
        cbState.SelectedValue = CStr(zoneID)
        Bind(cbShippingState, ZoneRows(If(shipping Is Nothing, "", shipping.CountryID)))
        Bind(cbBillingState, ZoneRows(If(billing Is Nothing, "", billing.CountryID)))
    End Sub

    ''' <summary>Shows the lines of the customer's cart and their number.</summary>
    Private Sub LoadCustomerCart(ByVal customerID As String)
        dgvProducts.Rows.Clear()
        For Each line As Product In Carts(customerID).Products
            dgvProducts.Rows.Add(line.ProductID, line.Name, line.Price, line.Quantity, line.Price * line.Quantity)
        Next
        lblTotalItems.Text = CStr(dgvProducts.Rows.Count)
    End Sub

    ''' <summary>
    ''' Fills the shipping state list with the zones of the country that cbShippingCountry shows
    ''' (every zone where it shows none), keeping the chosen zone when it is one of them.
    ''' </summary>
    Private Sub ShippingCountryChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbShippingCountry.SelectedIndexChanged
        Dim zoneID As Object = cbShippingState.SelectedValue
        Bind(cbShippingState, ZoneRows(CStr(cbShippingCountry.SelectedValue)))
        cbShippingState.SelectedValue = If(zoneID, "")
    End Sub

End Class
