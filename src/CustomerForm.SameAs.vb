Partial Class CustomerForm
    Inherits System.Windows.Forms.Form

    ' The controls CheckBoxChanged copies between: those of the tab the changed box fills (Target)
    ' and of the tab it copies from (Source).
    Private OptionComboBox, SourceComboBox1, SourceComboBox2, SourceComboBox3, TargetComboBox1, TargetComboBox2, TargetComboBox3 As ComboBox
    Private SourceTextBox1, SourceTextBox2, SourceTextBox3, SourceTextBox4, SourceTextBox5, SourceTextBox6, SourceTextBox7 As TextBox
    Private TargetTextBox1, TargetTextBox2, TargetTextBox3, TargetTextBox4, TargetTextBox5, TargetTextBox6, TargetTextBox7 As TextBox

    Private Sub CheckBoxChanged(sender As Object, e As EventArgs) Handles chkInfoToShipping.CheckedChanged, chkBillingSameAs.CheckedChanged
        Try
            ' A sender that is not a CheckBox throws here and ends in the warning below.
            Dim o As CheckBox = CType(sender, CheckBox)
            PointCopyAt(o)
            OptionComboBox.Text = ""
            If o.Checked Then
                TargetTextBox1.Text = SourceTextBox1.Text
                TargetTextBox2.Text = SourceTextBox2.Text
                TargetComboBox1.SelectedValue = CStr(SourceComboBox1.SelectedValue)
                TargetTextBox3.Text = SourceTextBox3.Text
                TargetTextBox4.Text = SourceTextBox4.Text
                TargetTextBox5.Text = SourceTextBox5.Text
                TargetTextBox6.Text = SourceTextBox6.Text
                TargetTextBox7.Text = SourceTextBox7.Text
                ' With no source item chosen, the target text is blanked rather than left as it
                ' was.
                If SourceComboBox2.SelectedItem IsNot Nothing Then
                    TargetComboBox2.Text = SourceComboBox2.GetItemText(SourceComboBox2.SelectedItem)
                Else
                    TargetComboBox2.Text = ""
                End If
                If SourceComboBox3.SelectedItem IsNot Nothing Then
                    TargetComboBox3.Text = CStr(SourceComboBox3.SelectedItem)
                Else
                    TargetComboBox3.Text = ""
                End If
            Else
                TargetTextBox1.Text = ""
                TargetTextBox2.Text = ""
                ' This clears the selection rather than the text, to match the SelectedValue copy
                ' above.
                TargetComboBox1.SelectedIndex = -1
                TargetTextBox3.Text = ""
                TargetTextBox4.Text = ""
                TargetTextBox5.Text = ""
                TargetTextBox6.Text = ""
                TargetComboBox2.Text = ""
                TargetTextBox7.Text = ""
                TargetComboBox3.Text = ""
            End If
        Catch ex As Exception
            ' An exception stops the copy partway, so target fields already set keep their new
            ' values.
            MessageBox.Show("" & ex.Message & "", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Points the names that CheckBoxChanged copies through at the tab that the box fills and the
    ''' tab it copies from: the shipping tab from the customer's, the billing tab from the shipping
    ''' tab. The country is copied first, by value, so that the state list holds its zones.
    ''' </summary>
    Private Sub PointCopyAt(ByVal box As CheckBox)
        Dim customer() As Control = {txtFirstName, txtLastName, txtCompany, txtStreetAddress, txtAddressLine2, txtCity, txtPostcode, cbCountry, cbState, txtMI}
        Dim shipping() As Control = {txtShippingFirstName, txtShippingLastName, txtShippingCompany, txtShippingStreetAddress, txtShippingAddressLine2,
            txtShippingCity, txtShippingPostcode, cbShippingCountry, cbShippingState, txtShippingMI}
        Dim billing() As Control = {txtBillingFirstName, txtBillingLastName, txtBillingCompany, txtBillingStreetAddress, txtBillingAddressLine2,
            txtBillingCity, txtBillingPostcode, cbBillingCountry, cbBillingState, txtBillingMI}
        Dim source() As Control = If(box Is chkInfoToShipping, customer, shipping)
        Dim target() As Control = If(box Is chkInfoToShipping, shipping, billing)
        OptionComboBox = If(box Is chkInfoToShipping, cbShippingOption, cbBillingOption)
        SourceTextBox1 = source(0)
        SourceTextBox2 = source(1)
        SourceTextBox3 = source(2)
        SourceTextBox4 = source(3)
        SourceTextBox5 = source(4)
        SourceTextBox6 = source(5)
        SourceTextBox7 = source(6)
        SourceComboBox1 = source(7)
        SourceComboBox2 = source(8)
        SourceComboBox3 = source(9)
        TargetTextBox1 = target(0)
        TargetTextBox2 = target(1)
        TargetTextBox3 = target(2)
        TargetTextBox4 = target(3)
        TargetTextBox5 = target(4)
        TargetTextBox6 = target(5)
        TargetTextBox7 = target(6)
        TargetComboBox1 = target(7)
        TargetComboBox2 = target(8)
        TargetComboBox3 = target(9)
    End Sub

    Private Delegate Sub ThreadCompleted()

End Class
