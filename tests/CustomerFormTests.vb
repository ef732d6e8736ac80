<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class CustomerFormTests

    ''' <summary>Starts the window as the program does and lets it handle its events.</summary>
    Private Shared Function StartForm() As ___codefort.CustomerForm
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

End Class
