Imports WinDbComp

''' <summary>
''' Fills the two login panels of the main form and checks connecting, the refusal messages, the
''' saved settings and the Server Info tab. Connect is the helper that other test classes share: it
''' types the local server, user and password into both sides and presses each Test button, so both
''' SqlConnections are left open. Dialogs raised by a click are captured with Answering, which
''' closes each one and returns its title and text, so an empty list means no message box appeared.
''' ServerInfoTests also checks that option check boxes and menu items stay in step.
''' </summary>
Public Class ConnectionTests
    Public Sub New()
        StartStandIn()
    End Sub

    ''' <summary>
    ''' Both sides get the same server and login, and side 1 is tested before side 2; any dialog
    ''' raised here is left to the caller's Answering or to the OnUiThread watchdog.
    ''' </summary>
    Public Shared Sub Connect(ByVal f As Form1)
        f.Server1.Text = Server : f.User1.Text = User : f.Password1.Text = Password
        f.Server2.Text = Server : f.User2.Text = User : f.Password2.Text = Password
        f.TestConn1.PerformClick()
        f.TestConn2.PerformClick()
    End Sub

    <Fact>
    Public Sub GoodLoginOpensBothSidesAndSavesSettings()
        OnUiThread(Sub()
                       Dim f As Form1 = NewMainForm()
                       ' An empty password is expected to be ignored without a message, leaving
                       ' connection 1 closed.
                       f.Server1.Text = Server : f.User1.Text = User : f.Password1.Text = ""
                       Dim seen As List(Of String) = Answering(Sub() f.TestConn1.PerformClick())
                       Assert.Empty(seen)
                       Assert.Equal(ConnectionState.Closed, f.SqlConnection1.State)

                       seen = Answering(Sub() Connect(f))
                       Assert.Empty(seen)
                       Assert.Equal(ConnectionState.Open, f.SqlConnection1.State)
                       Assert.Equal(ConnectionState.Open, f.SqlConnection2.State)
                       f.Close()

                       ' A fresh form reads back what the successful connect stored; GetSetting
                       ' reads the WinDbCompare/Connection2 value, where Integrated was saved as
                       ' the check-state name.
                       Dim again As Form1 = NewMainForm()
                       Assert.Equal(Server, again.Server1.Text)
                       Assert.Equal(User, again.User2.Text)
                       Assert.Equal("Unchecked", GetSetting("WinDbCompare", "Connection2", "Integrated"))
                       again.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordAndIntegratedSecurityAreRefused()
        OnUiThread(Sub()
                       Dim f As Form1 = NewMainForm()
                       f.Server1.Text = Server : f.User1.Text = User : f.Password1.Text = "wrong"
                       Dim seen As List(Of String) = Answering(Sub() f.TestConn1.PerformClick())
                       ' The refusal names the connection number and carries the server's "Login
                       ' failed" text.
                       Assert.Contains(seen, Function(s) s.StartsWith("Invalid user for Connection #1") And s.Contains("Login failed"))
                       Assert.Equal(ConnectionState.Closed, f.SqlConnection1.State)

                       ' Integrated security on side 2 is expected to be refused under the
                       ' connection-2 prefix, leaving SqlConnection2 closed.
                       f.Server2.Text = Server : f.Integrated2.Checked = True
                       seen = Answering(Sub() f.TestConn2.PerformClick())
                       Assert.Contains(seen, Function(s) s.StartsWith("Invalid user for Connection #2"))
                       Assert.Equal(ConnectionState.Closed, f.SqlConnection2.State)
                       f.Close()
                   End Sub)
    End Sub
End Class

Public Class ServerInfoTests
    Public Sub New()
        StartStandIn()
    End Sub

    <Fact>
    Public Sub VersionLinesOfBothServers()
        OnUiThread(Sub()
                       Dim f As Form1 = NewMainForm()
                       ConnectionTests.Connect(f)
                       f.TabControl1.SelectedIndex = 1
                       Pump(200)
                       ' Tab index 1 is Server Info; each side is expected to show exactly three
                       ' version lines.
                       Assert.Equal(3, f.ServInfo1.Items.Count)
                       Assert.Equal(3, f.ServInfo2.Items.Count)
                       Assert.Contains("stand-in", CStr(f.ServInfo1.Items(0)))
                       Assert.Contains("SQLite", CStr(f.ServInfo2.Items(1)))

                       ' The second server typed again after connecting reconnects on the next tab.
                       f.TabControl1.SelectedIndex = 0
                       ' Clearing and retyping Server2 marks side 2 as changed even though the
                       ' text ends up the same; the next visit must rebuild ServInfo2 to three
                       ' lines rather than append three more.
                       f.Server2.Text = "" : f.Server2.Text = Server
                       f.TabControl1.SelectedIndex = 1
                       Assert.Equal(3, f.ServInfo2.Items.Count)
                       f.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub OptionBoxesAndMenuStayInStep()
        OnUiThread(Sub()
                       Dim f As Form1 = NewMainForm()
                       ConnectionTests.Connect(f)
                       f.TabControl1.SelectedIndex = 1
                       ' Each option box and its menu item mirror each other in both directions,
                       ' whether the box or the menu item is changed.
                       f.CheckBox4.Checked = True
                       Assert.True(f.Triggers.Checked)
                       f.Triggers.PerformClick()
                       Assert.False(f.CheckBox4.Checked)
                       f.View1.PerformClick()
                       Assert.True(f.Views.Checked)
                       f.CheckBox6.Checked = False
                       Assert.False(f.DataCmp.Checked)

                       f.CheckBox3.CheckState = CheckState.Indeterminate
                       Assert.True(f.SrchStr1.Visible And f.SrchStr2.Visible)
                       Assert.True(f.SPs.Checked)
                       f.SrchStr1.Text = "amount"
                       ' Unchecking CheckBox3 hides both search boxes and empties the typed text,
                       ' so no old search string carries into a comparison.
                       f.CheckBox3.CheckState = CheckState.Unchecked
                       Assert.False(f.SrchStr1.Visible Or f.SrchStr2.Visible)
                       Assert.Equal("", f.SrchStr1.Text)

                       ' Checking CheckBox1 is expected to show the "under construction" message
                       ' and still tick the Databases menu item.
                       Dim seen As List(Of String) = Answering(Sub() f.CheckBox1.Checked = True)
                       Assert.Contains(seen, Function(s) s.Contains("Full database compare is under construction"))
                       Assert.True(f.Databases.Checked)
                       f.Close()
                   End Sub)
    End Sub
End Class
