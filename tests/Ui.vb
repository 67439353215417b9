Imports WinDbComp

''' <summary>
''' Runs the program's Form1 on a thread of its own, as Main runs it, against the SQL Server
''' stand-in of stubs/ started once in this process with the sample.
''' </summary>
Public Module Ui
    Public Const Port As Integer = 14331
    Public ReadOnly Server As String = "127.0.0.1," & Port
    Public Const User As String = "sa"
    Public Const Password As String = "Sample#1"
    Private started As Boolean

    Public Sub StartStandIn()
        If started Then Exit Sub
        Dim data As String = Path.Combine(Path.GetTempPath(), "windbcomp-tests-" & Guid.NewGuid().ToString("N"))
        Dim args() As String = {"--port", CStr(Port), "--data", data, "--login", User & ":" & Password, _
                                "--script", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample.sql")}
        Dim t As New Thread(Sub() SqlServerStub.TdsServer.Main(args))
        t.IsBackground = True
        t.Start()
        For i As Integer = 1 To 200
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", Port)
                End Using
                started = True
                Exit Sub
            Catch ex As Exception
                Thread.Sleep(100)
            End Try
        Next
        Throw New Exception("the SQL Server stand-in did not start")
    End Sub

    ''' <summary>Runs body on a single-threaded apartment thread and rethrows what it threw.</summary>
    Public Sub OnUiThread(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Public Sub Pump(ByVal ms As Integer)
        Dim sw As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>A new Form1 as Main makes it, shown, with the shared state a new process has.</summary>
    Public Function NewMainForm() As Form1
        Form1.saver.Clear()
        Form1.Tbl1Nam = "" : Form1.Tbl2Nam = "" : Form1.Conn1 = "" : Form1.Conn2 = ""
        Dim f As New Form1()
        f.Show()
        Pump(200)
        Return f
    End Function
End Module
