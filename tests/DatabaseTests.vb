Imports WinDbComp
Imports System.Linq

''' <summary>
''' Checks the lists filled when a database is picked on tab index 2 (side 1) and index 3 (side 2),
''' and the tables loaded into DataSet11 when tabs 4 and 5 are shown. ConnectedWithAllLists is the
''' starting point that other test classes share: a connected form with each object-list menu item
''' clicked once. The test then picks databases and tables again in different orders, and checks
''' that the loaded table and the job list follow the latest pick.
''' </summary>
Public Class DatabaseTests
    Public Sub New()
        StartStandIn()
    End Sub

    ''' <summary>Connects both sides with every object list switched on.</summary>
    Public Shared Function ConnectedWithAllLists() As Form1
        Dim f As Form1 = NewMainForm()
        ConnectionTests.Connect(f)
        ' Each item is clicked once to toggle it on from its starting state; a second click would
        ' switch that list off again.
        f.View1.PerformClick() : f.SPs.PerformClick() : f.Triggers.PerformClick()
        f.RI.PerformClick() : f.Jobs.PerformClick() : f.DTS.PerformClick()
        Return f
    End Function

    Private Shared Function Items(ByVal list As ListBox) As String
        ' The items are joined in list order, so an expected string checks order as well as
        ' content.
        Return String.Join(",", list.Items.Cast(Of Object)().Select(Function(o) CStr(o)))
    End Function

    <Fact>
    Public Sub PickDatabaseThenTable()
        OnUiThread(Sub()
                       Dim f As Form1 = ConnectedWithAllLists()
                       f.TabControl1.SelectedIndex = 2
                       Assert.Equal("master,msdb,Sales1,Sales2", Items(f.Databases1))
                       f.Databases1.SelectedItem = "Sales1"
                       Assert.Equal("Archive,Customers,Orders,Products", Items(f.Tables1))
                       Assert.Equal("vCustomers,vOrders", Items(f.Views1))
                       Assert.Equal("GetCustomers,GetOrders", Items(f.SP_s1))
                       Assert.Equal("OrderTotal,trCustomersUpdate,trOrdersInsert", Items(f.Funct1))
                       Assert.Equal("CK_Orders_Amount,FK_Orders_Customers,PK_Customers,PK_Orders,UQ_Products_Name", Items(f.RI_s1))
                       ' Headers and names share one list, so this string checks both their order
                       ' and their count; it is reused after each new pick to catch duplicates.
                       Dim jobsAndPackages As String = " --- DTS ---, --- Jobs ---,Export orders,Import customers,Nightly backup,Rebuild indexes"
                       Assert.Equal(jobsAndPackages, Items(f.DTS1))
                       f.Tables1.SelectedItem = "Customers"
                       f.TabControl1.SelectedIndex = 3
                       f.Databases2.SelectedItem = "Sales2"
                       Assert.Equal("Customers,Orders,Products", Items(f.Tables2))
                       Assert.Equal("OrderTotal,trCustomersUpdate,trOrdersInsert", Items(f.Funct2))
                       f.Tables2.SelectedItem = "Orders"
                       f.TabControl1.SelectedIndex = 4
                       Pump(300)
                       ' The table loaded for side 1 appears under its name with "a" appended, and
                       ' the one for side 2 with "b", e.g. Customersa and Ordersb.
                       Assert.Equal(3, f.DataSet11.Tables("Customersa").Rows.Count)
                       Assert.Same(f.DataSet11.Tables("Customersa"), f.DataGrid1.DataSource)
                       f.TabControl1.SelectedIndex = 5
                       Pump(300)
                       Assert.Equal(2, f.DataSet11.Tables("Ordersb").Rows.Count)

                       ' Another table picked afterwards, after a visit to Server Info, is the one shown.
                       f.TabControl1.SelectedIndex = 1
                       f.TabControl1.SelectedIndex = 2
                       f.Databases1.SelectedItem = "Sales1"
                       f.Tables1.SelectedItem = "Orders"
                       f.TabControl1.SelectedIndex = 4
                       Pump(300)
                       Assert.Equal(2, f.DataSet11.Tables("Ordersa").Rows.Count)
                       Assert.Same(f.DataSet11.Tables("Ordersa"), f.DataGrid1.DataSource)
                       f.TabControl1.SelectedIndex = 2
                       f.Databases1.SelectedItem = "Sales1"
                       f.Tables1.SelectedItem = "Orders"
                       ' Picking Sales2 and Customers straight after Sales1 and Orders is expected
                       ' to load the Sales2 Customers rows, three of them, into Customersa.
                       f.Databases1.SelectedItem = "Sales2"
                       f.Tables1.SelectedItem = "Customers"
                       Assert.Equal(3, f.DataSet11.Tables("Customersa").Rows.Count)
                       ' Each pick lists the jobs and packages afresh, once.
                       Assert.Equal(jobsAndPackages, Items(f.DTS1))
                       f.TabControl1.SelectedIndex = 3
                       ' Switching side 2 from Sales1 to Sales2 must leave a single copy of the
                       ' job list, not append a second.
                       f.Databases2.SelectedItem = "Sales1"
                       f.Databases2.SelectedItem = "Sales2"
                       Assert.Equal(jobsAndPackages, Items(f.DTS2))
                       f.Close()
                   End Sub)
    End Sub
End Class
