Imports pespos.core
Imports pespos.core.BusinessObjects

Partial Public NotInheritable Class CustomerForm
    Inherits System.Windows.Forms.Form

#Region "Properties"

#End Region

#Region "Events"

    ''' <summary>
    ''' Runs on a click in the customers grid: it saves the shown customer's shipping and billing
    ''' tabs, then shows the clicked customer, their saved tabs and their cart.
    ''' </summary>
    Private Sub LoadCustomerFromGridRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCustomers.CellClick
        Try
            ' A click on the column header row comes with RowIndex -1 and is ignored.
            If e.RowIndex <= -1 Then
                Exit Sub
            End If
            ' The previous customer's tabs must be saved here, while the controls still show them
            ' and _selectedIndex still points at that customer.
            If Not _currentCustomer Is Nothing Then
                SaveCustomerAt(_currentCustomer, _selectedIndex)
            End If

            ' The six values are read back from the grid cells that CustomerForm_Load filled, so
            ' the grid's column order must stay as that method adds it.
            Dim ID As String = dgvCustomers.Item(StaticInitializerHolder.GetString("|JLKPRZMv{"), e.RowIndex).Value.ToString()
            Dim Name As String = dgvCustomers.Item(StaticInitializerHolder.GetString("yVMLKq^RZ"), e.RowIndex).Value.ToString()
            Dim LName As String = dgvCustomers.Item(2, e.RowIndex).Value.ToString()
            Dim Email As String = dgvCustomers.Item(StaticInitializerHolder.GetString("|VKF"), e.RowIndex).Value.ToString()
            Dim Tel As String = dgvCustomers.Item(StaticInitializerHolder.GetString("lK^KZ"), e.RowIndex).Value.ToString()
            Dim City As String = dgvCustomers.Item(StaticInitializerHolder.GetString("zR^VS~[[MZLL"), e.RowIndex).Value.ToString()
            ' The key is built with the same separator and field order as in CustomerForm_Load, so
            ' that it matches the key stored for this row there.
            Dim key As String = StaticInitializerHolder.GetString("`") & ID & StaticInitializerHolder.GetString("`") & Name & StaticInitializerHolder.GetString("`") & LName & StaticInitializerHolder.GetString("`") & Email & StaticInitializerHolder.GetString("`") & Tel & StaticInitializerHolder.GetString("`") & City & StaticInitializerHolder.GetString("`")

            ' A key that is not in CustomerIndex throws, and the click ends in the message below
            ' with the form unchanged.
            Dim index As Integer = CustomerIndex(key)
            Dim C As Customer = Customers(index)
            _currentCustomer = C
            _selectedIndex = index
            _customersLoaded = False
            _hasShippingInfo = False

            ' This runs before LoadCustomer so that the shipping and billing state lists already
            ' hold the zones of the saved countries when LoadCustomer sets their values.
            DisplayCustomerLocation(CInt(C.CountryID), CInt(C.ZoneID), C.ShippingInfo, C.BillingInfo)
            txtFirstName.Text = C.FirstName
            txtLastName.Text = C.LastName
            txtMI.Text = C.Gender
            txtCompany.Text = C.Company
            txtStreetAddress.Text = C.StreetAddress
            txtAddressLine2.Text = C.Address2
            txtCity.Text = C.City
            txtPostCode.Text = C.PostCode
            txtTelephone.Text = C.Telephone
            txtFaxNumber.Text = C.Fax
            ' Keeps only the text before the first space, e.g. "1990-05-01 00:00:00" becomes
            ' "1990-05-01".
            txtDOB.Text = C.DOB.Split(" "c)(0)
            txtEmailAddress.Text = C.EmailAddress

            ' Each option list gets its own table, so choosing an entry in one does not move the
            ' other.
            cbShippingOption.DataSource = ActiveUser.GetAddressBookList(C.AddressBook)
            cbShippingOption.DisplayMember = StaticInitializerHolder.GetString("i^SJZ")
            cbShippingOption.ValueMember = StaticInitializerHolder.GetString("tZF")
            cbBillingOption.DataSource = ActiveUser.GetAddressBookList(C.AddressBook)
            cbBillingOption.DisplayMember = StaticInitializerHolder.GetString("i^SJZ")
            cbBillingOption.ValueMember = StaticInitializerHolder.GetString("tZF")

            ' On the first visit to a customer, their saved tabs are cleared, so LoadCustomer
            ' leaves the blanked inputs below empty. On later visits, the cart and the saved tabs
            ' are kept.
            If Not Carts.ContainsKey(C.CustomerID) Then
                C.ShippingInfo = Nothing
                C.BillingInfo = Nothing
                Dim newCart As New Cart(dbSettings)
                newCart.ZoneGeos = IdMap
                newCart.TaxRates = DiscountAmounts
                newCart.DiscountCoupons = DiscountCoupons
                newCart.Customer = C
                Carts.Add(C.CustomerID, newCart)
            End If

            ' Unchecking a box that was checked fires CheckBoxChanged, which blanks the tab that
            ' box fills; the inputs are blanked below anyway.
            chkInfoToShipping.Checked = False
            chkBillingSameAs.Checked = False
            cbShippingMethod.SelectedIndex = -1
            cbPaymentMethod.SelectedIndex = -1
            txtDiscountCoupon.Enabled = True
            txtComments.Enabled = True
            cbShippingMethod.Enabled = True
            cbPaymentMethod.Enabled = True
            btnCheckout.Enabled = True

            'clear address inputs
            txtShippingFirstName.Text = ""
            txtShippingLastName.Text = ""
            txtShippingMI.SelectedIndex = -1
            txtShippingCompany.Text = ""
            txtShippingStreetAddress.Text = ""
            txtShippingAddressLine2.Text = ""
            txtShippingCity.Text = ""
            cbShippingState.SelectedValue = ""
            txtShippingPostCode.Text = ""
            ' If this changes the selection, ShippingCountryChanged rebinds the shipping state
            ' list to every zone. LoadCustomer then sets the zone before the country, so the zone
            ' survives when the list is narrowed again.
            cbShippingCountry.SelectedValue = ""
            txtBillingFirstName.Text = ""
            txtBillingLastName.Text = ""
            txtBillingMI.SelectedIndex = -1
            txtBillingCompany.Text = ""
            txtBillingStreetAddress.Text = ""
            txtBillingAddressLine2.Text = ""
            txtBillingCity.Text = ""
            cbBillingState.SelectedValue = ""
            txtBillingPostCode.Text = ""
            cbBillingCountry.SelectedValue = ""

            ' LoadCustomer overwrites the blanks only for sections that were saved;
            ' LoadCustomerCart can index Carts safely because the cart was made above.
            LoadCustomer(C)
            LoadCustomerCart(C.CustomerID)
            _customersLoaded = True
        Catch ex As Exception
            ' Any failure above shows the exception's message inside a fixed text; fields already
            ' set keep their new values.
            MessageBox.Show(StaticInitializerHolder.GetString("~Q" & ChrW(31) & "VQKZMQ^S" & ChrW(31) & "ZMMPM" & ChrW(31) & "W^L" & ChrW(31) & "P\\JMMZ[" & ChrW(31) & "HWVSZ" & ChrW(31) & "OMP\ZLLVQX" & ChrW(31) & "FPJM" & ChrW(31) & "MZNJZLK" & ChrW(17) & ChrW(31) & "oSZ^LZ" & ChrW(31) & "\PQK^\K" & ChrW(31) & "IZQ[PM" & ChrW(31) & "YPM" & ChrW(31) & "^LLVLK^Q\Z" & ChrW(31) & "^Q[" & ChrW(31) & "VQ\SJ[Z" & ChrW(31) & "KWZ" & ChrW(31) & "YPSSPHVQX" & ChrW(31) & "ZMMPM" & ChrW(31) & "RZLL^XZ" & ChrW(5) & ChrW(31) & ChrW(24)) & ex.Message & StaticInitializerHolder.GetString(ChrW(24)), StaticInitializerHolder.GetString("~OOSV\^KVPQ" & ChrW(31) & "zMMPM"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shipping inputs from the chosen address book entry of the current customer.
    ''' </summary>
    Private Sub OnAddressSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbShippingOption.SelectedIndexChanged
        Try
            Dim cmb As ComboBox = CType(sender, ComboBox)
            ' And evaluates both sides; the check on _customersLoaded skips the changes that
            ' rebinding the list fires during a grid click.
            If Not cmb.SelectedValue Is Nothing And _customersLoaded Then
                Dim AddressBookID As String = cmb.SelectedValue.ToString()
                ' The blank first entry has the value "", so choosing it leaves the inputs as they
                ' are.
                If Trim(AddressBookID).Length > 0 And IsNumeric(AddressBookID) Then
                    ' Item throws for an id that is not in the book, and that ends in the message
                    ' below.
                    Dim address As AddressBook = _currentCustomer.AddressBook.Item(AddressBookID)
                    If Not address Is Nothing Then
                        txtShippingFirstName.Text = address.FirstName
                        txtShippingLastName.Text = address.LastName
                        txtShippingMI.Text = address.Gender
                        txtShippingCompany.Text = address.Company
                        txtShippingStreetAddress.Text = address.StreetAddress
                        txtShippingAddressLine2.Text = address.Address2
                        txtShippingCity.Text = address.City
                        txtShippingPostCode.Text = address.PostCode
                        ' The country is set first. ShippingCountryChanged is then called
                        ' directly, so the state list holds that country's zones even if the
                        ' selection did not change and no event fired. Only then is the zone
                        ' chosen from that list.
                        cbShippingCountry.SelectedValue = address.CountryID
                        ShippingCountryChanged(sender, New EventArgs())
                        cbShippingState.SelectedValue = address.ZoneID
                    End If
                End If
            End If
        Catch ex As Exception
            ' Shows the same fixed text around the exception's message as the grid click handler.
            MessageBox.Show(StaticInitializerHolder.GetString("~Q" & ChrW(31) & "VQKZMQ^S" & ChrW(31) & "ZMMPM" & ChrW(31) & "W^L" & ChrW(31) & "P\\JMMZ[" & ChrW(31) & "HWVSZ" & ChrW(31) & "OMP\ZLLVQX" & ChrW(31) & "FPJM" & ChrW(31) & "MZNJZLK" & ChrW(17) & ChrW(31) & "oSZ^LZ" & ChrW(31) & "\PQK^\K" & ChrW(31) & "IZQ[PM" & ChrW(31) & "YPM" & ChrW(31) & "^LLVLK^Q\Z" & ChrW(31) & "^Q[" & ChrW(31) & "VQ\SJ[Z" & ChrW(31) & "KWZ" & ChrW(31) & "YPSSPHVQX" & ChrW(31) & "ZMMPM" & ChrW(31) & "RZLL^XZ" & ChrW(5) & ChrW(31) & ChrW(24)) & ex.Message & StaticInitializerHolder.GetString(ChrW(24)), StaticInitializerHolder.GetString("~OOSV\^KVPQ" & ChrW(31) & "zMMPM"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region

End Class
