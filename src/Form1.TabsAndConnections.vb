' Drives a tabbed form that compares two SQL Server connections side by side, with one set of
' controls, fields and list entries for each side. Each tab change first makes sure both
' connections are open and, for the later tabs, that a database is picked on each side. The
' handler for the tab then fills system info, lists a server's databases, or runs the comparison.
' Picking a database switches that side's connection into it and fills lists of its tables,
' constraints, views, functions and procedures for each object kind checked in the compare menu,
' restoring selections from numbered entries of the saver list. connect1 and Connect2 build the
' connection strings and hand them to the shared OpenConn1 and OpenConn2, which reopen the
' connection and drop that side's loaded table from DataSet11.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.text.RegularExpressions
Imports Microsoft.Win32
Imports System.Web.Mail


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empty. TabIndexChanged reports a change to the control's tab order, not to the selected
    ''' page, which SelectedIndexChanged below handles.
    ''' </summary>
    Private Sub TabControl1_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.TabIndexChanged
    End Sub

    ''' <summary>
    ''' Runs on every tab change. Tabs 1 to 6 need both connections, and tabs 4 and up also need a
    ''' database on each side. A failed check sends the user back to the tab that supplies what is
    ''' missing and stops. Tab 0 skips these checks, and tabs from 7 up skip the whole body.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Per tab processing
        Dim dBases As Integer
        Dim i As Integer
        Dim curDB As String
        Dim mSelectCommand1 As SqlCommand
        Dim mSqlDataReader1 As SqlDataReader
        Dim q As String
        Dim myComp As Integer
        i = TabControl1.SelectedIndex
        If i < 7 Then
            ' The database check in the ElseIf runs only when both connections were already open
            ' on entry, so a call that had to reconnect goes on to the per-tab work without it.
            If i > 0 And (SqlConnection1.State = ConnectionState.Closed Or SqlConnection2.State = ConnectionState.Closed) Then
                If SqlConnection1.State = ConnectionState.Closed Then
                    ' connect1 also returns False for an empty Server1 with unchanged settings, or
                    ' for a SQL login with an empty password, so those cases end here with the
                    ' message too.
                    If Not connect1() Then
                        MsgBox("You must have Connections established first")
                        TabControl1.SelectedTab = TabControl1.TabPages(0)
                        Exit Sub
                    End If
                End If
                If SqlConnection2.State = ConnectionState.Closed Then
                    If Not Connect2() Then
                        MsgBox("You must have Connections established first")
                        TabControl1.SelectedTab = TabControl1.TabPages(0)
                        Exit Sub
                    End If
                End If
            ElseIf i > 3 And (Databases1.SelectedIndex = -1 Or Databases2.SelectedIndex = -1) Then
                MsgBox("Must have Database and Table established first")
                ' Tab 2 lists side 1's databases and tab 3 lists side 2's, so the user lands on
                ' the first side that has no pick.
                If Databases1.SelectedIndex = -1 Then
                    TabControl1.SelectedTab = TabControl1.TabPages(2)
                    Exit Sub
                End If
                If Databases2.SelectedIndex = -1 Then
                    TabControl1.SelectedTab = TabControl1.TabPages(3)
                    Exit Sub
                End If
                Exit Sub
            End If

            ' On tab 0 the checks above are skipped, so this is where that tab connects. On other
            ' tabs it covers settings changed while the connection stayed open, because a
            ' successful connect clears Changed1.
            If (SqlConnection1.State <> ConnectionState.Open And Server1.Text <> "") Or Changed1 Then
                If Not connect1() Then
                    Exit Sub
                End If
                ' The connection strings are recorded in saver only after a successful connect. A
                ' reconnect replaces them, so the saved entries after them keep their positions.
                If saver.Count > 1 Then
                    ' Example: if saver holds only one entry, the two inserts below push that
                    ' entry to index 2, behind the header and Conn1.
                    saver(1) = Conn1
                Else
                    saver.Insert(0, "[Connection]")
                    saver.Insert(1, Conn1)
                End If
            End If
            If (SqlConnection2.State <> ConnectionState.Open And Server2.Text <> "") Or Changed2 Then
                If Not Connect2() Then
                    Exit Sub
                End If
                ' Layout kept here: index 0 is the header, 1 is Conn1 and 2 is Conn2. Example: an
                ' empty list gets the header and Conn1 from InsertRange and Conn2 at index 2,
                ' three entries in all. With exactly two entries, Conn2 is appended.
                If saver.Count > 2 Then
                    saver(2) = Conn2
                Else
                    ' Side 1 connected without a record here; its entries go first.
                    If saver.Count < 2 Then saver.InsertRange(0, {"[Connection]", Conn1})
                    saver.Insert(2, Conn2)
                End If
            End If
            Select Case i
                Case 1 ' Selected System Objects
                    ServInfo1.Items.Clear()
                    ServInfo2.Items.Clear()
                    SysInfo1()
                    SysInfo2()
                    ' The table names go with their tables, so no later Remove asks for them.
                    DataSet11.Tables.Clear()
                    Tbl1Nam = ""
                    Tbl2Nam = ""
                    Exit Sub

                Case 2 ' table 1 screen
                    ' Hides side 1's object lists and labels. Databases1_SelectedIndexChanged
                    ' shows them again once a database is picked.
                    Tables1.Hide()
                    Label13.Hide()
                    Label16.Hide()
                    SP_s1.Hide()
                    RI_s1.Hide()
                    Funct1.Hide()
                    DTS1.Hide()
                    Views1.Hide()
                    Label18.Hide()
                    Label19.Hide()
                    Label25.Hide()
                    Label26.Hide()
                    Label27.Hide()

                    ' The guard keeps Remove from being asked for a table that was never loaded.
                    ' The names are reset because a fresh database list makes the old pick stale.
                    If Tbl1Nam <> "" Then
                        DataSet11.Tables.Remove(Tbl1Nam)
                    End If
                    Tbl1Nam = ""
                    Db1Nam = ""

                    mSelectCommand1 = SqlConnection1.CreateCommand
                    ' The connection may still be inside a database chosen by
                    ' Databases1_SelectedIndexChanged, so it returns to master before reading
                    ' sysdatabases. The statement returns no rows, and the reader is closed at
                    ' once because these connection strings do not enable multiple active result
                    ' sets, so only one reader may be open per connection.
                    mSelectCommand1.CommandText = "use master"
                    mSqlDataReader1 = mSelectCommand1.ExecuteReader(CommandBehavior.SingleResult)
                    mSqlDataReader1.Read()
                    mSqlDataReader1.Close()
                    mSqlDataReader1 = Nothing
                    mSelectCommand1.CommandText = "Select name from sysdatabases"
                    mSqlDataReader1 = mSelectCommand1.ExecuteReader(CommandBehavior.SequentialAccess)
                    dBases = 0
                    Databases1.BeginUpdate()
                    Databases1.Items.Clear()
                    While mSqlDataReader1.Read()
                        curDB = mSqlDataReader1.GetString(0)
                        Databases1.Items.Add(curDB)
                        dBases = dBases + 1

                    End While
                    mSqlDataReader1.Close()
                    mSqlDataReader1 = Nothing
                    numDB1 = dBases
                    Databases1.EndUpdate()


                    ' saver entry 6 carries the database picks of both sides: field 0 for side 1
                    ' here, and field 1 for side 2 in the next case. Assigning SelectedItem
                    ' changes the selection, which can raise Databases1_SelectedIndexChanged and
                    ' load that database.
                    If saver.Count > 6 Then
                        curDB = saver.Item(6)
                        Databases1.SelectedItem = ClsModle.getItem(curDB, 0)
                    End If

                Case 3 ' table 2 screen
                    ' Same steps as tab 2, for side 2 through SqlConnection2, Databases2, numDB2
                    ' and field 1 of saver entry 6.
                    Tables2.Hide()
                    Label14.Hide()
                    Label15.Hide()
                    SP_s2.Hide()
                    RI_s2.Hide()
                    Funct2.Hide()
                    DTS2.Hide()
                    Views2.Hide()
                    Label17.Hide()
                    Label20.Hide()
                    Label22.Hide()
                    Label23.Hide()
                    Label24.Hide()

                    If Tbl2Nam <> "" Then
                        DataSet11.Tables.Remove(Tbl2Nam)
                    End If
                    Db2Nam = ""
                    Tbl2Nam = ""

                    mSelectCommand1 = SqlConnection2.CreateCommand
                    mSelectCommand1.CommandText = "use master"
                    mSqlDataReader1 = mSelectCommand1.ExecuteReader(CommandBehavior.SingleResult)
                    mSqlDataReader1.Read()
                    mSqlDataReader1.Close()
                    mSqlDataReader1 = Nothing
                    mSelectCommand1.CommandText = "Select name from sysdatabases"
                    mSqlDataReader1 = mSelectCommand1.ExecuteReader(CommandBehavior.SequentialAccess)
                    dBases = 0
                    Databases2.BeginUpdate()
                    Databases2.Items.Clear()
                    While mSqlDataReader1.Read()
                        curDB = mSqlDataReader1.GetString(0)
                        Databases2.Items.Add(curDB)
                        dBases = dBases + 1

                    End While
                    numDB2 = dBases
                    mSqlDataReader1.Close()
                    mSqlDataReader1 = Nothing
                    Databases2.EndUpdate()

                    If saver.Count > 6 Then
                        curDB = saver.Item(6)
                        Databases2.SelectedItem = ClsModle.getItem(curDB, 1)
                    End If

                ' Tabs 4 and 5 need no work beyond the connection and database checks above.
                Case 4, 5

                Case 6  ' compare screen
                    Dim myNearComp As Integer
                    myNearComp = 0
                    Cursor.Current = Cursors.WaitCursor
                    ' With the database-level option checked, only myComp is set. The table
                    ' comparison, the closing of both connections and the clearing of DataSet11
                    ' all belong to the Else branch.
                    If MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumDatabases).Checked Then
                        myComp = 1

                    Else

                        ' The tables must still be loaded: a compare clears them, and their picks
                        ' stay in the lists until the Database tabs fill those again.
                        If Tables1.SelectedIndex <> -1 And Tables2.SelectedIndex <> -1 And Tbl1Nam <> "" And Tbl2Nam <> "" Then

                            cmpDBs()
                            cmpSPs()
                            cmpTbls()
                            cmpRIs()
                            cmpFuncts()
                            cmpJob()
                            cmpDTS()
                            ' ColOK's result starts the difference count, and any nonzero total at
                            ' the end marks the pair as not matching.
                            myNearComp = ColOK(Tbl1Nam, Tbl2Nam)

                            ' With either table empty, the row, data-type and data checks are
                            ' skipped and only the empty-table line is listed. The procedure,
                            ' trigger and view comparisons below still run.
                            If numRows1 = 0 Or numRows2 = 0 Then
                                q = "Empty Table or Tables"
                            Else

                                RowOK(Tbl1Nam, Tbl2Nam)

                                myNearComp = myNearComp + ColDataTypes(Tbl1Nam, Tbl2Nam)

                                ' The data comparison runs only when the Data option is checked and
                                ' the column and data-type checks found no differences, so it never
                                ' compares rows of tables with different layouts.
                                If myNearComp = 0 And MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumData).Checked Then
                                    myNearComp = mDataCompare(Tables1.SelectedItem, Tables2.SelectedItem)
                                End If
                                ' The line names each side as server.dbo.database.table, taken
                                ' from the current picks.
                                q = Server1.Text + ".dbo." & Databases1.SelectedItem & "." & Tables1.SelectedItem & " and "
                                q = q + Server2.Text + ".dbo." & Databases2.SelectedItem & "." & Tables2.SelectedItem

                                ' Example: ColOK returns 0 and ColDataTypes returns 2, so the
                                ' total is 2, mDataCompare is skipped and the line reads "Don't
                                ' match". ForeColor colours the whole Cmpr1 control, so the latest
                                ' compare sets the colour of every line in it.
                                If myNearComp = 0 Then
                                    Cmpr1.ForeColor = Color.Black
                                    q = q + " Are the same"
                                Else
                                    Cmpr1.ForeColor = Color.Red
                                    q = q + " Don't match"

                                End If

                            End If
                            Cmpr1.Items.Add(q)

                            ' These run for every loaded pair, including empty tables. The blank
                            ' line separates this result from the next one.
                            mSPCompare(Tbl1Nam, Tbl2Nam)
                            mTrigCompare(Tbl1Nam, Tbl2Nam)
                            mViewCompare(Tbl1Nam, Tbl2Nam)
                            Cmpr1.Items.Add("")

                        End If
                        ' Closing both connections here means the next visit to tabs 1 to 6
                        ' reconnects through the checks at the top of this handler.
                        SqlConnection1.Close()
                        SqlConnection2.Close()
                        DataSet11.Tables.Clear()
                        Tbl1Nam = ""
                        Tbl2Nam = ""
                    End If
                    Cursor.Current = Cursors.Default
            End Select

        End If

    End Sub

    ''' <summary>
    ''' The result is ignored. A failed open shows its own message from OpenConn1, while an empty
    ''' password on a SQL login returns without any message.
    ''' </summary>
    Private Sub TestConn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestConn1.Click
        connect1()
    End Sub

    ''' <summary>
    ''' Returns True only when this call opened the connection. An already open connection with
    ''' unchanged settings, an empty server name with unchanged settings, or a SQL login with an
    ''' empty password all give False without touching the connection.
    ''' </summary>
    Private Function connect1() As Boolean
        connect1 = False
        If (SqlConnection1.State <> ConnectionState.Open And Server1.Text <> "") Or Changed1 Then
            ' Integrated security needs no user or password. The other branch puts User1 and
            ' Password1 into the string. Both start in master.
            If Integrated1.CheckState = CheckState.Checked Then
                Conn1 = "Connection Lifetime=1;Connection Reset=true;packet size=4096;"
                Conn1 = Conn1 + "integrated security=SSPI;data source=" + Server1.Text
                Conn1 = Conn1 + ";persist security info=False;initial catalog=master"
            Else
                If Password1.Text = "" Then Exit Function
                Conn1 = "packet size=4096;User=" + User1.Text + ";Password=" + Password1.Text
                Conn1 = Conn1 + ";data source=" + Server1.Text + ";initial catalog=master"
            End If
            ' A connection that opened with the entered settings is no longer changed.
            connect1 = OpenConn1(Conn1)
            If connect1 Then Changed1 = False
        End If

    End Function


    ''' <summary>
    ''' Shared, so it reaches the form's controls through hndl1. The connection is closed first
    ''' because SqlConnection does not accept a new ConnectionString while it is open. On success,
    ''' the side's loaded table is dropped from DataSet11 and the database and table names are
    ''' reset, since they came from the previous connection.
    ''' </summary>
    Public Shared Function OpenConn1(ByVal conn As String) As Boolean
        ' Discription This function Does a user check and opens the connection for compare part 1

        OpenConn1 = False
        Cursor.Current = Cursors.WaitCursor
        If hndl1.SqlConnection1.State = ConnectionState.Open Then
            hndl1.SqlConnection1.Close()
        End If
        Try
            ' Inside the Try: a connection string that this platform refuses is an invalid user too.
            hndl1.SqlConnection1.ConnectionString = conn
            hndl1.SqlConnection1.Open()
            ' CreateKey runs only for settings marked changed and only after Open succeeded.
            ' connect1 then clears Changed1.
            If Changed1 Then
                hndl1.CreateKey(hndl1.Server1.Text, hndl1.User1.Text, hndl1.Integrated1.CheckState.ToString, "Connection1")
            End If
            OpenConn1 = True
            If Tbl1Nam <> "" Then
                hndl1.DataSet11.Tables.Remove(Tbl1Nam)
            End If
            Db1Nam = ""
            Tbl1Nam = ""
        Catch ex1 As Exception
            ' Any failure, whether from the string or the login, shows the full exception text,
            ' leaves the connection closed and returns False. The loaded table and names are kept.
            MsgBox(ex1.ToString, , "Invalid user for Connection #1")
            hndl1.SqlConnection1.Close()
        End Try
        Cursor.Current = Cursors.Default
    End Function

    Private Sub TestConn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestConn2.Click
        Connect2()
    End Sub

    ''' <summary>
    ''' Mirror of connect1 for side 2, using Server2, User2, Password2, Integrated2, Conn2 and
    ''' Changed2, with the same False cases.
    ''' </summary>
    Private Function Connect2() As Boolean
        Connect2 = False
        If (SqlConnection2.State <> ConnectionState.Open And Server2.Text <> "") Or Changed2 Then

            If Integrated2.CheckState = CheckState.Checked Then
                Conn2 = "Connection Lifetime=1;Connection Reset=true;packet size=4096;"
                Conn2 = Conn2 + "integrated security=SSPI;data source=" + Server2.Text
                Conn2 = Conn2 + ";persist security info=False;initial catalog=master"
            Else
                If Password2.Text = "" Then Exit Function
                Conn2 = "packet size=4096;User=" + User2.Text + ";Password=" + Password2.Text
                Conn2 = Conn2 + ";data source=" + Server2.Text + ";initial catalog=master"
            End If
            Connect2 = OpenConn2(Conn2)
            If Connect2 Then Changed2 = False
        End If

    End Function


    ''' <summary>
    ''' Mirror of OpenConn1 for side 2: it closes before setting the string, calls CreateKey with
    ''' "Connection2" when Changed2 is set, and drops Tbl2Nam on success.
    ''' </summary>
    Public Shared Function OpenConn2(ByVal conn As String) As Boolean
        ' Discription This function Does a user check and opens the connection for compare part 2

        OpenConn2 = False
        Cursor.Current = Cursors.WaitCursor
        If hndl1.SqlConnection2.State = ConnectionState.Open Then
            hndl1.SqlConnection2.Close()
        End If
        Try
            hndl1.SqlConnection2.ConnectionString = conn
            hndl1.SqlConnection2.Open()
            If Changed2 Then
                hndl1.CreateKey(hndl1.Server2.Text, hndl1.User2.Text, hndl1.Integrated2.CheckState.ToString, "Connection2")
            End If
            OpenConn2 = True
            If Tbl2Nam <> "" Then
                hndl1.DataSet11.Tables.Remove(Tbl2Nam)
            End If
            Db2Nam = ""
            Tbl2Nam = ""
        Catch ex2 As Exception
            MsgBox(ex2.ToString, , "Invalid user for Connection #2")
            hndl1.SqlConnection2.Close()
        End Try
        Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' Runs whenever side 1's database pick changes, including when tab 2 restores it from saver.
    ''' It shows side 1's lists, drops any loaded table, switches SqlConnection1 into the picked
    ''' database, then fills one list per object kind checked in the compare menu. An unchecked kind
    ''' keeps its old items and is greyed.
    ''' </summary>
    Private Sub Databases1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Databases1.SelectedIndexChanged
        Dim mSelectCommand1 As SqlCommand
        Dim mSqlDataReader1 As SqlDataReader
        Dim sQLstmt1 As String
        Dim tblCount1 As Integer
        Dim i As Integer
        Dim curTbl As String

        Tables1.Show()
        Label13.Show()
        Label16.Show()
        RI_s1.Show()
        SP_s1.Show()
        Funct1.Show()
        DTS1.Show()
        Views1.Show()
        Label18.Show()
        Label19.Show()
        Label25.Show()
        Label26.Show()
        Label27.Show()

        DTS1.Items.Clear()
        Jobs1()
        DTSck1()

        If Tbl1Nam <> "" Then
            DataSet11.Tables.Remove(Tbl1Nam)
            Tbl1Nam = ""
        End If
        Db1Nam = Databases1.SelectedItem

        ' get Tables
        sQLstmt1 = "Use [" & Replace(CStr(Databases1.SelectedItem), "]", "]]") & "]"
        ' The bracket-quoted name above doubles each ], so a database named a]b is sent as Use
        ' [a]]b]. The switch lasts on this connection until tab 2 runs use master again.
        mSelectCommand1 = SqlConnection1.CreateCommand
        mSelectCommand1.CommandText = sQLstmt1
        mSqlDataReader1 = mSelectCommand1.ExecuteReader(CommandBehavior.SequentialAccess)
        mSqlDataReader1.Read()
        mSqlDataReader1.Close()
        mSqlDataReader1 = Nothing
        If (MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumTables).Checked = True) Then
            ' xtype 'U' selects user tables from sysobjects of the current database, which is why
            ' the Use statement runs first.
            sQLstmt1 = "Select name from sysobjects where xtype = 'U'"
            mSelectCommand1.CommandText = sQLstmt1 'members
            mSqlDataReader1 = mSelectCommand1.ExecuteReader(CommandBehavior.SequentialAccess)
            tblCount1 = 0
            Tables1.Items.Clear()
            Tables1.BeginUpdate()
            While mSqlDataReader1.Read()
                curTbl = mSqlDataReader1.GetString(0)
                Tables1.Items.Add(curTbl)
                tblCount1 = tblCount1 + 1
            End While
            Tables1.EndUpdate()
            Tables1.BackColor = SystemColors.Window
            numTbl1 = tblCount1
            mSqlDataReader1.Close()
            mSqlDataReader1 = Nothing
            Label13.Show()

            ' saver entry 8 holds side 1's table pick, read as field 0. Side 2 reads entry 9, and
            ' this guard makes sure both entries exist.
            If saver.Count > 9 Then
                curTbl = saver.Item(8)
                Tables1.SelectedItem = ClsModle.getItem(curTbl, 0)
            End If
        Else
            Tables1.BackColor = SystemColors.InactiveCaptionText
        End If

        ' get RI's
        If (MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumRI).Checked = True) Then
            ' PK, UQ, F and C are the primary key, unique, foreign key and check constraint codes.
            ' Rows come grouped by type, then by name.
            sQLstmt1 = "Select name from sysobjects where xtype in ('PK','UQ','F','IF','FK','C') order by xtype, name"
            mSelectCommand1.CommandText = sQLstmt1 'members
            mSqlDataReader1 = mSelectCommand1.ExecuteReader(CommandBehavior.SequentialAccess)
            tblCount1 = 0
            RI_s1.Items.Clear()
            RI_s1.BeginUpdate()
            While mSqlDataReader1.Read()
                curTbl = mSqlDataReader1.GetString(0)
                RI_s1.Items.Add(curTbl)
                tblCount1 = tblCount1 + 1
            End While
            RI_s1.EndUpdate()
            RI_s1.BackColor = SystemColors.Window
            numRI1 = tblCount1
            mSqlDataReader1.Close()
            mSqlDataReader1 = Nothing
            Label27.Show()

        Else
            RI_s1.BackColor = SystemColors.InactiveCaptionText
        End If


        ' get Views's
        If (MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumViews).Checked = True) Then
            sQLstmt1 = "Select name from sysobjects where xtype = 'V'"
            mSelectCommand1.CommandText = sQLstmt1 'members
            mSqlDataReader1 = mSelectCommand1.ExecuteReader(CommandBehavior.SequentialAccess)
            tblCount1 = 0
            Views1.Items.Clear()
            Views1.BeginUpdate()
            While mSqlDataReader1.Read()
                curTbl = mSqlDataReader1.GetString(0)
                Views1.Items.Add(curTbl)
                tblCount1 = tblCount1 + 1
            End While
            Views1.EndUpdate()
            Views1.BackColor = SystemColors.Window
            numView1 = tblCount1
            mSqlDataReader1.Close()
            mSqlDataReader1 = Nothing
            Label25.Show()


            ' saver entry 11 may list several views. getItem is asked for fields 0, 1, 2 and so on
            ' until it returns an empty string. The loop test first sees the query text, which is
            ' not empty, so at least one field is read. Example: an entry with two names assigns
            ' both in turn, then field 2 ends the loop.
            If saver.Count > 12 Then
                curTbl = saver.Item(11)
                i = 0
                While Not sQLstmt1 = ""
                    sQLstmt1 = ClsModle.getItem(curTbl, i)
                    If Not sQLstmt1 = "" Then
                        Views1.SelectedItem = sQLstmt1
                    End If

                    i = i + 1
                End While
            End If

        Else
            Views1.BackColor = SystemColors.InactiveCaptionText
        End If

        ' get Functions's
        If (MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumTrig).Checked = True) Then
            ' Listed under the trigger option: TR triggers, TF table-valued functions and FN
            ' scalar functions.
            sQLstmt1 = "Select name from sysobjects where xtype in ('TR','TF','FN') order by xtype, name"
            mSelectCommand1.CommandText = sQLstmt1 'members
            mSqlDataReader1 = mSelectCommand1.ExecuteReader(CommandBehavior.SequentialAccess)
            tblCount1 = 0
            Funct1.Items.Clear()
            Funct1.BeginUpdate()
            While mSqlDataReader1.Read()
                curTbl = mSqlDataReader1.GetString(0)
                Funct1.Items.Add(curTbl)
                tblCount1 = tblCount1 + 1
            End While
            Funct1.EndUpdate()
            Funct1.BackColor = SystemColors.Window
            numFu1 = tblCount1
            mSqlDataReader1.Close()
            mSqlDataReader1 = Nothing
            Label19.Show()

        Else
            Funct1.BackColor = SystemColors.InactiveCaptionText
        End If

        ' get SP's
        If (MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumSP).Checked = True) Then
            sQLstmt1 = "Select name from sysobjects where xtype = 'P' order by name"
            mSelectCommand1.CommandText = sQLstmt1 'members
            mSqlDataReader1 = mSelectCommand1.ExecuteReader(CommandBehavior.SequentialAccess)
            tblCount1 = 0
            SP_s1.Items.Clear()
            SP_s1.BeginUpdate()
            While mSqlDataReader1.Read()
                curTbl = mSqlDataReader1.GetString(0)
                SP_s1.Items.Add(curTbl)
                tblCount1 = tblCount1 + 1
            End While
            SP_s1.EndUpdate()
            SP_s1.BackColor = SystemColors.Window
            numSP1 = tblCount1
            mSqlDataReader1.Close()
            mSqlDataReader1 = Nothing
            Label18.Show()

            ' Same restore loop as for views, over saver entry 14 for stored procedures.
            If saver.Count > 15 Then
                curTbl = saver.Item(14)
                i = 0
                While Not sQLstmt1 = ""
                    sQLstmt1 = ClsModle.getItem(curTbl, i)
                    If Not sQLstmt1 = "" Then
                        SP_s1.SelectedItem = sQLstmt1
                    End If

                    i = i + 1
                End While
            End If

        Else
            SP_s1.BackColor = SystemColors.InactiveCaptionText
        End If

    End Sub

    ''' <summary>
    ''' Side 2 counterpart of Databases1_SelectedIndexChanged, using SqlConnection2 and saver
    ''' entries 9, 12 and 15. It also refreshes SysInfo2, and its view list is ordered by name.
    ''' </summary>
    Private Sub Databases2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Databases2.SelectedIndexChanged
        Dim mSelectCommand2 As SqlCommand
        Dim tblCount2 As Integer
        Dim mSqlDataReader2 As SqlDataReader
        Dim sQLstmt2 As String
        Dim curTbl2 As String

        ' set up the to data layout
        Tables2.Show()
        Label14.Show()
        Label15.Show()
        RI_s2.Show()
        SP_s2.Show()
        Funct2.Show()
        DTS2.Show()
        Label17.Show()
        Label20.Show()
        Label22.Show()
        Label23.Show()
        Label24.Show()
        Views2.Show()

        ' get Job's, DTS's, SysInfo 2
        DTS2.Items.Clear()
        Jobs2()
        DTSck2()
        SysInfo2()

        If Tbl2Nam <> "" Then
            DataSet11.Tables.Remove(Tbl2Nam)
            Tbl2Nam = ""
        End If

        ' get Tables
        sQLstmt2 = "Use [" & Replace(CStr(Databases2.SelectedItem), "]", "]]") & "]"
        mSelectCommand2 = SqlConnection2.CreateCommand
        mSelectCommand2.CommandText = sQLstmt2
        mSqlDataReader2 = mSelectCommand2.ExecuteReader(CommandBehavior.SequentialAccess)
        mSqlDataReader2.Read()
        mSqlDataReader2.Close()
        mSqlDataReader2 = Nothing
        If (MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumTables).Checked = True) Then
            ' tblCount2 starts at zero from its declaration, so the table count needs no reset
            ' before this loop.
            sQLstmt2 = "Select name from sysobjects where xtype = 'U'"
            mSelectCommand2.CommandText = sQLstmt2 'members
            mSqlDataReader2 = mSelectCommand2.ExecuteReader(CommandBehavior.SequentialAccess)
            Tables2.Items.Clear()
            Tables2.BeginUpdate()
            While mSqlDataReader2.Read()
                curTbl2 = mSqlDataReader2.GetString(0)
                Tables2.Items.Add(curTbl2)
                tblCount2 = tblCount2 + 1
            End While
            Tables2.EndUpdate()
            Tables2.BackColor = SystemColors.Window
            numTbl2 = tblCount2
            mSqlDataReader2.Close()
            mSqlDataReader2 = Nothing

            If saver.Count > 9 Then
                curTbl2 = saver.Item(9)
                Tables2.SelectedItem = ClsModle.getItem(curTbl2, 0)
            End If

        Else
            Tables2.BackColor = SystemColors.InactiveCaptionText
        End If

        ' get RI's
        If (MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumRI).Checked = True) Then
            sQLstmt2 = "Select name from sysobjects where xtype in ('PK','UQ','F','IF','FK','C') order by xtype, name"
            mSelectCommand2.CommandText = sQLstmt2 'members
            mSqlDataReader2 = mSelectCommand2.ExecuteReader(CommandBehavior.SequentialAccess)
            tblCount2 = 0
            RI_s2.Items.Clear()
            RI_s2.BeginUpdate()
            While mSqlDataReader2.Read()
                curTbl2 = mSqlDataReader2.GetString(0)
                RI_s2.Items.Add(curTbl2)
                tblCount2 = tblCount2 + 1
            End While
            RI_s2.EndUpdate()
            RI_s2.BackColor = SystemColors.Window
            numRI2 = tblCount2
            mSqlDataReader2.Close()
            mSqlDataReader2 = Nothing
            Label24.Show()

        Else
            RI_s2.BackColor = SystemColors.InactiveCaptionText
        End If


        ' get Views's
        If (MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumViews).Checked = True) Then
            sQLstmt2 = "Select name from sysobjects where xtype = 'V' order by name"
            mSelectCommand2.CommandText = sQLstmt2 'members
            mSqlDataReader2 = mSelectCommand2.ExecuteReader(CommandBehavior.SequentialAccess)
            tblCount2 = 0
            Views2.Items.Clear()
            Views2.BeginUpdate()
            While mSqlDataReader2.Read()
                curTbl2 = mSqlDataReader2.GetString(0)
                Views2.Items.Add(curTbl2)
                tblCount2 = tblCount2 + 1
            End While
            Views2.EndUpdate()
            Views2.BackColor = SystemColors.Window
            numView2 = tblCount2
            mSqlDataReader2.Close()
            mSqlDataReader2 = Nothing
            Label22.Show()

            ' Same restore loop as side 1. tblCount2 is reused as the field index after numView2
            ' has taken the count.
            If saver.Count > 12 Then
                curTbl2 = saver.Item(12)
                tblCount2 = 0
                While Not sQLstmt2 = ""
                    sQLstmt2 = ClsModle.getItem(curTbl2, tblCount2)
                    If Not sQLstmt2 = "" Then
                        Views2.SelectedItem = sQLstmt2
                    End If

                    tblCount2 = tblCount2 + 1
                End While
            End If

        Else
            Views2.BackColor = SystemColors.InactiveCaptionText
        End If

        ' get Functions's
        If (MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumTrig).Checked = True) Then
            sQLstmt2 = "Select name from sysobjects where xtype in ('TR','TF','FN') order by xtype, name"
            mSelectCommand2.CommandText = sQLstmt2 'members
            mSqlDataReader2 = mSelectCommand2.ExecuteReader(CommandBehavior.SequentialAccess)
            tblCount2 = 0
            Funct2.Items.Clear()
            Funct2.BeginUpdate()
            While mSqlDataReader2.Read()
                curTbl2 = mSqlDataReader2.GetString(0)
                Funct2.Items.Add(curTbl2)
                tblCount2 = tblCount2 + 1
            End While
            Funct2.EndUpdate()
            Funct2.BackColor = SystemColors.Window
            numFu2 = tblCount2
            mSqlDataReader2.Close()
            mSqlDataReader2 = Nothing
        Else
            Funct2.BackColor = SystemColors.InactiveCaptionText

        End If
        ' get SP's
        If (MainMenu1.MenuItems.Item(MnuItems.mnuCmpr).MenuItems.Item(CompareItems.enumSP).Checked = True) Then
            sQLstmt2 = "Select name from sysobjects where xtype = 'P' order by name"
            mSelectCommand2.CommandText = sQLstmt2 'members
            mSqlDataReader2 = mSelectCommand2.ExecuteReader(CommandBehavior.SequentialAccess)
            tblCount2 = 0
            SP_s2.Items.Clear()
            SP_s2.BeginUpdate()
            While mSqlDataReader2.Read()
                curTbl2 = mSqlDataReader2.GetString(0)
                SP_s2.Items.Add(curTbl2)
                tblCount2 = tblCount2 + 1
            End While
            SP_s2.EndUpdate()
            SP_s2.BackColor = SystemColors.Window
            numSP2 = tblCount2
            mSqlDataReader2.Close()
            mSqlDataReader2 = Nothing
            ' Restores side 2's procedure picks from saver entry 15, field by field, until getItem
            ' returns an empty string.
            If saver.Count > 15 Then
                curTbl2 = saver.Item(15)
                tblCount2 = 0
                While Not sQLstmt2 = ""
                    sQLstmt2 = ClsModle.getItem(curTbl2, tblCount2)
                    If Not sQLstmt2 = "" Then
                        SP_s2.SelectedItem = sQLstmt2
                    End If

                    tblCount2 = tblCount2 + 1
                End While
            End If
        Else
            SP_s2.BackColor = SystemColors.InactiveCaptionText
        End If
    End Sub

End Class
