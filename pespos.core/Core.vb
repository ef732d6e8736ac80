''' <summary>A state or province of a country.</summary>
Public Class Zone
    Public ZoneID As Integer
    Public CountryID As Integer
    Public Name As String
End Class

Public Class DiscountCoupon
End Class

Public Class ConnectionResult
End Class

Public Class LoadContainer
End Class

''' <summary>Where the shop's MySQL or MariaDB database is and how to sign in to it.</summary>
Public Class MySQLSettings
    Public Server As String
    Public Port As Integer
    Public Database As String
    Public UserID As String
    Public Password As String

    Public Sub New(ByVal server As String, ByVal port As Integer, ByVal database As String, ByVal userID As String, ByVal password As String)
        Me.Server = server
        Me.Port = port
        Me.Database = database
        Me.UserID = userID
        Me.Password = password
    End Sub

    Public ReadOnly Property ConnectionString As String
        Get
            Return String.Format("Server={0};Port={1};Database={2};User ID={3};Password={4}", Server, Port, Database, UserID, Password)
        End Get
    End Property
End Class

Public Class AddressBookHelper
    ''' <summary>
    ''' The entries of an address book as a list to bind: a blank entry first, then each entry
    ''' with its id as the value ("tZF") and a line to read as the text ("i^SJZ").
    ''' </summary>
    Public Function GetAddressBookList(ByVal book As Dictionary(Of String, BusinessObjects.AddressBook)) As DataTable
        Dim list As New DataTable()
        list.Columns.Add("tZF")
        list.Columns.Add("i^SJZ")
        list.Rows.Add("", "")
        For Each entry As KeyValuePair(Of String, BusinessObjects.AddressBook) In book
            Dim a As BusinessObjects.AddressBook = entry.Value
            list.Rows.Add(entry.Key, a.FirstName & " " & a.LastName & ", " & a.StreetAddress & ", " & a.City)
        Next
        Return list
    End Function
End Class
