' Copies a customer's shipping and billing details between the form's controls and the Customer
' business object, in both directions. SaveCustomerAt reads the controls into fresh
' ShippingInformation and BillingInformation objects and stores the customer in the Customers
' collection at a given index. LoadCustomer does the reverse and pushes each section back into the
' matching controls. Save writes "" for a missing zone or country ID, and Load treats null and ""
' alike, so a saved customer loads back cleanly. CopyPaymentMethods builds a name-keyed payment
' method lookup that begins with a blank entry. Every method reports exceptions in a message box
' instead of rethrowing them.
Imports pespos.core
Imports pespos.core.BusinessObjects

Partial Public Class CustomerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Re-keys the entries by PaymentMethod.Name rather than by pm's own keys, and puts a blank ""
    ''' entry with a new PaymentMethod first. A duplicate name, a name equal to "", a null name or a
    ''' null pm throws inside the Try. The caller then gets the entries added so far, for example
    ''' only the blank entry when pm is null.
    ''' </summary>
    Private Function CopyPaymentMethods(ByVal pm As Dictionary(Of String, PaymentMethod)) As Dictionary(Of String, PaymentMethod)
        Dim pymts As New Dictionary(Of String, PaymentMethod)
        Try
            pymts.Add("", New PaymentMethod)
            For Each i As KeyValuePair(Of String, PaymentMethod) In pm
                pymts.Add(i.Value.Name, i.Value)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.o, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return pymts
    End Function

    ''' <summary>
    ''' cust is given its new shipping and billing objects before the store into Customers(i). If i
    ''' is out of range, cust has already changed when the exception is shown.
    ''' </summary>
    Private Sub SaveCustomerAt(ByRef cust As Customer, ByVal i As Integer)
        Try
            Dim ship As New ShippingInformation

            ship.SelectedIndex = cbShippingOption.SelectedIndex
            ship.SameWithCustomer = chkInfoToShipping.Checked
            ship.FirstName = txtShippingFirstName.Text
            ship.LastName = txtShippingLastName.Text
            ' Gender is read from the MI control, and LoadCustomer writes it back to that same
            ' control.
            ship.Gender = txtShippingMI.Text
            ship.Company = txtShippingCompany.Text
            ship.StreetAddress = txtShippingStreetAddress.Text
            ship.Address2 = txtShippingAddressLine2.Text
            ship.City = txtShippingCity.Text
            ship.PostCode = txtShippingPostcode.Text
            ship.State = cbShippingState.Text
            ship.Country = cbShippingCountry.Text

            ' With no selected item, SelectedValue is Nothing; storing "" keeps ZoneID non-null,
            ' and LoadCustomer reads "" the same as null.
            If Not cbShippingState.SelectedValue Is Nothing Then
                ship.ZoneID = CStr(cbShippingState.SelectedValue)
            Else
                ship.ZoneID = ""
            End If

            If Not cbShippingCountry.SelectedValue Is Nothing Then
                ship.CountryID = CStr(cbShippingCountry.SelectedValue)
            Else
                ship.CountryID = ""
            End If

            'load billing info
            Dim billing As New BillingInformation

            billing.SelectedIndex = cbBillingOption.SelectedIndex
            billing.SameWithShipping = chkBillingSameAs.Checked
            billing.FirstName = txtBillingFirstName.Text
            billing.LastName = txtBillingLastName.Text
            billing.Gender = txtBillingMI.Text
            billing.Company = txtBillingCompany.Text
            billing.StreetAddress = txtBillingStreetAddress.Text
            billing.Address2 = txtBillingAddressLine2.Text
            billing.City = txtBillingCity.Text
            billing.PostCode = txtBillingPostcode.Text
            billing.State = cbBillingState.Text
            billing.Country = cbBillingCountry.Text

            If Not cbBillingState.SelectedValue Is Nothing Then
                billing.ZoneID = CStr(cbBillingState.SelectedValue)
            Else
                billing.ZoneID = ""
            End If

            If Not cbBillingCountry.SelectedValue Is Nothing Then
                billing.CountryID = CStr(cbBillingCountry.SelectedValue)
            Else
                billing.CountryID = ""
            End If

            cust.ShippingInfo = ship
            cust.BillingInfo = billing
            Customers(i) = cust

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.o, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' A section whose info object is Nothing is skipped, so those controls keep whatever they
    ''' showed before. If an exception occurs partway, the form is left partly filled.
    ''' </summary>
    Private Sub LoadCustomer(ByVal cust As Customer)
        Try
            If Not cust.ShippingInfo Is Nothing Then
                Dim ship As ShippingInformation = cust.ShippingInfo

                cbShippingOption.SelectedIndex = ship.SelectedIndex
                chkInfoToShipping.Checked = ship.SameWithCustomer
                txtShippingFirstName.Text = ship.FirstName
                txtShippingLastName.Text = ship.LastName
                ' A Nothing gender clears the selection with index -1 instead of assigning Nothing
                ' to Text.
                If ship.Gender Is Nothing Then
                    txtShippingMI.SelectedIndex = -1
                Else
                    txtShippingMI.Text = ship.Gender
                End If
                txtShippingCompany.Text = ship.Company
                txtShippingStreetAddress.Text = ship.StreetAddress
                txtShippingAddressLine2.Text = ship.Address2
                txtShippingCity.Text = ship.City
                txtShippingPostcode.Text = ship.PostCode

                ' A null or empty ID becomes "" here, the same value SaveCustomerAt writes when
                ' nothing is selected.
                If String.IsNullOrEmpty(ship.ZoneID) Then
                    cbShippingState.SelectedValue = ""
                Else
                    cbShippingState.SelectedValue = ship.ZoneID
                End If

                If String.IsNullOrEmpty(ship.CountryID) Then
                    cbShippingCountry.SelectedValue = ""
                Else
                    cbShippingCountry.SelectedValue = ship.CountryID
                End If
            End If

            If Not cust.BillingInfo Is Nothing Then
                Dim billing As BillingInformation = cust.BillingInfo

                cbBillingOption.SelectedIndex = billing.SelectedIndex
                chkBillingSameAs.Checked = billing.SameWithShipping
                txtBillingFirstName.Text = billing.FirstName
                txtBillingLastName.Text = billing.LastName
                If billing.Gender Is Nothing Then
                    txtBillingMI.SelectedIndex = -1
                Else
                    txtBillingMI.Text = billing.Gender
                End If
                txtBillingCompany.Text = billing.Company
                txtBillingStreetAddress.Text = billing.StreetAddress
                txtBillingAddressLine2.Text = billing.Address2
                txtBillingCity.Text = billing.City
                txtBillingPostcode.Text = billing.PostCode

                If String.IsNullOrEmpty(billing.ZoneID) Then
                    cbBillingState.SelectedValue = ""
                Else
                    cbBillingState.SelectedValue = billing.ZoneID
                End If

                ' This test is inverted compared with the shipping country, but the result is the
                ' same: an empty ID sets "" and any other ID is selected as given.
                If Not String.IsNullOrEmpty(billing.CountryID) Then
                    cbBillingCountry.SelectedValue = billing.CountryID
                Else
                    cbBillingCountry.SelectedValue = ""
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.o, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
