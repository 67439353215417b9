Imports WinDbComp
Imports System.Linq

''' <summary>
''' Saves and reopens project files through the main form's Save and Open menu items, and saves
''' compare results. TypeName answers the program's file dialogs: Answering calls it for each dialog
''' found, and it fills the editable file-name box and presses Open or Save. SavedProject makes
''' picks on both Database tabs and saves them under a fresh temporary name, to which the program
''' adds .cpj. On the Compare tab the same Save item writes the result list to a .Txt file instead.
''' </summary>
Public Class ProjectFileTests
    Public Sub New()
        StartStandIn()
    End Sub

    ''' <summary>
    ''' Answers a file dialog as a user does: types the file name into its File name box and
    ''' presses its Open or Save button.
    ''' </summary>
    Public Shared Sub TypeName(ByVal dialog As Form, ByVal name As String)
        ' This relies on the file-name box being the first DropDown-style combo box in
        ' control-tree order.
        Dim fileName As ComboBox = Descendants(dialog).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        fileName.Text = name
        ' Whichever of Open or Save appears first is pressed, so one helper serves both dialogs.
        Descendants(dialog).OfType(Of Button)().First(Function(b) b.Text = "Open" Or b.Text = "Save").PerformClick()
    End Sub

    Private Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        ' Depth-first, with each control placed before its children, so controls nested in panels
        ' are reached too.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    Private Shared Function NewName() As String
        ' A GUID makes the name unique for each call and leaves it without an extension, which the
        ' program adds.
        Return Path.Combine(Path.GetTempPath(), "windbcomp-" & Guid.NewGuid().ToString("N"))
    End Function

    ''' <summary>Picks databases, tables, views and procedures on both sides and saves the project.</summary>
    Private Shared Function SavedProject(ByVal f As Form1) As String
        Dim name As String = NewName()
        f.TabControl1.SelectedIndex = 2
        f.Databases1.SelectedItem = "Sales1"
        f.Tables1.SelectedItem = "Customers"
        f.Views1.SelectedItem = "vOrders"
        f.SP_s1.SelectedItem = "GetOrders"
        f.TabControl1.SelectedIndex = 3
        f.Databases2.SelectedItem = "Sales2"
        f.Tables2.SelectedItem = "Orders"
        f.Views2.SelectedItem = "vCustomers"
        f.SP_s2.SelectedItem = "GetCustomers"
        Dim seen As List(Of String) = Answering(Sub() f.SaveType.PerformClick(), Sub(d) TypeName(d, name))
        ' Only the save dialog itself is expected, so any extra message box fails the test.
        Assert.Single(seen)
        Return name & ".cpj"
    End Function

    <Fact>
    Public Sub SaveProject()
        OnUiThread(Sub()
                       Dim f As Form1 = DatabaseTests.ConnectedWithAllLists()
                       ' Each saved line is wrapped in double quotes, as the results file shows
                       ' too, so the quotes are stripped before comparing.
                       Dim lines() As String = File.ReadAllLines(SavedProject(f)).Select(Function(l) l.Trim(""""c)).ToArray()
                       Assert.Equal(25, lines.Length)
                       Assert.Equal("[Connections]", lines(0))
                       Assert.Equal(Form1.Conn1, lines(1))
                       Assert.Equal("False,True,True,True,True,True,True,True,True,True,True,True", lines(4))
                       Assert.Equal("Sales1,Sales2", lines(6))
                       ' After the tables, views and procedures are each listed side 1 first, then
                       ' side 2, under their bracketed headers.
                       Assert.Equal({"Customers", "Orders", "[Views]", "vOrders", "vCustomers", "[Procedures]", "GetOrders", "GetCustomers"}, lines.Skip(8).Take(8))
                       f.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub OpenProjectAndNotAProject()
        OnUiThread(Sub()
                       Dim f As Form1 = DatabaseTests.ConnectedWithAllLists()
                       Dim project As String = SavedProject(f)
                       f.Close()

                       f = NewMainForm()
                       Dim seen As List(Of String) = Answering(Sub() f.OpenType.PerformClick(), Sub(d) TypeName(d, project))
                       ' Opening a project is expected to raise only the file dialog, to reconnect
                       ' both sides and to restore the menu options.
                       Assert.Single(seen)
                       Assert.Equal(ConnectionState.Open, f.SqlConnection1.State)
                       Assert.Equal(ConnectionState.Open, f.SqlConnection2.State)
                       Assert.True(f.View1.Checked And f.SPs.Checked And f.DTS.Checked)
                       Assert.False(f.Databases.Checked)
                       f.TabControl1.SelectedIndex = 2
                       Assert.Equal("Sales1", f.Databases1.SelectedItem)
                       Assert.Equal("Customers", f.Tables1.SelectedItem)
                       Assert.Equal("vOrders", f.Views1.SelectedItem)
                       Assert.Equal("GetOrders", f.SP_s1.SelectedItem)
                       ' The saved table is loaded on opening, before tab 4 is ever shown.
                       Assert.Equal(3, f.DataSet11.Tables("Customersa").Rows.Count)
                       f.TabControl1.SelectedIndex = 3
                       Assert.Equal("Sales2", f.Databases2.SelectedItem)
                       Assert.Equal("Orders", f.Tables2.SelectedItem)
                       Assert.Equal("GetCustomers", f.SP_s2.SelectedItem)

                       Dim other As String = NewName() & ".cpj"
                       File.WriteAllText(other, "just some text" & vbCrLf)
                       ' The file dialog has no message text and receives the file name; the error
                       ' box that follows has text and is only closed.
                       seen = Answering(Sub() f.OpenType.PerformClick(), Sub(d) If Message(d) = "" Then TypeName(d, other) Else d.Close())
                       Assert.Contains(seen, Function(s) s.Contains("Not a valid WinDbCompare Project File"))
                       ' A rejected file must leave Form1.saver empty.
                       Assert.Empty(Form1.saver)
                       f.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub SaveResultsOnCompareTab()
        OnUiThread(Sub()
                       Dim f As Form1 = DatabaseTests.ConnectedWithAllLists()
                       CompareTests.Compare(f, "Customers", "Customers")
                       Dim name As String = NewName()
                       Answering(Sub() f.SaveType.PerformClick(), Sub(d) TypeName(d, name))
                       ' On tab 6, Save writes one quoted line per Cmpr1 item to the chosen name
                       ' plus ".Txt".
                       Dim lines() As String = File.ReadAllLines(name & ".Txt")
                       Assert.Equal(f.Cmpr1.Items.Count, lines.Length)
                       Assert.Contains("""Line = 2 Column = 2 no match Paris <> Lyon""", lines)
                       f.Close()
                   End Sub)
    End Sub
End Class

Public Class AboutAndClosingTests
    Public Sub New()
        StartStandIn()
    End Sub

    <Fact>
    Public Sub AboutDialogOpensAndCloses()
        OnUiThread(Sub()
                       Dim f As Form1 = NewMainForm()
                       Dim shown As Form = Nothing
                       Dim seen As List(Of String) = Answering(Sub() f.About.PerformClick(),
                                                               Sub(d)
                                                                   shown = d
                                                                   ' Pressing the dialog's AcceptButton closes it;
                                                                   ' Form2 has no message field, so its entry ends
                                                                   ' after the colon.
                                                                   CType(d.AcceptButton, Button).PerformClick()
                                                               End Sub)
                       Assert.IsType(Of Form2)(shown)
                       Assert.Equal({"About WinDbCompare: "}, seen)
                       Assert.False(shown.Visible)
                       f.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub DoneAndExitCloseConnectionsAndProgram()
        OnUiThread(Sub()
                       Dim f As Form1 = NewMainForm()
                       ConnectionTests.Connect(f)
                       ' Button1 is expected to close both connections and dispose the form;
                       ' ExitType is then checked the same way on a new form.
                       f.Button1.PerformClick()
                       Assert.Equal(ConnectionState.Closed, f.SqlConnection1.State)
                       Assert.Equal(ConnectionState.Closed, f.SqlConnection2.State)
                       Assert.True(f.IsDisposed)

                       f = NewMainForm()
                       ConnectionTests.Connect(f)
                       f.ExitType.PerformClick()
                       Assert.Equal(ConnectionState.Closed, f.SqlConnection2.State)
                       Assert.True(f.IsDisposed)
                   End Sub)
    End Sub
End Class
