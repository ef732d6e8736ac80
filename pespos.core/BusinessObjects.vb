Namespace BusinessObjects

    ''' <summary>What every address holds: a customer's own, an address book entry, an order's tab.</summary>
    Public MustInherit Class Address
        ''' <summary>
        ''' ZoneID and CountryID hold ids as text, the same form a list's SelectedValue takes, so a
        ''' saved value can be written back to a list directly.
        ''' </summary>
        Public FirstName As String
        Public LastName As String
        Public Gender As String
        Public Company As String
        Public StreetAddress As String
        Public Address2 As String
        Public City As String
        Public PostCode As String
        Public ZoneID As String
        Public CountryID As String
    End Class

    Public Class Customer
        Inherits Address
        Public CustomerID As String
        Public Telephone As String
        Public Fax As String
        Public DOB As String
        Public EmailAddress As String
        ''' <summary>
        ''' Keyed by the address_book id as text, which is the value GetAddressBookList gives each
        ''' option row.
        ''' </summary>
        Public AddressBook As New Dictionary(Of String, AddressBook)
        ''' <summary>
        ''' Nothing until SaveCustomerAt stores the tab's fields when another customer is chosen;
        ''' cleared again when the customer's first cart is made.
        ''' </summary>
        Public ShippingInfo As ShippingInformation
        Public BillingInfo As BillingInformation
    End Class

    ''' <summary>One saved address of a customer.</summary>
    Public Class AddressBook
        Inherits Address
    End Class

    ''' <summary>What a tab of an order's address holds, kept while another customer is shown.</summary>
    Public MustInherit Class AddressInformation
        Inherits Address
        ''' <summary>
        ''' The option list's index when the tab was saved, where 0 is the blank entry; LoadCustomer
        ''' sets it back first.
        ''' </summary>
        Public SelectedIndex As Integer
        ''' <summary>
        ''' State and Country are the lists' shown texts, kept beside ZoneID and CountryID;
        ''' LoadCustomer restores only the ids.
        ''' </summary>
        Public State As String
        Public Country As String
    End Class

    Public Class ShippingInformation
        Inherits AddressInformation
        Public SameWithCustomer As Boolean
    End Class

    Public Class BillingInformation
        Inherits AddressInformation
        Public SameWithShipping As Boolean
    End Class

    Public Class PaymentMethod
        Public Name As String
    End Class

    Public Class ShippingMethod
    End Class

    Public Class ProductAttributes
    End Class

    ''' <summary>A line of a cart.</summary>
    Public Class Product
        Public ProductID As String
        Public Name As String
        ''' <summary>
        ''' LoadCustomerCart shows Price times Quantity as the line total, e.g. 2.5 × 4 = 10.
        ''' </summary>
        Public Price As Double
        Public Quantity As Integer
    End Class

    Public Class Cart
        ''' <summary>
        ''' LoadCustomerFromGridRow points these three at the form's own dictionaries, so every cart
        ''' shares the same ones.
        ''' </summary>
        Public ZoneGeos As Dictionary(Of Integer, Integer)
        Public TaxRates As Dictionary(Of String, Double)
        Public DiscountCoupons As Dictionary(Of String, DiscountCoupon)
        Public Customer As Customer
        Public Products As New List(Of Product)
        Private ReadOnly _settings As MySQLSettings

        Public Sub New(ByVal settings As MySQLSettings)
            _settings = settings
        End Sub
    End Class

End Namespace
