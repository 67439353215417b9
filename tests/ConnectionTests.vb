Imports WinDbComp

Public Class ConnectionTests
    Public Sub New()
        StartStandIn()
    End Sub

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
                       f.Server1.Text = Server : f.User1.Text = User : f.Password1.Text = ""
                       Dim seen As List(Of String) = Answering(Sub() f.TestConn1.PerformClick())
                       Assert.Empty(seen)
                       Assert.Equal(ConnectionState.Closed, f.SqlConnection1.State)

                       seen = Answering(Sub() Connect(f))
                       Assert.Empty(seen)
                       Assert.Equal(ConnectionState.Open, f.SqlConnection1.State)
                       Assert.Equal(ConnectionState.Open, f.SqlConnection2.State)
                       f.Close()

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
                       Assert.Contains(seen, Function(s) s.StartsWith("Invalid user for Connection #1") And s.Contains("Login failed"))
                       Assert.Equal(ConnectionState.Closed, f.SqlConnection1.State)

                       f.Server2.Text = Server : f.Integrated2.Checked = True
                       seen = Answering(Sub() f.TestConn2.PerformClick())
                       Assert.Contains(seen, Function(s) s.StartsWith("Invalid user for Connection #2"))
                       Assert.Equal(ConnectionState.Closed, f.SqlConnection2.State)
                       f.Close()
                   End Sub)
    End Sub
End Class
