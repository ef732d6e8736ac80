Imports pespos.core
Imports pespos.core.BusinessObjects

Partial Public Class CustomerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Re-keys the methods by their Name rather than by the source dictionary's keys, under an
    ''' extra blank entry.
    ''' </summary>
    Private Function CopyPaymentMethods(ByVal pm As Dictionary(Of String, PaymentMethod)) As Dictionary(Of String, PaymentMethod)
        Dim pymts As New Dictionary(Of String, PaymentMethod)
        Try
            ' The blank key is taken first. A method whose Name is "" collides with it, and so
            ' does any duplicate Name. A Nothing Name also fails. In each case the loop stops,
            ' a message is shown and a partial dictionary is returned.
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
    ''' cust is ByRef and gets new shipping and billing objects. If storing it into Customers(i)
    ''' fails, cust has still been changed.
    ''' </summary>
    Private Sub SaveCustomerAt(ByRef cust As Customer, ByVal i As Integer)
        Try
            Dim ship As New ShippingInformation

            ship.SelectedIndex = cbShippingSelector.SelectedIndex
            ship.SameWithCustomer = chkSameWithCustomer.Checked
            ship.FirstName = txtFirstNameShipping.Text
            ship.LastName = txtLastNameShipping.Text
            ship.Gender = cbGenderShipping.Text
            ship.Company = txtCompanyShipping.Text
            ship.StreetAddress = txtAddress1Shipping.Text
            ship.Address2 = txtAddress2Shipping.Text
            ship.City = txtCityShipping.Text
            ship.PostCode = txtPostCodeShipping.Text
            ' Both the displayed text (State) and the bound value (ZoneID) are kept.
            ' LoadCustomer restores only the value.
            ship.State = cbZoneShipping.Text
            ship.Country = cbCountryShipping.Text

            ' SelectedValue is Nothing when nothing is selected. It is stored as "" so that
            ' ZoneID and CountryID are never Nothing after a save.
            If Not cbZoneShipping.SelectedValue Is Nothing Then
                ship.ZoneID = CStr(cbZoneShipping.SelectedValue)
            Else
                ship.ZoneID = ""
            End If

            If Not cbCountryShipping.SelectedValue Is Nothing Then
                ship.CountryID = CStr(cbCountryShipping.SelectedValue)
            Else
                ship.CountryID = ""
            End If

            'load billing info
            Dim billing As New BillingInformation

            billing.SelectedIndex = cbBillingSelector.SelectedIndex
            billing.SameWithShipping = chkSameWithBilling.Checked
            billing.FirstName = txtFirstNameBilling.Text
            billing.LastName = txtLastNameBilling.Text
            billing.Gender = cbGenderBilling.Text
            billing.Company = txtCompany.Text
            billing.StreetAddress = txtAddress1Billing.Text
            billing.Address2 = txtAddress2Billing.Text
            billing.City = txtCityBilling.Text
            billing.PostCode = txtPostCodeBilling.Text
            billing.State = cbZoneBilling.Text
            billing.Country = cbCountryBilling.Text

            If Not cbZoneBilling.SelectedValue Is Nothing Then
                billing.ZoneID = CStr(cbZoneBilling.SelectedValue)
            Else
                billing.ZoneID = ""
            End If

            If Not cbCountryBilling.SelectedValue Is Nothing Then
                billing.CountryID = CStr(cbCountryBilling.SelectedValue)
            Else
                billing.CountryID = ""
            End If

            cust.ShippingInfo = ship
            cust.BillingInfo = billing
            Customers(i) = cust
            Exit Sub

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.o, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' A section that is Nothing leaves its controls as they were, so the previous customer's
    ''' values stay on the form.
    ''' </summary>
    Private Sub LoadCustomer(ByVal cust As Customer)
        Try
            If Not cust.ShippingInfo Is Nothing Then
                Dim ship As ShippingInformation = cust.ShippingInfo

                ' An out-of-range saved index throws here. The catch then skips every field
                ' after it, including all billing fields.
                cbShippingSelector.SelectedIndex = ship.SelectedIndex
                chkSameWithCustomer.Checked = ship.SameWithCustomer
                txtFirstNameShipping.Text = ship.FirstName
                txtLastNameShipping.Text = ship.LastName
                ' A missing gender clears the selection instead of assigning Nothing as the
                ' text.
                If ship.Gender Is Nothing Then
                    cbGenderShipping.SelectedIndex = -1
                Else
                    cbGenderShipping.Text = ship.Gender
                End If
                txtCompanyShipping.Text = ship.Company
                txtAddress1Shipping.Text = ship.StreetAddress
                txtAddress2Shipping.Text = ship.Address2
                txtCityShipping.Text = ship.City
                txtPostCodeShipping.Text = ship.PostCode

                ' An empty ID, as saved by SaveCustomerAt for no selection, is written back as
                ' "".
                If String.IsNullOrEmpty(ship.ZoneID) Then
                    cbZoneShipping.SelectedValue = ""
                Else
                    cbZoneShipping.SelectedValue = CStr(IIf(Not ship.ZoneID Is Nothing, ship.ZoneID.ToString, ""))
                End If

                If String.IsNullOrEmpty(ship.CountryID) Then
                    cbCountryShipping.SelectedValue = ""
                Else
                    cbCountryShipping.SelectedValue = CStr(IIf(Not ship.CountryID Is Nothing, ship.CountryID.ToString, ""))
                End If
            End If

            If Not cust.BillingInfo Is Nothing Then
                Dim billing As BillingInformation = cust.BillingInfo

                cbBillingSelector.SelectedIndex = billing.SelectedIndex
                chkSameWithBilling.Checked = billing.SameWithShipping
                txtFirstNameBilling.Text = billing.FirstName
                txtLastNameBilling.Text = billing.LastName
                If billing.Gender Is Nothing Then
                    cbGenderBilling.SelectedIndex = -1
                Else
                    cbGenderBilling.Text = billing.Gender
                End If
                txtCompany.Text = billing.Company
                txtAddress1Billing.Text = billing.StreetAddress
                txtAddress2Billing.Text = billing.Address2
                txtCityBilling.Text = billing.City
                txtPostCodeBilling.Text = billing.PostCode

                If String.IsNullOrEmpty(billing.ZoneID) Then
                    cbZoneBilling.SelectedValue = ""
                Else
                    cbZoneBilling.SelectedValue = CStr(IIf(Not billing.ZoneID Is Nothing, billing.ZoneID.ToString, ""))
                End If

                If Not String.IsNullOrEmpty(billing.CountryID) Then
                    cbCountryBilling.SelectedValue = CStr(IIf(Not billing.CountryID Is Nothing, billing.CountryID.ToString, ""))
                Else
                    cbCountryBilling.SelectedValue = ""
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.o, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
