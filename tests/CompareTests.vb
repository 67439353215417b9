Imports WinDbComp
Imports System.Linq

''' <summary>
''' Drives the main form through its Database tabs and its Compare tab against the sample databases
''' Sales1 and Sales2, and checks the lines that the comparison appends to Cmpr1. Compare is the
''' shared path. It picks a database and a table on the tabs at index 2 and index 3, runs an
''' optional callback for extra list selections, then switches to index 6 and slices the new output
''' off after the earlier count. Each test gets its form from DatabaseTests.ConnectedWithAllLists,
''' runs inside OnUiThread and closes the form at the end. Button2 resets the picks between
''' comparisons in one form.
''' </summary>
Public Class CompareTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test first makes sure the database server
    ''' process is running; StartStandIn returns at once once its started flag is set.
    ''' </summary>
    Public Sub New()
        StartStandIn()
    End Sub

    ''' <summary>
    ''' Picks a database and a table on each side, as a user does on the Database tabs, lets
    ''' pick select more, then opens the Compare tab and returns the lines it added to the result
    ''' list.
    ''' </summary>
    Public Shared Function Compare(ByVal f As Form1, ByVal table1 As String, ByVal table2 As String, Optional ByVal pick As Action = Nothing) As List(Of String)
        f.TabControl1.SelectedIndex = 2
        ' The database is picked before the table because the table list on each side is filled by
        ' the database pick.
        f.Databases1.SelectedItem = "Sales1"
        f.Tables1.SelectedItem = table1
        f.TabControl1.SelectedIndex = 3
        f.Databases2.SelectedItem = "Sales2"
        f.Tables2.SelectedItem = table2
        ' The callback runs after both tables are chosen and before the switch to tab 6, so its
        ' selections are in place when the comparison runs.
        If pick IsNot Nothing Then pick()
        ' The count is taken before the comparison so that only this run's lines are returned even
        ' if Cmpr1 already holds results; with 10 old lines and 7 new, Skip(10) yields the 7.
        Dim before As Integer = f.Cmpr1.Items.Count
        f.TabControl1.SelectedIndex = 6
        ' Gives the form 200 ms of message processing before Cmpr1 is read.
        Pump(200)
        Return f.Cmpr1.Items.Cast(Of Object)().Skip(before).Select(Function(o) CStr(o)).ToList()
    End Function

    ''' <summary>
    ''' Adds each named item to the current selection without clearing earlier picks; a missing name
    ''' makes IndexOf return -1, and SetSelected then throws, which fails the test.
    ''' </summary>
    Private Shared Sub Pick(ByVal list As ListBox, ByVal ParamArray names() As String)
        For Each n As String In names
            list.SetSelected(list.Items.IndexOf(n), True)
        Next
    End Sub

    <Fact>
    Public Sub TablesThatDiffer()
        OnUiThread(Sub()
                       Dim f As Form1 = DatabaseTests.ConnectedWithAllLists()
                       Dim lines As List(Of String) = Compare(f, "Customers", "Customers")
                       ' Sales1 lists four tables (Archive, Customers, Orders, Products) and
                       ' Sales2 lists three, hence the table-count line; the three Customers rows
                       ' differ in one cell, at row 2, column 2.
                       Assert.Contains("The number of Tables are different", lines)
                       Assert.Contains("Line = 2 Column = 2 no match Paris <> Lyon", lines)
                       Assert.Contains("Total Rows Compared = 3", lines)
                       ' Only the end of the summary line is matched, because the text before the
                       ' server name is not pinned by this test.
                       Assert.Contains(lines, Function(s) s.EndsWith(".dbo.Sales1.Customers and " & Server & ".dbo.Sales2.Customers Don't match"))
                       ' A red fore colour is expected once any mismatch has been reported.
                       Assert.Equal(Drawing.Color.Red, f.Cmpr1.ForeColor)

                       ' Back on the Compare tab with no table loaded again, nothing is compared.
                       Dim count As Integer = f.Cmpr1.Items.Count
                       ' Stepping to index 4 first makes the return to index 6 a real change of
                       ' selection, so the tab's handler runs again; setting the same index twice
                       ' would not raise it.
                       f.TabControl1.SelectedIndex = 4
                       f.TabControl1.SelectedIndex = 6
                       Assert.Equal(count, f.Cmpr1.Items.Count)
                       f.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub TablesThatAreSameThenResetAndTypesThatDiffer()
        OnUiThread(Sub()
                       Dim f As Form1 = DatabaseTests.ConnectedWithAllLists()
                       Dim lines As List(Of String) = Compare(f, "Orders", "Orders")
                       Assert.Contains("Total Rows Compared = 2", lines)
                       ' Identical tables give the row total (2) and no per-cell "Line =" mismatch
                       ' lines.
                       Assert.DoesNotContain(lines, Function(s) s.StartsWith("Line ="))
                       Assert.Contains(lines, Function(s) s.EndsWith("Orders Are the same"))

                       ' Button2 is expected to return to tab 0, empty these four lists and unbind
                       ' the grid; a sum of zero checks all four counts at once.
                       f.Button2.PerformClick()
                       Assert.Equal(0, f.TabControl1.SelectedIndex)
                       Assert.Equal(0, f.Tables1.Items.Count + f.Databases2.Items.Count + f.SP_s1.Items.Count + f.DTS2.Items.Count)
                       Assert.Null(f.DataGrid1.DataSource)

                       ' The test relies on the Database tabs filling the emptied lists again when
                       ' Compare selects them.
                       lines = Compare(f, "Products", "Products")
                       ' Column 2 of Products is Double in Sales1 and Int32 in Sales2; a type
                       ' mismatch is expected to end the comparison before any rows, so no row
                       ' total appears.
                       Assert.Contains("Column 2 DataTypes are different 1 = System.Double, 2 = System.Int32", lines)
                       Assert.DoesNotContain(lines, Function(s) s.StartsWith("Total Rows Compared"))
                       Assert.Contains(lines, Function(s) s.EndsWith("Products Don't match"))
                       f.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub ProceduresTriggersAndViewsWithSearchStrings()
        OnUiThread(Sub()
                       Dim f As Form1 = DatabaseTests.ConnectedWithAllLists()
                       ' The Indeterminate state of CheckBox3 shows the two search boxes, which
                       ' get their text here.
                       f.CheckBox3.CheckState = CheckState.Indeterminate
                       f.SrchStr1.Text = "amount"
                       f.SrchStr2.Text = "placed"
                       Dim lines As List(Of String) = Compare(f, "Orders", "Orders",
                           Sub()
                               Pick(f.SP_s1, "GetCustomers", "GetOrders") : Pick(f.SP_s2, "GetCustomers", "GetOrders")
                               ' The Funct lists hold triggers as well as OrderTotal, and trigger
                               ' picks there produce "Triggers" result lines.
                               Pick(f.Funct1, "trCustomersUpdate", "trOrdersInsert") : Pick(f.Funct2, "trCustomersUpdate", "trOrdersInsert")
                               Pick(f.Views1, "vCustomers", "vOrders") : Pick(f.Views2, "vCustomers", "vOrders")
                           End Sub)
                       Assert.Contains("The Stored Procedures [GetCustomers] and [GetCustomers] are the same", lines)
                       Assert.Contains("The Stored Procedures [GetOrders] and [GetOrders] are different", lines)
                       ' The lines are counted rather than checked with Contains, so a missing or
                       ' a third "found in GetOrders" line fails the test.
                       Assert.Equal(2, lines.Where(Function(s) s = "The search string is found in GetOrders").Count())
                       Assert.Contains("The Triggers [trCustomersUpdate] and [trCustomersUpdate] are different", lines)
                       Assert.Contains("The Triggers [trOrdersInsert] and [trOrdersInsert] are the same", lines)
                       Assert.Contains("The Views [vCustomers] and [vCustomers] are the same", lines)
                       ' View lines say "Different" with a capital letter, while procedure and
                       ' trigger lines use lower case, so each expected string must match its
                       ' kind.
                       Assert.Contains("The Views [vOrders] and [vOrders] are Different", lines)
                       Assert.Equal(Drawing.Color.Red, f.Cmpr1.ForeColor)
                       f.Close()
                   End Sub)
    End Sub

    ''' <summary>Runs a batch in a database of the stand-in, as another client does.</summary>
    Private Shared Sub Run(ByVal database As String, ByVal sql As String)
        ' The connection uses the sa login from Ui, apart from the form's own connections; Using
        ' closes it even when the batch throws.
        Using c As New SqlClient.SqlConnection("User=" & User & ";Password=" & Password & ";data source=" & Server & ";initial catalog=" & database)
            c.Open()
            Dim cmd As SqlClient.SqlCommand = c.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub TextsLongerThanOneCommentRow()
        ' Alike in their first 4000 characters, so they differ only in their second syscomments row.
        Dim filler As New String("-"c, 4000)
        For Each db As String In {"Sales1", "Sales2"}
            ' The differing text comes last: the procedure prefix is 40 characters, so after the
            ' 4000-character filler the names Sales1 and Sales2 differ only at character 4046.
            Run(db, "CREATE PROCEDURE LongProc AS SELECT 1 /*" & filler & db & "*/")
            Run(db, "CREATE TRIGGER trLong ON Orders FOR DELETE AS PRINT '" & filler & db & "'")
            Run(db, "CREATE VIEW vLong AS SELECT id /*" & filler & db & "*/ FROM Orders")
        Next
        ' Cleanup sits in Finally because DatabaseTests expects exact object lists, and leftover
        ' LongProc, trLong or vLong objects would break it in this same process.
        Try
            OnUiThread(Sub()
                           Dim f As Form1 = DatabaseTests.ConnectedWithAllLists()
                           Dim lines As List(Of String) = Compare(f, "Orders", "Orders",
                               Sub()
                                   Pick(f.SP_s1, "LongProc") : Pick(f.SP_s2, "LongProc")
                                   Pick(f.Funct1, "trLong") : Pick(f.Funct2, "trLong")
                                   Pick(f.Views1, "vLong") : Pick(f.Views2, "vLong")
                               End Sub)
                           Assert.Contains("The Stored Procedures [LongProc] and [LongProc] are different", lines)
                           Assert.Contains("The Triggers [trLong] and [trLong] are different", lines)
                           Assert.Contains("The Views [vLong] and [vLong] are Different", lines)
                           f.Close()
                       End Sub)
        Finally
            For Each db As String In {"Sales1", "Sales2"}
                ' The view is dropped; for the procedure and the trigger, the syscomments rows go
                ' before the sysobjects rows, because they are found through the sysobjects ids
                ' that the second delete removes.
                Run(db, "drop view vLong; delete from syscomments where id in (select id from sysobjects where name in ('LongProc', 'trLong', 'vLong')); delete from sysobjects where name in ('LongProc', 'trLong', 'vLong')")
            Next
        End Try
    End Sub

    <Fact>
    Public Sub PairingByListOrderAndUnequalPicks()
        OnUiThread(Sub()
                       Dim f As Form1 = DatabaseTests.ConnectedWithAllLists()
                       Dim lines As List(Of String) = Compare(f, "Orders", "Orders",
                           Sub()
                               ' Pairs are formed by position in each selection, not by name, so
                               ' the first pick on side 1 (GetCustomers) is compared with the
                               ' first on side 2 (GetOrders).
                               Pick(f.SP_s1, "GetCustomers") : Pick(f.SP_s2, "GetOrders")
                               ' With one view picked on side 1 and two on side 2, no view
                               ' comparison is expected at all.
                               Pick(f.Views1, "vOrders") : Pick(f.Views2, "vCustomers", "vOrders")
                           End Sub)
                       Assert.Contains("The Stored Procedures [GetCustomers] and [GetOrders] are different", lines)
                       Assert.DoesNotContain(lines, Function(s) s.StartsWith("The Views"))
                       f.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub ColumnAndRowCountsAndTheOptionsThatSwitchChecks()
        OnUiThread(Sub()
                       Dim f As Form1 = DatabaseTests.ConnectedWithAllLists()
                       ' Customers against Orders: the column counts differ, and there are 3 rows
                       ' against 2, so the row-by-row data compare is skipped.
                       Dim lines As List(Of String) = Compare(f, "Customers", "Orders")
                       Assert.Contains("The number of Columns are different", lines)
                       Assert.Contains("The number of Rows are different", lines)
                       Assert.DoesNotContain(lines, Function(s) s.StartsWith("Total Rows Compared"))

                       f.Button2.PerformClick()
                       ' Each of these menu items is clicked once, switching its check off, so
                       ' comparing Customers with Customers yields only the summary line.
                       f.Cols.PerformClick() : f.Rows.PerformClick() : f.DataCmp.PerformClick()
                       lines = Compare(f, "Customers", "Customers")
                       Assert.DoesNotContain(lines, Function(s) s.StartsWith("Total Rows Compared") Or s.StartsWith("Line ="))
                       Assert.Contains(lines, Function(s) s.EndsWith("Customers Are the same"))

                       f.Button2.PerformClick()
                       ' The Databases menu item shows an "under construction" message, which
                       ' Answering closes.
                       Dim seen As List(Of String) = Answering(Sub() f.Databases.PerformClick())
                       Assert.Contains(seen, Function(s) s.Contains("under construction"))
                       lines = Compare(f, "Customers", "Customers")
                       ' With the full-database option on, selecting the Compare tab adds no lines
                       ' for a table pair.
                       Assert.Empty(lines)
                       f.Close()
                   End Sub)
    End Sub
End Class
