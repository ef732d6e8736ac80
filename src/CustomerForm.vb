Imports System.Security.Principal

Imports pespos.core
Imports pespos.core.BusinessObjects

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public NotInheritable Class CustomerForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' In VB each Friend WithEvents field is a property. Assigning a new control to it detaches
    ''' every Handles handler from the old control and attaches it to the new one. Assigning
    ''' Nothing detaches them.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PosMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Holds three pages added in the order Customer, Shipping, Billing, so SelectedIndex 0, 1 and
    ''' 2 map to CustomerInfoTab, ShippingTab and tabBilling. At 560 by 300 it is wide enough for a
    ''' column-1 input, whose right edge is 370 + 160 = 530.
    ''' </summary>
    Friend WithEvents UserInformationTabs As System.Windows.Forms.TabControl
    Friend WithEvents CustomerInfoTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Row 0 holds chkInfoToShipping on the left and cbShippingOption on the right, so the address
    ''' fields start at row 1. The right column stops at row 4, which leaves rows 5 and 6 on that
    ''' side empty.
    ''' </summary>
    Friend WithEvents ShippingTab As System.Windows.Forms.TabPage
    Friend WithEvents CustomerActionsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents CreateCustomerButton As System.Windows.Forms.Button
    Friend WithEvents SearchCustomerButton As System.Windows.Forms.Button
    Friend WithEvents cbSearchBy As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSearchFor As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents mainContainer As System.Windows.Forms.Panel
    Friend WithEvents pnlShortcut As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtAddressLine2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtStreetAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' cbCountry and cbState, like the shipping and billing country and state boxes, come from the
    ''' list() helper with DropDownList style. Only entries already in Items can be chosen, and
    ''' typing cannot add a new value. Items starts empty, so SelectedIndex stays -1 and
    ''' SelectedItem stays Nothing until the list is filled.
    ''' </summary>
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents txtEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is a plain TextBox, so the date of birth arrives as free text. Any reader must parse
    ''' and check it, because nothing here limits what can be typed.
    ''' </summary>
    Friend WithEvents txtDob As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtFaxNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtTelephone As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cbShippingCountry As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtShippingPostcode As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtShippingCity As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtShippingAddressLine2 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtShippingStreetAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtShippingLastName As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtShippingFirstName As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents StoreSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents pnlContainer As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents dgvProducts As System.Windows.Forms.DataGridView
    Friend WithEvents Label44 As System.Windows.Forms.Label
    ''' <summary>
    ''' The panel sits at (576, 216) and is 416 by 460. dgvProducts fills its top 200 pixels, and
    ''' the summary fields start at Field row 7, where the caption lands at y = 12 + 7 * 30 = 222.
    ''' That places the fields just below the grid.
    ''' </summary>
    Friend WithEvents pnlSummary As System.Windows.Forms.Panel
    Friend WithEvents connectedTo As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    ''' <summary>
    ''' With AllowUserToAddRows False there is no trailing new-row placeholder, so Rows.Count equals
    ''' the number of data rows. FullRowSelect makes a click on any cell select its whole row. In
    ''' the 1000 by 684 client area the grid spans y 8 to 208, the tabs y 216 to 516, and the
    ''' summary panel starts at x 576.
    ''' </summary>
    Friend WithEvents dgvCustomers As System.Windows.Forms.DataGridView
    Friend WithEvents tabBilling As System.Windows.Forms.TabPage
    ''' <summary>
    ''' It is placed through Field with an empty caption, so Label27 exists but shows no text, and
    ''' the check box width is forced to 160. Checked starts False. It takes column 0 of row 0,
    ''' beside cbBillingOption, mirroring the layout of the shipping tab.
    ''' </summary>
    Friend WithEvents chkBillingSameAs As System.Windows.Forms.CheckBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents cbBillingCountry As System.Windows.Forms.ComboBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents txtBillingPostcode As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents txtBillingCity As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents txtBillingAddressLine2 As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents txtBillingStreetAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txtBillingLastName As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents txtBillingFirstName As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents cbShippingOption As System.Windows.Forms.ComboBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents cbBillingOption As System.Windows.Forms.ComboBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents txtShippingCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents txtBillingCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    ''' <summary>
    ''' A lookup such as Columns(name) matches the Name given to each column in InitializeComponent,
    ''' not the field's own name. The eight customer columns sit at indexes 0 to 7 in this order:
    ''' ID, first name, last name, e-mail, telephone, city, state and country.
    ''' </summary>
    Friend WithEvents CustomerID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FirstName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LastName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EmailAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Telephone As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents City As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents State As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Country As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' cbPaymentMethod and cbShippingMethod are DropDownList boxes on pnlSummary at rows 9 and 8.
    ''' Each starts with no items and no selection.
    ''' </summary>
    Friend WithEvents cbPaymentMethod As System.Windows.Forms.ComboBox
    Friend WithEvents cbShippingMethod As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Text starts as "0". Because a Label holds a string, any count shown here must be parsed
    ''' before doing arithmetic with it.
    ''' </summary>
    Friend WithEvents lblTotalItems As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents lblTotalCost As System.Windows.Forms.Label
    Friend WithEvents lblTaxCost As System.Windows.Forms.Label
    Friend WithEvents lblShippingCost As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents txtDiscountCoupon As System.Windows.Forms.TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents lblDiscountCost As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents cbState As System.Windows.Forms.ComboBox
    Friend WithEvents cbShippingState As System.Windows.Forms.ComboBox
    Friend WithEvents cbBillingState As System.Windows.Forms.ComboBox
    Friend WithEvents btnRecalculate As System.Windows.Forms.Button
    ''' <summary>
    ''' Field changes only Location and Width, so the Height of 50 set beforehand is kept. The input
    ''' starts at y = 8 + 11 * 30 = 338 and reaches 388, past where row 12 would begin at 368. Row
    ''' 12 is therefore left empty, and the checkout button at row 13 starts at 398.
    ''' </summary>
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    ''' <summary>
    ''' It is placed with an empty caption, so Label44 shows no text, and Field forces the button
    ''' width to 160.
    ''' </summary>
    Friend WithEvents btnCheckout As System.Windows.Forms.Button
    ''' <summary>
    ''' These three are declared as ComboBox, not TextBox, so their value is read through Text
    ''' or the ComboBox selection members.
    ''' </summary>
    Friend WithEvents txtMI As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Like txtMI, each gender box is built by its own call to gender(), so each has a separate
    ''' Items list. The list holds three entries: an empty string, then "m", then "f". Because the
    ''' style is DropDownList, Text can only ever be one of those three.
    ''' </summary>
    Friend WithEvents txtShippingMI As System.Windows.Forms.ComboBox
    Friend WithEvents txtBillingMI As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents ContactUsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutEvneNiaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HowItWorksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' dgvProducts gets five columns in the order ProductID, ProductName, UnitPriceColumn,
    ''' QuantityColumn and Total, at indexes 0 to 4. None of them is given a Name, so code can reach
    ''' them only through these fields or by index.
    ''' </summary>
    Friend WithEvents ProductID As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Cells in a DataGridViewImageColumn must hold an Image, an Icon or Nothing. Any other
    ''' value makes the grid raise DataError when the cell is painted.
    ''' </summary>
    Friend WithEvents ProductImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ProductName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AttributesColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UnitPriceColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents QuantityColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Total As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WeightColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblLoadedEntities As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    ''' <summary>
    ''' It is placed through Field with an empty caption, so Label15 exists but shows no text.
    ''' Checked starts False, and the check box width is forced to 160.
    ''' </summary>
    Friend WithEvents chkInfoToShipping As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Declared as a TextBox, not a Label. Unlike the other totals, it can take focus and
    ''' keyboard input unless set otherwise.
    ''' </summary>
    Friend WithEvents lblSubTotalCost As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Like every LabelN passed to Field, it receives its Label through the ByRef caption
    ''' parameter. Here it captions txtBillingCompany on the billing tab.
    ''' </summary>
    Friend WithEvents Label32 As System.Windows.Forms.Label

    ''' <summary>
    ''' Every Shared field here has one copy for the whole process, shared by all CustomerForm
    ''' instances. Each stays Nothing until something assigns it, and reading a member through
    ''' it before then throws NullReferenceException. A Dictionary is not safe for a write that
    ''' overlaps any other access, so a worker filling one of these caches while the UI thread
    ''' reads it needs a lock, or must finish first.
    ''' </summary>
    Public Shared ProductAttributesCache As Dictionary(Of String, Dictionary(Of String, ProductAttributes))

    ''' <summary>
    ''' Reaching an AddressBook takes two keys, an outer key and then an inner one. Reading either
    ''' level through the indexer with a missing key throws KeyNotFoundException, so TryGetValue is
    ''' needed at both levels. String keys use the default comparer, which is case-sensitive, so
    ''' "A1" and "a1" are different keys.
    ''' </summary>
    Public Shared AddressBookCache As Dictionary(Of String, Dictionary(Of String, AddressBook))

    ''' <summary>
    ''' Arrays have a fixed length. ReDim Preserve allocates a new array and copies into it, so for
    ''' CustomerIndex it counts as replacing Customers and the index must be rebuilt.
    ''' </summary>
    Public Shared Customers() As Customer
    ''' <summary>
    ''' The Integer values are positions. If they index Customers, they stay valid only while
    ''' Customers is the same array they were built from. Replacing or reordering the array
    ''' without rebuilding this index leaves them pointing at the wrong entries.
    ''' </summary>
    Public Shared CustomerIndex As Dictionary(Of String, Integer)
    Public Shared products() As Product
    ''' <summary>
    ''' The same rule holds for these positions if they index products: rebuild this index
    ''' whenever products is replaced or reordered.
    ''' </summary>
    Public Shared ProductIndex As Dictionary(Of String, Integer)
    ''' <summary>
    ''' ItemCounts(key) += 1 reads the key before it writes. On a key that is not yet present the
    ''' read throws KeyNotFoundException, so a new key has to be added first.
    ''' </summary>
    Public Shared ItemCounts As Dictionary(Of String, Integer)

    Public Shared ShippingMethods As Dictionary(Of String, pespos.core.BusinessObjects.ShippingMethod)
    Public Shared PaymentMethods As Dictionary(Of String, pespos.core.BusinessObjects.PaymentMethod)

    Public Shared ActiveUser As AddressBookHelper
    ''' <summary>
    ''' In .NET a reference assignment is atomic, so a reader sees either the old string or the new
    ''' one, never a mix of the two.
    ''' </summary>
    Public Shared StatusMessage As String

    ''' <summary>
    ''' All four workers are Shared and not WithEvents, so their DoWork, ProgressChanged and
    ''' RunWorkerCompleted handlers can only be attached with AddHandler, never with a Handles
    ''' clause. DoWork runs on a thread-pool thread and must not touch any control on this form.
    ''' Hand results back through ProgressChanged or RunWorkerCompleted, which run on the UI
    ''' thread when RunWorkerAsync was called from it.
    ''' </summary>
    Public Shared CustomerWorker, ProductWorker, DataWorker, SyncWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' An ImageList scales every image to its ImageSize, which defaults to 16 by 16 pixels. Larger
    ''' pictures added without changing ImageSize are therefore shrunk to that size.
    ''' </summary>
    Public Shared ProductImages As System.Windows.Forms.ImageList
    Public Shared Carts As Dictionary(Of String, pespos.core.BusinessObjects.Cart)
    ''' <summary>
    ''' A Double stores binary fractions, so an amount such as 0.10 is held only approximately.
    ''' Values should be rounded before they are shown or compared for equality.
    ''' </summary>
    Public Shared DiscountAmounts As Dictionary(Of String, Double)

    Public Shared DiscountCoupons As Dictionary(Of String, pespos.core.DiscountCoupon)

    Public Shared Zones As Dictionary(Of Integer, pespos.core.Zone)

    Public Shared IdMap As Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' This is per instance and stays Nothing until assigned, so members read through it need a
    ''' Nothing check first.
    ''' </summary>
    Private _currentCustomer As pespos.core.BusinessObjects.Customer

    ''' <summary>
    ''' Starts at 0, not -1, so until it is assigned it cannot be told apart from a selection of
    ''' the first row.
    ''' </summary>
    Private _selectedIndex As Integer

    ''' <summary>
    ''' These flags all start False when the form is constructed. A guard that checks _isLoading
    ''' only suppresses work once something sets it to True.
    ''' </summary>
    Private _isLoading As Boolean
    Private _customersLoaded As Boolean
    Private _hasShippingInfo As Boolean
    Private _shippingLoaded As Boolean
    Private _paymentLoaded As Boolean
    Private _isDirty As Boolean

    Private dbSettings As MySQLSettings

    ''' <summary>
    ''' SecurityIdentifier compares by value, so two instances holding the same SID are equal under
    ''' Equals and the = operator.
    ''' </summary>
    Private _machineIdentifier As SecurityIdentifier

    Private _lastStatus As String

    Private _connectionResult As ConnectionResult

    ''' <summary>
    ''' Being Private Shared, each loader is one object for the whole process. A second CustomerForm
    ''' uses the same loaders rather than getting its own.
    ''' </summary>
    Private Shared _customerLoader As LoadContainer
    Private Shared _productLoader As LoadContainer

    ''' <summary>
    ''' These are Private Shared like the loaders above, so the caches outlive any single form
    ''' and every instance sees them. They are separate fields from the public Customers and
    ''' products, so assigning one pair does not change the other.
    ''' </summary>
    Private Shared _customerCache() As Customer
    Private Shared _productCache() As Product

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Form is disposed even if disposing _components throws.
        Try
            ' When disposing is False the call comes from finalization, so other managed objects
            ' are left alone.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' The base call disposes the form's child controls and releases its window handle.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Sub InitializeComponent()
        Dim list As Func(Of ComboBox) = Function() New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Dim gender As Func(Of ComboBox) = Function()
                                              Dim cb As ComboBox = list()
                                              cb.Items.AddRange(New Object() {"", "m", "f"})
                                              Return cb
                                          End Function

        dgvCustomers = New DataGridView() With {.Location = New Point(8, 8), .Size = New Size(984, 200), .ReadOnly = True,
            .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .RowHeadersVisible = False}
        CustomerID = New DataGridViewTextBoxColumn() With {.Name = "|JLKPRZMv{", .HeaderText = "ID"}
        FirstName = New DataGridViewTextBoxColumn() With {.Name = "yVMLKq^RZ", .HeaderText = "First name"}
        LastName = New DataGridViewTextBoxColumn() With {.Name = "LastName", .HeaderText = "Last name"}
        EmailAddress = New DataGridViewTextBoxColumn() With {.Name = "|VKF", .HeaderText = "E-mail", .Width = 180}
        Telephone = New DataGridViewTextBoxColumn() With {.Name = "lK^KZ", .HeaderText = "Telephone"}
        City = New DataGridViewTextBoxColumn() With {.Name = "zR^VS~[[MZLL", .HeaderText = "City"}
        State = New DataGridViewTextBoxColumn() With {.Name = "State", .HeaderText = "State"}
        Country = New DataGridViewTextBoxColumn() With {.Name = "Country", .HeaderText = "Country"}
        dgvCustomers.Columns.AddRange(New DataGridViewColumn() {CustomerID, FirstName, LastName, EmailAddress, Telephone, City, State, Country})

        UserInformationTabs = New TabControl() With {.Location = New Point(8, 216), .Size = New Size(560, 300)}
        CustomerInfoTab = New TabPage("Customer")
        ShippingTab = New TabPage("Shipping")
        tabBilling = New TabPage("Billing")
        UserInformationTabs.TabPages.AddRange(New TabPage() {CustomerInfoTab, ShippingTab, tabBilling})

        txtFirstName = Field(CustomerInfoTab, Label1, "First name", New TextBox(), 0, 0)
        txtLastName = Field(CustomerInfoTab, Label2, "Last name", New TextBox(), 0, 1)
        txtMI = Field(CustomerInfoTab, Label3, "Gender", gender(), 0, 2)
        txtCompany = Field(CustomerInfoTab, Label4, "Company", New TextBox(), 0, 3)
        txtStreetAddress = Field(CustomerInfoTab, Label5, "Street", New TextBox(), 0, 4)
        txtAddressLine2 = Field(CustomerInfoTab, Label6, "Line 2", New TextBox(), 0, 5)
        txtCity = Field(CustomerInfoTab, Label7, "City", New TextBox(), 0, 6)
        txtPostcode = Field(CustomerInfoTab, Label8, "Postcode", New TextBox(), 1, 0)
        cbCountry = Field(CustomerInfoTab, Label9, "Country", list(), 1, 1)
        cbState = Field(CustomerInfoTab, Label10, "State", list(), 1, 2)
        txtTelephone = Field(CustomerInfoTab, Label11, "Telephone", New TextBox(), 1, 3)
        txtFaxNumber = Field(CustomerInfoTab, Label12, "Fax", New TextBox(), 1, 4)
        txtDob = Field(CustomerInfoTab, Label13, "Date of birth", New TextBox(), 1, 5)
        txtEmailAddress = Field(CustomerInfoTab, Label14, "E-mail", New TextBox(), 1, 6)

        chkInfoToShipping = Field(ShippingTab, Label15, "", New CheckBox() With {.Text = "Same as customer"}, 0, 0)
        cbShippingOption = Field(ShippingTab, Label16, "Address book", list(), 1, 0)
        txtShippingFirstName = Field(ShippingTab, Label17, "First name", New TextBox(), 0, 1)
        txtShippingLastName = Field(ShippingTab, Label18, "Last name", New TextBox(), 0, 2)
        txtShippingMI = Field(ShippingTab, Label19, "Gender", gender(), 0, 3)
        txtShippingCompany = Field(ShippingTab, Label20, "Company", New TextBox(), 0, 4)
        txtShippingStreetAddress = Field(ShippingTab, Label21, "Street", New TextBox(), 0, 5)
        txtShippingAddressLine2 = Field(ShippingTab, Label22, "Line 2", New TextBox(), 0, 6)
        txtShippingCity = Field(ShippingTab, Label23, "City", New TextBox(), 1, 1)
        txtShippingPostcode = Field(ShippingTab, Label24, "Postcode", New TextBox(), 1, 2)
        cbShippingCountry = Field(ShippingTab, Label25, "Country", list(), 1, 3)
        cbShippingState = Field(ShippingTab, Label26, "State", list(), 1, 4)

        chkBillingSameAs = Field(tabBilling, Label27, "", New CheckBox() With {.Text = "Same as shipping"}, 0, 0)
        cbBillingOption = Field(tabBilling, Label28, "Address book", list(), 1, 0)
        txtBillingFirstName = Field(tabBilling, Label29, "First name", New TextBox(), 0, 1)
        txtBillingLastName = Field(tabBilling, Label30, "Last name", New TextBox(), 0, 2)
        txtBillingMI = Field(tabBilling, Label31, "Gender", gender(), 0, 3)
        txtBillingCompany = Field(tabBilling, Label32, "Company", New TextBox(), 0, 4)
        txtBillingStreetAddress = Field(tabBilling, Label33, "Street", New TextBox(), 0, 5)
        txtBillingAddressLine2 = Field(tabBilling, Label34, "Line 2", New TextBox(), 0, 6)
        txtBillingCity = Field(tabBilling, Label35, "City", New TextBox(), 1, 1)
        txtBillingPostcode = Field(tabBilling, Label36, "Postcode", New TextBox(), 1, 2)
        cbBillingCountry = Field(tabBilling, Label37, "Country", list(), 1, 3)
        cbBillingState = Field(tabBilling, Label38, "State", list(), 1, 4)

        pnlSummary = New Panel() With {.Location = New Point(576, 216), .Size = New Size(416, 460)}
        dgvProducts = New DataGridView() With {.Size = New Size(416, 200), .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}
        ProductID = New DataGridViewTextBoxColumn() With {.HeaderText = "Product", .Width = 70}
        ProductName = New DataGridViewTextBoxColumn() With {.HeaderText = "Name", .Width = 130}
        UnitPriceColumn = New DataGridViewTextBoxColumn() With {.HeaderText = "Price", .Width = 70}
        QuantityColumn = New DataGridViewTextBoxColumn() With {.HeaderText = "Qty", .Width = 50}
        Total = New DataGridViewTextBoxColumn() With {.HeaderText = "Total", .Width = 70}
        dgvProducts.Columns.AddRange(New DataGridViewColumn() {ProductID, ProductName, UnitPriceColumn, QuantityColumn, Total})
        pnlSummary.Controls.Add(dgvProducts)
        lblTotalItems = Field(pnlSummary, Label39, "Total items", New Label() With {.Text = "0"}, 0, 7)
        cbShippingMethod = Field(pnlSummary, Label40, "Shipping", list(), 0, 8)
        cbPaymentMethod = Field(pnlSummary, Label41, "Payment", list(), 0, 9)
        txtDiscountCoupon = Field(pnlSummary, Label42, "Coupon", New TextBox(), 0, 10)
        txtComments = Field(pnlSummary, Label43, "Comments", New TextBox() With {.Multiline = True, .Height = 50}, 0, 11)
        btnCheckout = Field(pnlSummary, Label44, "", New Button() With {.Text = "Checkout"}, 0, 13)

        Controls.AddRange(New Control() {dgvCustomers, UserInformationTabs, pnlSummary})
        ClientSize = New Size(1000, 684)
        Text = "Customers"
    End Sub

    ''' <summary>Puts a caption and its input on a page, in one of two columns of rows.</summary>
    Private Function Field(ByVal page As Control, ByRef caption As Label, ByVal text As String, ByVal input As Control, ByVal column As Integer, ByVal row As Integer) As Control
        ' Field is handed the form's WithEvents label field, which is a property. VB passes a
        ' property ByRef by copying it into a temporary and writing the temporary back after the
        ' call. So this New Label reaches the field through its setter, and any Handles handlers
        ' attach at that point.
        caption = New Label() With {.Text = text, .Location = New Point(8 + column * 270, 12 + row * 30), .AutoSize = True}
        ' Columns are 270 pixels apart and rows 30 apart. For column 1, row 2 the caption lands at
        ' (278, 72) and the input at (370, 68), so on every row the caption sits 4 pixels below
        ' its input.
        input.Location = New Point(100 + column * 270, 8 + row * 30)
        ' Every input becomes 160 wide, including check boxes and buttons. A column-0 input
        ' therefore ends at x 260, before the column-1 caption starts at 278.
        input.Width = 160
        ' Both controls are added only to page, so they move and hide with that tab or panel.
        page.Controls.AddRange(New Control() {caption, input})
        ' The return type is Control, so each assignment in InitializeComponent converts it back
        ' to the field's own type at run time. That conversion succeeds only because each call
        ' passes an input of exactly that type.
        Return input
    End Function

End Class
