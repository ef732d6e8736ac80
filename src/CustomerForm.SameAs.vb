' Copies one address tab onto another when a "same as" check box changes. Checking
' chkInfoToShipping fills the shipping controls from the customer's controls, and checking
' chkBillingSameAs fills the billing controls from the shipping ones. CheckBoxChanged first calls
' PointCopyAt, which stores the chosen pair of control sets in the shared Source and Target
' fields, so those fields always refer to the controls of the box that changed last. It then
' copies each source value into its target, or clears every target when the box is unchecked. Any
' exception is shown in a message box rather than leaving the event handler.
Partial Class CustomerForm
    Inherits System.Windows.Forms.Form

    ' The controls CheckBoxChanged copies between: those of the tab the changed box fills (Target)
    ' and of the tab it copies from (Source).
    Private OptionComboBox, SourceCountry, SourceState, SourceGender, TargetCountry, TargetState, TargetGender As ComboBox
    Private SourceFirstName, SourceLastName, SourceCompany, SourceStreetAddress, SourceAddressLine2, SourceCity, SourcePostcode As TextBox
    Private TargetFirstName, TargetLastName, TargetCompany, TargetStreetAddress, TargetAddressLine2, TargetCity, TargetPostcode As TextBox

    Private Sub CheckBoxChanged(sender As Object, e As EventArgs) Handles chkInfoToShipping.CheckedChanged, chkBillingSameAs.CheckedChanged
        Try
            Dim box As CheckBox = CType(sender, CheckBox)
            ' This must run before any Source or Target field is read, because those fields are
            ' set only here; otherwise they would still hold the previous box's controls, or
            ' Nothing on the first event.
            PointCopyAt(box)
            ' The target tab's option box is blanked whether the box was checked or unchecked.
            OptionComboBox.Text = ""
            If box.Checked Then
                TargetFirstName.Text = SourceFirstName.Text
                TargetLastName.Text = SourceLastName.Text
                ' Country is matched by SelectedValue rather than by display text, so the target
                ' selects the item carrying the same value.
                TargetCountry.SelectedValue = CStr(SourceCountry.SelectedValue)
                TargetCompany.Text = SourceCompany.Text
                TargetStreetAddress.Text = SourceStreetAddress.Text
                TargetAddressLine2.Text = SourceAddressLine2.Text
                TargetCity.Text = SourceCity.Text
                TargetPostcode.Text = SourcePostcode.Text
                ' GetItemText gives the text shown for the selected item whether the list is bound
                ' or holds plain items; with no selection the target state is emptied.
                If SourceState.SelectedItem IsNot Nothing Then
                    TargetState.Text = SourceState.GetItemText(SourceState.SelectedItem)
                Else
                    TargetState.Text = ""
                End If
                If SourceGender.SelectedItem IsNot Nothing Then
                    TargetGender.Text = CStr(SourceGender.SelectedItem)
                Else
                    TargetGender.Text = ""
                End If
            Else
                TargetFirstName.Text = ""
                TargetLastName.Text = ""
                ' A SelectedIndex of -1 leaves the target country with no selection, where the
                ' text fields are simply emptied.
                TargetCountry.SelectedIndex = -1
                TargetCompany.Text = ""
                TargetStreetAddress.Text = ""
                TargetAddressLine2.Text = ""
                TargetCity.Text = ""
                TargetState.Text = ""
                TargetPostcode.Text = ""
                TargetGender.Text = ""
            End If
        Catch ex As Exception
            ' Targets already assigned before a failure keep their new values; only the exception
            ' message is reported.
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Points the names that CheckBoxChanged copies through at the tab that the box fills and the
    ''' tab it copies from: the shipping tab from the customer's, the billing tab from the shipping
    ''' tab. The country is copied first, by value, so that the state list holds its zones.
    ''' </summary>
    Private Sub PointCopyAt(ByVal box As CheckBox)
        ' All three arrays list their tab's controls in the same order, so one index names the
        ' same field on every tab: 0 to 6 are the text fields, 7 the country and 8 the state.
        Dim customer() As Control = {txtFirstName, txtLastName, txtCompany, txtStreetAddress, txtAddressLine2, txtCity, txtPostcode, cbCountry, cbState, txtMI}
        Dim shipping() As Control = {txtShippingFirstName, txtShippingLastName, txtShippingCompany, txtShippingStreetAddress, txtShippingAddressLine2,
            txtShippingCity, txtShippingPostcode, cbShippingCountry, cbShippingState, txtShippingMI}
        Dim billing() As Control = {txtBillingFirstName, txtBillingLastName, txtBillingCompany, txtBillingStreetAddress, txtBillingAddressLine2,
            txtBillingCity, txtBillingPostcode, cbBillingCountry, cbBillingState, txtBillingMI}
        ' Any box other than chkInfoToShipping counts as the billing box; for example,
        ' chkBillingSameAs gives source shipping, target billing and option cbBillingOption.
        Dim source() As Control = If(box Is chkInfoToShipping, customer, shipping)
        Dim target() As Control = If(box Is chkInfoToShipping, shipping, billing)
        OptionComboBox = If(box Is chkInfoToShipping, cbShippingOption, cbBillingOption)
        SourceFirstName = source(0)
        SourceLastName = source(1)
        SourceCompany = source(2)
        SourceStreetAddress = source(3)
        SourceAddressLine2 = source(4)
        SourceCity = source(5)
        SourcePostcode = source(6)
        SourceCountry = source(7)
        SourceState = source(8)
        SourceGender = source(9)
        TargetFirstName = target(0)
        TargetLastName = target(1)
        TargetCompany = target(2)
        TargetStreetAddress = target(3)
        TargetAddressLine2 = target(4)
        TargetCity = target(5)
        TargetPostcode = target(6)
        TargetCountry = target(7)
        TargetState = target(8)
        TargetGender = target(9)
    End Sub

    Private Delegate Sub ThreadCompleted()

End Class
