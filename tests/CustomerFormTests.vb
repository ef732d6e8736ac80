<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class CustomerFormTests

    ''' <summary>Starts the window as the program does and lets it handle its events.</summary>
    Private Shared Function StartForm() As ___codefort.CustomerForm
        TestDatabase.Fill()
        Dim form As New ___codefort.CustomerForm()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    <Fact>
    Public Sub WindowStartsWithCustomerGridAndItsColumns()
        Using form = StartForm()
            Assert.True(form.dgvCustomers.Visible)
            Assert.Equal({"ID", "First name", "Last name", "E-mail", "Telephone", "City", "State", "Country"},
                         form.dgvCustomers.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub GridListsTheDatabasesCustomers()
        Using form = StartForm()
            Dim rows = form.dgvCustomers.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray()
            Assert.Equal({"1|Ada|Lovelace|ada@example.com|555-1|Berlin|Berlin|Germany", "2|Bob|Stone|bob@example.com|555-3|Colmar|Alsace|France"}, rows)
        End Using
    End Sub

End Class
