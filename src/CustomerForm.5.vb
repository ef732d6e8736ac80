Imports pespos.core.BusinessObjects

Partial Public NotInheritable Class CustomerForm

    Private Sub DisplayCustomerLocation(ByVal countryID As Integer, ByVal zoneID As Integer, ByVal shipping As ShippingInformation, ByVal billing As BillingInformation)
    End Sub

    Private Sub LoadCustomerCart(ByVal customerID As String)
    End Sub

    Private Sub ShippingCountryChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

End Class
