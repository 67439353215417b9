Imports WinDbComp
Imports System.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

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

    Private ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private uiThread As Thread

    ''' <summary>
    ''' Runs body on the one single-threaded apartment thread that all forms of the tests live on,
    ''' as the program's own UI thread, and rethrows what it threw.
    ''' </summary>
    Public Sub OnUiThread(ByVal body As Action)
        If uiThread Is Nothing Then
            uiThread = New Thread(Sub()
                                      For Each a As Action In work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub)
            uiThread.IsBackground = True
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.Start()
        End If
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        work.Add(Sub()
                     ' A dialog that the test does not answer within a few seconds is closed, and
                     ' the test fails with what it showed.
                     Dim unanswered As New List(Of String)
                     Dim firstSeen As New Dictionary(Of Form, Date)
                     Dim watchdog As New Windows.Forms.Timer()
                     watchdog.Interval = 500
                     AddHandler watchdog.Tick, Sub()
                                                   For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                       If TypeOf d Is Form1 OrElse Not d.Visible Then Continue For
                                                       If Not firstSeen.ContainsKey(d) Then firstSeen(d) = Now
                                                       If (Now - firstSeen(d)).TotalSeconds > 4 Then
                                                           unanswered.Add(d.Text & ": " & Message(d))
                                                           d.Close()
                                                       End If
                                                   Next
                                               End Sub
                     watchdog.Start()
                     Try
                         body()
                         If unanswered.Count > 0 Then failure = New Exception("unanswered dialog: " & String.Join(" | ", unanswered))
                     Catch ex As Exception
                         failure = ex
                     Finally
                         watchdog.Stop()
                         watchdog.Dispose()
                         For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                             d.Close()
                         Next
                         done.Set()
                     End Try
                 End Sub)
        done.WaitOne()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Public Sub Pump(ByVal ms As Integer)
        Dim sw As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' A new Form1 as Main makes it, shown, with the shared state a new process has, once its
    ''' timer has moved it to the Connection tab.
    ''' </summary>
    Public Function NewMainForm() As Form1
        Functions.Up = 0
        Form1.saver.Clear()
        Form1.Tbl1Nam = "" : Form1.Tbl2Nam = "" : Form1.Conn1 = "" : Form1.Conn2 = ""
        Dim f As New Form1()
        f.Show()
        For i As Integer = 1 To 100
            Pump(100)
            If f.TabControl1.SelectedIndex = 0 Then Exit For
        Next
        Return f
    End Function
End Module

Public Module Dialogs
    ''' <summary>
    ''' Runs action while a timer reads each dialog that opens over the main window, as a user
    ''' reads it (its title and message), and answers it with reply. Returns what was read.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal reply As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Windows.Forms.Timer()
        t.Interval = 200
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If Not TypeOf f Is Form1 AndAlso f.Visible AndAlso Not seen.Contains(f.Text & ": " & Message(f)) Then
                                       seen.Add(f.Text & ": " & Message(f))
                                       reply(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        action()
        Pump(300)
        t.Stop()
        t.Dispose()
        Return seen
    End Function

    Public Function Answering(ByVal action As Action) As List(Of String)
        Return Answering(action, Sub(f) f.Close())
    End Function

    ''' <summary>The text a message box shows; Mono's message box paints it from a field.</summary>
    Public Function Message(ByVal f As Form) As String
        Dim field As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If field Is Nothing Then Return ""
        Return CStr(field.GetValue(f))
    End Function
End Module
