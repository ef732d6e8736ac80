Imports System.Reflection
Imports pespos.core.BusinessObjects

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class CustomerFormTests

    ''' <summary>Starts the window as the program does and lets it handle its events.</summary>
    Private Shared Function StartForm(ParamArray paymentMethods() As String) As ___codefort.CustomerForm
        ' The database is reset before the form exists, so whatever the form reads comes from the
        ' rows Fill inserts. With no names given, the payment methods are Cash and Card.
        TestDatabase.Fill(paymentMethods)
        Dim form As New ___codefort.CustomerForm()
        form.Show()
        ' Processes pending window messages so the form has finished handling its startup events
        ' before a test reads its controls.
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Runs an action and closes, from within their modal loops, the message boxes it shows; counts them.</summary>
    Private Shared Function MessageBoxesShownBy(ByVal action As Action) As Integer
        Dim shown As Integer = 0
        ' A WinForms Timer ticks through the UI thread's message loop. A modal message box keeps
        ' pumping that loop, so Tick runs while the action is still blocked inside the box. Each
        ' box therefore stays open for about 100 ms at most.
        Using closer As New Timer() With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        ' Every open form other than the CustomerForm is counted
                                        ' as a message box. ToArray takes a snapshot first,
                                        ' because closing a form changes Application.OpenForms
                                        ' during the loop.
                                        For Each box In Application.OpenForms.OfType(Of Form).Where(Function(f) Not TypeOf f Is ___codefort.CustomerForm).ToArray()
                                            box.Close()
                                            ' The lambda captures shown, so two boxes closed in
                                            ' one tick add 2.
                                            shown += 1
                                        Next
                                    End Sub
            closer.Start()
            ' The action runs synchronously. When it returns, Using disposes the timer so no
            ' further ticks fire, and shown holds the total.
            action()
        End Using
        Return shown
    End Function

    ''' <summary>Clicks a cell of the customer grid's row.</summary>
    Private Shared Sub ClickRow(ByVal form As ___codefort.CustomerForm, ByVal row As Integer)
        ' OnCellClick is protected, so reflection calls it to raise CellClick for column 1 of the
        ' given row. The form's CellClick handlers run before this returns.
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.dgvCustomers, {New DataGridViewCellEventArgs(1, row)})
    End Sub

    <Fact>
    Public Sub WindowStartsWithCustomerGridAndItsColumns()
        Using form = StartForm()
            Assert.True(form.dgvCustomers.Visible)
            ' The arrays are compared in order, so a renamed or reordered column fails.
            Assert.Equal({"ID", "First name", "Last name", "E-mail", "Telephone", "City", "State", "Country"},
                         form.dgvCustomers.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub GridListsTheDatabasesCustomers()
        Using form = StartForm()
            ' Each row becomes its cell values joined by "|". The state and country ids stored for
            ' a customer appear as names: customer 2 has zone 20 and country 2, which show as
            ' Alsace and France.
            Dim rows = form.dgvCustomers.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray()
            Assert.Equal({"1|Ada|Lovelace|ada@example.com|555-1|Berlin|Berlin|Germany", "2|Bob|Stone|bob@example.com|555-3|Colmar|Alsace|France"}, rows)
        End Using
    End Sub

    <Fact>
    Public Sub UnreachableDatabaseShowsAMessageAndLeavesTheGridEmpty()
        ' Fill still runs against the reachable database, and DbName is set; only the port is then
        ' broken.
        TestDatabase.Fill()
        ' Port 1 makes the form's connection fail. Show is run inside MessageBoxesShownBy because
        ' the single message appears while the form starts.
        AppSettings.Default("DbPort") = 1
        Try
            Using form As New ___codefort.CustomerForm()
                Assert.Equal(1, MessageBoxesShownBy(AddressOf form.Show))
                Assert.Equal(0, form.dgvCustomers.Rows.Count)
            End Using
        Finally
            ' AppSettings.Default is shared, so port 3306 is restored even when an assert fails.
            ' Otherwise the bad port would carry into later tests, which run one at a time.
            AppSettings.Default("DbPort") = 3306
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingACustomerShowsItAndKeepsItsShippingAndBillingEntries()
        Using form = StartForm()
            ClickRow(form, 0)
            ' Customer 1's row as Fill inserts it, with zone 10 shown as Berlin and country 1
            ' shown as Germany.
            Assert.Equal({"Ada", "Lovelace", "f", "Engines Ltd", "1 Main St", "Flat 2", "Berlin", "10115", "555-1", "555-2", "ada@example.com", "Germany", "Berlin"},
                         {form.txtFirstName.Text, form.txtLastName.Text, form.txtMI.Text, form.txtCompany.Text, form.txtStreetAddress.Text, form.txtAddressLine2.Text,
                          form.txtCity.Text, form.txtPostcode.Text, form.txtTelephone.Text, form.txtFaxNumber.Text, form.txtEmailAddress.Text, form.cbCountry.Text, form.cbState.Text})
            ' The date part of the current culture's default date text, i.e. everything before the
            ' first space.
            Assert.Equal(New Date(1815, 12, 10).ToString().Split(" "c)(0), form.txtDob.Text)
            For Each book In {form.cbShippingOption, form.cbBillingOption}
                ' Both lists hold a blank item and then address-book ids 100 and 101 only. Entry
                ' 200 belongs to customer 2 and is left out.
                Assert.Equal({"", "100", "101"}, Enumerable.Range(0, book.Items.Count).Select(Function(i) CStr(DirectCast(book.Items(i), DataRowView)(book.ValueMember))).ToArray())
                ' Entry 100 is displayed as first and last name, street and city joined by commas.
                Assert.Equal("Ada Byron, 5 Port Rd, Hamburg", book.GetItemText(book.Items(1)))
            Next

            form.txtShippingFirstName.Text = "Typed"
            form.cbShippingCountry.SelectedValue = "2"
            form.cbShippingState.SelectedValue = "20"
            form.txtBillingCompany.Text = "Bill Co"
            ' Choosing Bob blanks the edited fields and leaves both shipping combos with
            ' SelectedValue "".
            ClickRow(form, 1)
            Assert.Equal("Bob", form.txtFirstName.Text)
            Assert.Equal({"", "", "", ""}, {form.txtShippingFirstName.Text, form.txtBillingCompany.Text, form.cbShippingCountry.SelectedValue, form.cbShippingState.SelectedValue})

            ' Choosing Ada again brings back the typed values, not the stored ones: country 2 and
            ' state 20 show as France and Alsace.
            ClickRow(form, 0)
            Assert.Equal({"Typed", "France", "Alsace", "Bill Co", "Engines Ltd"},
                         {form.txtShippingFirstName.Text, form.cbShippingCountry.Text, form.cbShippingState.Text, form.txtBillingCompany.Text, form.txtCompany.Text})
        End Using
    End Sub

    <Fact>
    Public Sub HeaderClickChoosesNobodyAndTheCartShowsItsLines()
        Using form = StartForm()
            ' Mono's grid raises no CellClick for its header row: the handler gets the event that .NET's raises.
            Dim handler = GetType(___codefort.CustomerForm).GetMethod("LoadCustomerFromGridRow", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Row index -1 stands for the header. The handler must show no message and load no
            ' customer.
            Assert.Equal(0, MessageBoxesShownBy(Sub() handler.Invoke(form, {form.dgvCustomers, New DataGridViewCellEventArgs(1, -1)})))
            Assert.Equal("", form.txtFirstName.Text)

            ClickRow(form, 0)
            ' Customer 1 starts with no product lines and a total of "0".
            Assert.Equal({0, "0"}, {form.dgvProducts.Rows.Count, form.lblTotalItems.Text})
            ' The cart is edited directly through the shared Carts. The product grid shows it only
            ' after the customer is chosen again, which is why the next two clicks switch away and
            ' back.
            ___codefort.CustomerForm.Carts("1").Products.Add(New Product With {.ProductID = "P1", .Name = "Lamp", .Price = 2.5, .Quantity = 2})
            ClickRow(form, 1)
            ClickRow(form, 0)
            ' The last cell is price times quantity: 2.5 × 2 = 5.0.
            Assert.Equal({"P1", "Lamp", 2.5, 2, 5.0}, form.dgvProducts.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))
            ' The total is "1" while the quantity is 2, so the label counts lines, not units.
            Assert.Equal("1", form.lblTotalItems.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingAnAddressBookEntryFillsTheShippingTab()
        Using form = StartForm()
            ClickRow(form, 0)
            ' Each entry is an address-book id followed by the expected shipping fields. Hamburg
            ' comes from zone 11 and Alsace from zone 20.
            For Each entry In {({"100", "Ada", "Byron", "f", "Home Co", "5 Port Rd", "Unit 1", "Hamburg", "20095", "Hamburg", "Germany"}),
                               ({"101", "Ann", "King", "f", "", "7 Quai Est", "", "Strasbourg", "67000", "Alsace", "France"})}
                form.cbShippingOption.SelectedValue = entry(0)
                Assert.Equal(entry, {CStr(form.cbShippingOption.SelectedValue), form.txtShippingFirstName.Text, form.txtShippingLastName.Text, form.txtShippingMI.Text,
                    form.txtShippingCompany.Text, form.txtShippingStreetAddress.Text, form.txtShippingAddressLine2.Text, form.txtShippingCity.Text,
                    form.txtShippingPostcode.Text, form.cbShippingState.Text, form.cbShippingCountry.Text})
            Next

            ' Selecting the blank first item leaves entry 101's values in place rather than
            ' clearing them.
            form.cbShippingOption.SelectedIndex = 0
            Assert.Equal({"Ann", "Alsace", "France"}, {form.txtShippingFirstName.Text, form.cbShippingState.Text, form.cbShippingCountry.Text})
        End Using
    End Sub

    ''' <summary>What a tab shows: names, company, street, line 2, city, postcode, country, state, gender.</summary>
    Private Shared Function Shown(ParamArray fields() As Control) As String()
        Return fields.Select(Function(c) c.Text).ToArray()
    End Function

    <Fact>
    Public Sub SameAsBoxesCopyOneTabIntoTheNextAndClearItWhenUnticked()
        Using form = StartForm()
            ClickRow(form, 0)
            ' These lambdas read the controls afresh at each call, in the same field order as ada,
            ' so each tick and untick can be compared.
            Dim shipping = Function() Shown(form.txtShippingFirstName, form.txtShippingLastName, form.txtShippingCompany, form.txtShippingStreetAddress,
                form.txtShippingAddressLine2, form.txtShippingCity, form.txtShippingPostcode, form.cbShippingCountry, form.cbShippingState, form.txtShippingMI)
            Dim billing = Function() Shown(form.txtBillingFirstName, form.txtBillingLastName, form.txtBillingCompany, form.txtBillingStreetAddress,
                form.txtBillingAddressLine2, form.txtBillingCity, form.txtBillingPostcode, form.cbBillingCountry, form.cbBillingState, form.txtBillingMI)
            Dim ada = {"Ada", "Lovelace", "Engines Ltd", "1 Main St", "Flat 2", "Berlin", "10115", "Germany", "Berlin", "f"}
            Dim blank = Enumerable.Repeat("", 10).ToArray()

            form.cbShippingOption.SelectedValue = "101"
            form.chkInfoToShipping.Checked = True
            Assert.Equal(ada, shipping())
            ' Ticking also clears the address-book choice. The shipping state becomes Ada's zone
            ' 10, replacing entry 101's zone 20.
            Assert.Equal({"", "", "10"}, {form.cbShippingOption.Text, form.cbShippingOption.SelectedValue, form.cbShippingState.SelectedValue})

            ' Billing state 20 is set first, so the later check shows that ticking overwrites it
            ' with 10.
            form.cbBillingState.SelectedValue = "20"
            form.chkBillingSameAs.Checked = True
            Assert.Equal(ada, billing())
            Assert.Equal("10", form.cbBillingState.SelectedValue)

            ' Unticking blanks all ten billing fields; it does not restore state 20.
            form.chkBillingSameAs.Checked = False
            Assert.Equal(blank, billing())
            form.chkInfoToShipping.Checked = False
            Assert.Equal(blank, shipping())
            ' The combos are left with SelectedValue "", and the MI box has no selected item,
            ' since CStr(Nothing) gives "".
            Assert.Equal({"", "", ""}, {form.cbShippingCountry.SelectedValue, form.cbShippingState.SelectedValue, CStr(form.txtShippingMI.SelectedItem)})
        End Using
    End Sub

    Private Shared Function Listed(ByVal list As ComboBox) As String()
        ' GetItemText returns each item's displayed text, which uses DisplayMember when the list
        ' is bound.
        Return list.Items.Cast(Of Object).Select(Function(i) list.GetItemText(i)).ToArray()
    End Function

    <Fact>
    Public Sub PaymentMethodsAreListedByNameAfterABlankEntry()
        Using form = StartForm()
            ' A blank entry comes first, then the names in the order Fill inserted them.
            Assert.Equal({"", "Cash", "Card"}, Listed(form.cbPaymentMethod))
            form.cbPaymentMethod.SelectedIndex = 2
            ' Choosing a customer resets the payment method to the blank entry.
            ClickRow(form, 0)
            Assert.Equal("", form.cbPaymentMethod.Text)
        End Using
    End Sub

    <Fact>
    Public Sub APaymentMethodNameTakenTwiceOrBlankShowsAMessageAndListsWhatCameBefore()
        ' In the first case the repeated Cash stops the list after Card, so Cheque never appears.
        ' In the second the blank name stops it after Cash.
        For Each clash In {(Names:={"Cash", "Card", "Cash", "Cheque"}, Listed:={"", "Cash", "Card"}), (Names:={"Cash", "", "Card"}, Listed:={"", "Cash"})}
            Dim form As ___codefort.CustomerForm = Nothing
            ' The form is assigned inside the lambda so it can still be used after the message box
            ' closes.
            Assert.Equal(1, MessageBoxesShownBy(Sub() form = StartForm(clash.Names)))
            Using form
                Assert.Equal(clash.Listed, Listed(form.cbPaymentMethod))
            End Using
        Next
    End Sub

End Class
