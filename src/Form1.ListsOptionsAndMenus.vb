' Connects the form's controls to two SQL Server connections so the same kinds of objects can be
' listed side by side, one list or grid per server. Compare menu items and numbered check boxes
' mirror each other: a menu click flips both, and each check box handler writes its state back to
' the menu entry at the matching CompareItems index, but only once OnLoad has set Up. The table,
' job and DTS loaders read those menu entries to decide whether to run, and they store their
' counts in fields such as numRows1 and numJob1. OnLoad starts a shared one-second timer and fills
' the connection boxes from saved settings.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Threading
Imports vb = Microsoft.VisualBasic
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values run 0 to 12 in this order. 0 to 11 match the
    ''' MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(n) indexes that the check box handlers write
    ''' (CheckBox1 is 0, CheckBox2 is 1, Views is 2, CheckBox3 to CheckBox11 are 3 to 11), so keep
    ''' both in the same order.
    ''' </summary>
    Enum CompareItems As Integer
        enumDatabases
        enumTables
        enumViews
        enumSP
        enumTrig
        enumRI
        enumData
        enumRows
        enumCols
        enumTypes
        enumJobs
        enumDTS
        enumVersion
    End Enum

    ''' <summary>
    ''' Loads up to 1000 rows of the table picked in the first list into DataSet11, shows them in
    ''' DataGrid1 and records the row count in numRows1. It reuses the one DataTable slot named by
    ''' Tbl1Nam, so at most one table from this list is in the shared dataset at a time.
    ''' </summary>
    Private Sub Tables1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tables1.SelectedIndexChanged
        ' Data loads only while the Tables entry (menu item 1, kept in step with CheckBox2) is
        ' checked; a table picked after another replaces it in the grid.
        If MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumTables).Checked Then

            'Build a query string, using the name of the item selected.

            Dim strQuery As String
            ' Closing brackets in the name are doubled so it stays one bracketed identifier: a
            ' table named a]b becomes [a]]b]. The top clause caps both the grid and numRows1 at
            ' 1000 rows.
            strQuery = "Select top 1000 * from [" & Replace(CStr(Tables1.SelectedItem), "]", "]]") & "]"

            'Protect against we may just have the same data query string
            Dim strQuery1 As String
            ' The a suffix (b for the second list) keeps the two grids' DataTable names apart in
            ' the shared DataSet11, so picking Order Details on both sides gives Order_Detailsa
            ' and Order_Detailsb instead of one name used twice.
            strQuery1 = Tables1.SelectedItem & "a"
            strQuery1 = strQuery1.Replace(" ", "_")

            'Add the query string to the command object.
            SqlCommand1.CommandText = strQuery

            'Remove the previous table if there is one
            If Tbl1Nam <> "" Then
                ' DataTableCollection.Remove throws when the name is not present, which is why
                ' Button2 resets Tbl1Nam to empty after clearing the tables. Removing first also
                ' lets a reselected table be added again under the same name without a
                ' duplicate-name error.
                DataSet11.Tables.Remove(Tbl1Nam)
            End If

            Tbl1Nam = strQuery1

            'Add table to the dataset
            DataSet11.Tables().Add(strQuery1)

            'Add Binding
            DataGrid1.SetDataBinding(DataSet11, strQuery1)

            'Fill the dataset with the data from the table.
            SqlDataAdapter1.SelectCommand = SqlCommand1
            ' Filling by table name writes into the DataTable added above, and its columns are
            ' created from the query's result set.
            SqlDataAdapter1.Fill(DataSet11, strQuery1)

            'Show the filled table in the grid.
            DataGrid1.DataSource = DataSet11.Tables(strQuery1)
            ' This is the loaded count, at most 1000 because of the top clause, not the full size
            ' of the table.
            numRows1 = DataSet11.Tables(strQuery1).Rows.Count

        End If
    End Sub

    ''' <summary>
    ''' Mirror of Tables1_SelectedIndexChanged for the second list: it uses SqlCommand2,
    ''' SqlDataAdapter2, DataGrid2, Tbl2Nam, numRows2 and the b suffix, while sharing DataSet11 and
    ''' the same Tables menu check.
    ''' </summary>
    Private Sub Tables2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tables2.SelectedIndexChanged
        If MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumTables).Checked Then
            'Build a query string, using the name of the item selected.

            Dim strQuery As String
            strQuery = "Select top 1000 * from [" & Replace(CStr(Tables2.SelectedItem), "]", "]]") & "]"

            'Protect against a reaccess of the same data query string
            Dim strQuery1 As String
            strQuery1 = Tables2.SelectedItem & "b"
            strQuery1 = strQuery1.Replace(" ", "_")

            'Add the query string to the command object.
            SqlCommand2.CommandText = strQuery

            'Remove the previous table if there is one
            If Tbl2Nam <> "" Then
                DataSet11.Tables.Remove(Tbl2Nam)
            End If

            Tbl2Nam = strQuery1

            'Add table to the dataset
            DataSet11.Tables().Add(strQuery1)

            'Add Binding
            DataGrid2.SetDataBinding(DataSet11, strQuery1)

            'Fill the dataset with the data from the table.
            SqlDataAdapter2.SelectCommand = SqlCommand2
            SqlDataAdapter2.Fill(DataSet11, strQuery1)

            'Show the filled table in the grid.
            DataGrid2.DataSource = DataSet11.Tables(strQuery1)
            numRows2 = DataSet11.Tables(strQuery1).Rows.Count
        End If
    End Sub

    ''' <summary>
    ''' Fills ServInfo1 with the first connection's server version text, one list entry per line,
    ''' and does nothing unless SqlConnection1 is already open. Afterwards the connection's current
    ''' database is master.
    ''' </summary>
    Private Sub SysInfo1()
        If SqlConnection1.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim spot As Integer
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim Line As String
        Dim qstr As String
        qstr = "Use Master"
        'This query string changes the current database to the master database.

        cmd = SqlConnection1.CreateCommand
        cmd.CommandText = qstr
        ' The Use batch returns no rows, so the reader is opened only to run it. It is closed
        ' before the next ExecuteReader because a connection allows one open reader at a time
        ' unless multiple active result sets are enabled.
        dr = cmd.ExecuteReader(CommandBehavior.SingleRow)
        dr.Read()
        dr.Close()
        dr = Nothing

        'This query string returns the server version.
        qstr = "select @@version"

        cmd.CommandText = qstr
        dr = cmd.ExecuteReader(CommandBehavior.SingleRow)

        ServInfo1.BeginUpdate()
        While dr.Read
            Line = dr.GetString(0)
            Dim Last As Integer = 0
            ' Searches the version string for line feed characters; each segment that ends in a
            ' line feed becomes one list item.
            spot = Line.IndexOf(Chr(10), Last, Line.Length - Last)
            While (spot > 0)
                qstr = Line.Substring(Last, (spot - Last))
                Last = spot + 1
                ServInfo1.Items.Add(qstr)
                spot = Line.IndexOf(Chr(10), Last, Line.Length - Last)
            End While
            ' Last stays 0 only when no line feed was found past the start, and then the whole
            ' string is added as a single item. Example: X, line feed, Y, line feed adds X then Y;
            ' a string with no line feed is added once as it is.
            If Last = 0 Then
                ServInfo1.Items.Add(Line)
            End If

        End While
        ServInfo1.EndUpdate()
        dr.Close()
        dr = Nothing
    End Sub
    ''' <summary>
    ''' Same as SysInfo1 but for SqlConnection2 and ServInfo2, and it likewise leaves that
    ''' connection in master.
    ''' </summary>
    Private Sub SysInfo2()
        If SqlConnection2.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim spot As Integer
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim Line As String
        Dim qstr As String
        qstr = "Use Master"
        'This query string changes the current database to the master database.

        cmd = SqlConnection2.CreateCommand
        cmd.CommandText = qstr
        dr = cmd.ExecuteReader(CommandBehavior.SingleRow)
        dr.Read()
        dr.Close()
        dr = Nothing

        'This query string returns the server version.
        qstr = "Select @@version"

        cmd.CommandText = qstr
        dr = cmd.ExecuteReader(CommandBehavior.SingleRow)

        ServInfo2.BeginUpdate()
        While dr.Read
            Line = dr.GetString(0)
            Dim Last As Integer = 0
            spot = Line.IndexOf(Chr(10), Last, Line.Length - Last)
            While (spot > 0)
                qstr = Line.Substring(Last, (spot - Last))
                Last = spot + 1
                ServInfo2.Items.Add(qstr)
                spot = Line.IndexOf(Chr(10), Last, Line.Length - Last)
            End While
            If Last = 0 Then
                ServInfo2.Items.Add(Line)
            End If

        End While
        ServInfo2.EndUpdate()
        dr.Close()
        dr = Nothing
    End Sub


    ''' <summary>
    ''' When the Jobs menu entry is checked, appends a Jobs heading and the name of each job in msdb
    ''' to the DTS1 list and stores the job count in numJob1. The list is not cleared here, so job
    ''' and DTS entries appear in whichever order Jobs1 and DTSck1 are called. When neither Jobs nor
    ''' DTS is checked, the list is grayed instead.
    ''' </summary>
    Private Sub Jobs1()
        If MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumJobs).Checked Then
            Dim CntJobs As Integer
            Dim cmd As SqlCommand
            Dim dr As SqlDataReader
            Dim Line As String
            Dim qstr As String
            ' Use MSDB switches SqlConnection1 so the unqualified sysJobs name below resolves in
            ' msdb, and the connection stays in msdb afterwards.
            qstr = "Use MSDB"

            cmd = SqlConnection1.CreateCommand
            cmd.CommandText = qstr
            dr = cmd.ExecuteReader(CommandBehavior.SingleRow)
            dr.Read()
            dr.Close()
            dr = Nothing

            'This query string returns the names of all jobs stored in the sysJobs table
            'of the msdb database.
            qstr = "Select name from sysJobs order by name"

            cmd.CommandText = qstr
            ' Unlike the Use batch, this reader runs without SingleRow so every job name comes
            ' back.
            dr = cmd.ExecuteReader()

            DTS1.BeginUpdate()
            ' The heading goes in before the names, marking where the job entries begin in a list
            ' that can also hold DTS entries.
            DTS1.Items.Add(" --- Jobs ---")
            While dr.Read
                Line = dr.GetString(0)
                DTS1.Items.Add(Line)
                CntJobs += 1
            End While
            DTS1.EndUpdate()
            ' The heading line is not counted, so numJob1 equals the number of job names added.
            numJob1 = CntJobs
            dr.Close()
            dr = Nothing
        ElseIf Not MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumDTS).Checked Then
            ' Graying only when DTS is also unchecked keeps the list active while either kind of
            ' entry can still be shown in it.
            DTS1.BackColor = SystemColors.InactiveCaptionText
        End If
    End Sub
    ''' <summary>
    ''' Same as Jobs1 but against SqlConnection2, filling DTS2 and numJob2.
    ''' </summary>
    Private Sub Jobs2()
        If MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumJobs).Checked Then
            Dim cntJobs As Integer
            Dim cmd As SqlCommand
            Dim dr As SqlDataReader
            Dim Line As String
            Dim qstr As String
            qstr = "Use MSDB"
            'This query string changes the current database to the msdb database.

            cmd = SqlConnection2.CreateCommand
            cmd.CommandText = qstr
            dr = cmd.ExecuteReader(CommandBehavior.SingleRow)
            dr.Read()
            dr.Close()
            dr = Nothing

            'This query string returns the names of all jobs stored in the sysJobs table
            'of the msdb database.
            qstr = "Select name from sysJobs order by name"

            cmd.CommandText = qstr
            dr = cmd.ExecuteReader()

            DTS2.BeginUpdate()
            DTS2.Items.Add(" --- Jobs ---")
            While dr.Read
                Line = dr.GetString(0)
                DTS2.Items.Add(Line)
                cntJobs += 1
            End While
            DTS2.EndUpdate()
            numJob2 = cntJobs
            dr.Close()
            dr = Nothing
        ElseIf Not MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumDTS).Checked Then
            DTS2.BackColor = SystemColors.InactiveCaptionText
        End If
    End Sub
    ''' <summary>
    ''' When the DTS menu entry is checked, appends a DTS heading and every package name from
    ''' sysDTSPackages in msdb to DTS1 and stores the count, heading excluded, in numDTS1. It shares
    ''' DTS1 with Jobs1, which is why the gray-out branch tests the Jobs entry rather than its own.
    ''' </summary>
    Private Sub DTSck1()
        If MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumDTS).Checked Then
            Dim CntDTS As Integer
            Dim cmd As SqlCommand
            Dim dr As SqlDataReader
            Dim Line As String
            Dim qstr As String
            qstr = "Use MSDB"
            'This query string changes the current database to the msdb database.

            cmd = SqlConnection1.CreateCommand
            cmd.CommandText = qstr
            dr = cmd.ExecuteReader(CommandBehavior.SingleRow)
            dr.Read()
            dr.Close()
            dr = Nothing

            'This query string returns the names of all DTS packages stored in the
            'sysDTSPackages table of the msdb database.
            qstr = "Select name from sysDTSPackages order by name"

            cmd.CommandText = qstr
            dr = cmd.ExecuteReader()

            DTS1.BeginUpdate()
            DTS1.Items.Add(" --- DTS ---")
            While dr.Read
                Line = dr.GetString(0)
                DTS1.Items.Add(Line)
                CntDTS += 1
            End While
            DTS1.EndUpdate()
            numDTS1 = CntDTS
            dr.Close()
            dr = Nothing
        ElseIf Not MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumJobs).Checked Then
            DTS1.BackColor = SystemColors.InactiveCaptionText
        End If
    End Sub
    ''' <summary>
    ''' Same as DTSck1 but for SqlConnection2, DTS2 and numDTS2.
    ''' </summary>
    Private Sub DTSck2()
        If MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumDTS).Checked Then
            Dim CntDTS As Integer
            Dim cmd As SqlCommand
            Dim dr As SqlDataReader
            Dim Line As String
            Dim qstr As String
            qstr = "Use MSDB"
            'This query string changes the current database to the msdb database.

            cmd = SqlConnection2.CreateCommand
            cmd.CommandText = qstr
            dr = cmd.ExecuteReader(CommandBehavior.SingleRow)
            dr.Read()
            dr.Close()
            dr = Nothing

            'This query string returns the names of all DTS packages stored in the
            'sysDTSPackages table of the msdb database.
            qstr = "Select name from sysDTSPackages order by name"

            cmd.CommandText = qstr
            dr = cmd.ExecuteReader()

            DTS2.BeginUpdate()
            DTS2.Items.Add(" --- DTS ---")
            While dr.Read
                Line = dr.GetString(0)
                DTS2.Items.Add(Line)
                CntDTS += 1
            End While
            DTS2.EndUpdate()
            numDTS2 = CntDTS
            dr.Close()
            dr = Nothing
        ElseIf Not MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumJobs).Checked Then
            DTS2.BackColor = SystemColors.InactiveCaptionText
        End If
    End Sub

    Private Sub About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles About.Click
        Dim frmAbout = New Form2
        ' ShowDialog blocks until the about form is closed.
        frmAbout.ShowDialog()
        frmAbout = Nothing
    End Sub

    ''' <summary>
    ''' Toggles View1 and the Views check box together; Views_CheckedChanged then copies the state
    ''' to the compare menu entry at enumViews.
    ''' </summary>
    Private Sub View1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles View1.Click
        If View1.Checked <> True Then
            View1.Checked = True
            Views.Checked = True
        Else
            View1.Checked = False
            Views.Checked = False
        End If
    End Sub

    Private Sub Views_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Views.Click
    End Sub

    ''' <summary>
    ''' Each menu click handler from here on toggles its own menu item and its matching check box.
    ''' The check box's CheckedChanged handler then writes the same value to the compare menu entry
    ''' at its CompareItems index, so the two stay in step.
    ''' </summary>
    Private Sub Cols_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cols.Click
        If Cols.Checked <> True Then
            Cols.Checked = True
            CheckBox8.Checked = True
        Else
            Cols.Checked = False
            CheckBox8.Checked = False
        End If
    End Sub

    Private Sub Rows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rows.Click
        If Rows.Checked <> True Then
            Rows.Checked = True
            CheckBox7.Checked = True
        Else
            Rows.Checked = False
            CheckBox7.Checked = False
        End If
    End Sub

    Private Sub Databases_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Databases.Click
        If Databases.Checked <> True Then
            Databases.Checked = True
            CheckBox1.Checked = True
        Else
            Databases.Checked = False
            CheckBox1.Checked = False
        End If
    End Sub

    Private Sub DataCmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCmp.Click
        If DataCmp.Checked <> True Then
            DataCmp.Checked = True
            CheckBox6.Checked = True
        Else
            DataCmp.Checked = False
            CheckBox6.Checked = False
        End If
    End Sub

    Private Sub RI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RI.Click
        If RI.Checked <> True Then
            RI.Checked = True
            CheckBox5.Checked = True
        Else
            RI.Checked = False
            CheckBox5.Checked = False
        End If
    End Sub

    Private Sub SPs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SPs.Click
        If SPs.Checked <> True Then
            SPs.Checked = True
            CheckBox3.Checked = True
        Else
            SPs.Checked = False
            CheckBox3.Checked = False
        End If
    End Sub

    Private Sub Tables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tables.Click
        If Tables.Checked <> True Then
            Tables.Checked = True
            CheckBox2.Checked = True
        Else
            Tables.Checked = False
            CheckBox2.Checked = False
        End If
    End Sub

    Private Sub Triggers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Triggers.Click
        If Triggers.Checked <> True Then
            Triggers.Checked = True
            CheckBox4.Checked = True
        Else
            Triggers.Checked = False
            CheckBox4.Checked = False
        End If
    End Sub

    Private Sub DataTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataTypes.Click
        If DataTypes.Checked <> True Then
            DataTypes.Checked = True
            CheckBox9.Checked = True
        Else
            DataTypes.Checked = False
            CheckBox9.Checked = False
        End If
    End Sub

    Private Sub Jobs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Jobs.Click
        If Jobs.Checked <> True Then
            Jobs.Checked = True
            CheckBox10.Checked = True
        Else
            Jobs.Checked = False
            CheckBox10.Checked = False
        End If
    End Sub

    Private Sub DTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTS.Click
        If DTS.Checked <> True Then
            DTS.Checked = True
            CheckBox11.Checked = True
        Else
            DTS.Checked = False
            CheckBox11.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Closes whichever connections are open before closing the form; ExitType_Click does the same.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If SqlConnection1.State = ConnectionState.Open Then
            SqlConnection1.Close()
        End If

        If SqlConnection2.State = ConnectionState.Open Then
            SqlConnection2.Close()
        End If

        Me.Close()
        Me.Dispose(True)
    End Sub

    ''' <summary>
    ''' Resets the compare view: unbinds both grids, drops every table from DataSet11, empties the
    ''' result lists and returns to the first tab.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The grids are unbound before the tables are cleared so neither grid stays bound to a
        ' DataTable that has been removed.
        DataGrid1.SetDataBinding(Nothing, "")
        DataGrid2.SetDataBinding(Nothing, "")
        DataSet11.Tables.Clear()
        Tables1.Items.Clear()
        Tables2.Items.Clear()
        Databases1.Items.Clear()
        Databases2.Items.Clear()

        DTS1.Items.Clear()
        DTS2.Items.Clear()
        Funct1.Items.Clear()
        Funct2.Items.Clear()
        RI_s1.Items.Clear()
        RI_s2.Items.Clear()
        SP_s1.Items.Clear()
        SP_s2.Items.Clear()
        TabControl1.SelectedTab = TabControl1.TabPages(0)
        ' The names are cleared because the Tables handlers pass them to Remove, which would throw
        ' for tables that Clear has already dropped.
        Tbl1Nam = ""
        Tbl2Nam = ""
        Db1Nam = ""
        Db2Nam = ""

    End Sub

    Private Sub ServInfo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServInfo2.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Up is 0 until OnLoad sets it, so check state changes made before then do not reach the menu.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox1.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumDatabases).Checked = True
            ' The message is shown only on checking, not on unchecking.
            MsgBox("Full database compare is under construction")
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumDatabases).Checked = False
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox2.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumTables).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumTables).Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike the numbered check boxes, this handler does not test Up, so it updates the menu entry
    ''' even before OnLoad runs.
    ''' </summary>
    Private Sub Views_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Views.CheckedChanged
        If Views.Checked = True Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumViews).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumViews).Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The indeterminate state of CheckBox3 shows the two search boxes; checked or unchecked hides
    ''' them and empties their text.
    ''' </summary>
    Private Sub CheckBox3_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckStateChanged
        If CheckBox3.CheckState = CheckState.Indeterminate Then
            SrchStr1.Visible = True
            SrchStr2.Visible = True
        Else
            SrchStr1.Visible = False
            SrchStr2.Visible = False
            SrchStr1.Text = ""
            SrchStr2.Text = ""
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox3.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumSP).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumSP).Checked = False
        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox4.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumTrig).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumTrig).Checked = False
        End If
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox5.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumRI).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumRI).Checked = False
        End If
    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox6.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumData).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumData).Checked = False
        End If

    End Sub

    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox7.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumRows).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumRows).Checked = False
        End If
    End Sub

    Private Sub CheckBox8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox8.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumCols).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumCols).Checked = False
        End If
    End Sub

    Private Sub CheckBox9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox9.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox9.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumTypes).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumTypes).Checked = False
        End If
    End Sub

    Private Sub CheckBox10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox10.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox10.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumJobs).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumJobs).Checked = False
        End If
    End Sub

    Private Sub CheckBox11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox11.CheckedChanged
        If Up = 0 Then
            Exit Sub
        End If
        If CheckBox11.Checked Then
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumDTS).Checked = True
        Else
            MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(CompareItems.enumDTS).Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Runs setup in a fixed order: enable the check box handlers, run cmpDTS, show the splash
    ''' form, start the timer, then load the saved connection settings.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        'Window setup
        hndl = Me
        hndl1 = Me

        ' From here on the numbered CheckedChanged handlers copy their state to the menu.
        Up = 1

        cmpDTS()
        Dim frmSplash = New Form3
        frmSplash.Show()
        frmSplash.process()

        ' Tab 7 is shown first; TimerEventProcessor switches to tab 0 after about six seconds if
        ' tab 7 is still selected.
        TabControl1.SelectedIndex = 7
        'start new timer now 
        AddHandler mnTimer.Tick, New EventHandler(AddressOf TimerEventProcessor)

        'Tick once a second
        mnTimer.Interval = 1000
        ' Interval is in milliseconds, so ticks come about one second apart.
        mnTimer.Start()
        'Registry setup
        GetKey("Connection1")
        GetKey("Connection2")
        ' Filling the server, user and integrated controls above fires their change handlers and
        ' sets both flags, so they are reset here to mean edited since load.
        Changed1 = False
        Changed2 = False
    End Sub

    ''' <summary>
    ''' Counts ticks in aCounter; on the sixth tick (aCounter becomes 6, the first value above 5) it
    ''' stops and disposes the timer, so it runs only once per form load.
    ''' </summary>
    Private Shared Sub TimerEventProcessor(ByVal myObject As Object, _
                                           ByVal myEventArgs As EventArgs)
        aCounter += 1
        If aCounter > 5 Then
            mnTimer.Stop()
            mnTimer.Dispose()
            ' Moves off tab 7 only if no other tab has been picked in the meantime.
            If hndl.TabControl1.SelectedIndex = 7 Then
                hndl.TabControl1.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores one connection's server, user and integrated values under the section named by conn,
    ''' such as Connection1, which is where GetKey reads them back.
    ''' </summary>
    Private Sub CreateKey(ByVal val As String, ByVal usr As String, ByVal intgr As String, ByVal conn As String)
        ' SaveSetting writes to the current user's Visual Basic program settings area of the
        ' registry.
        SaveSetting("WinDbCompare", conn, "Connection", val)
        SaveSetting("WinDbCompare", conn, "User", usr)
        SaveSetting("WinDbCompare", conn, "Integrated", intgr)
    End Sub

    ''' <summary>
    ''' Loads the saved settings for one connection into its controls; any conn other than
    ''' Connection1 fills the second set.
    ''' </summary>
    Private Sub GetKey(ByVal conn As String)
        Dim val As String = Nothing
        Dim usr As String = Nothing
        Dim intgr As String = Nothing

        ' Missing entries come back as empty strings through the default argument; if a read
        ' fails, the empty catch keeps the values already read and leaves the rest as Nothing.
        Try
            val = GetSetting("WinDbCompare", conn, "Connection", "")
            usr = GetSetting("WinDbCompare", conn, "User", "")
            intgr = GetSetting("WinDbCompare", conn, "Integrated", "")
        Catch

        End Try
        If conn = "Connection1" Then
            User1.Text = usr
            Server1.Text = val
            Integrated1.Checked = getStateVal(intgr)
        Else
            User2.Text = usr
            Server2.Text = val
            Integrated2.Checked = getStateVal(intgr)
        End If
    End Sub

    ''' <summary>
    ''' Each of these change handlers marks its connection's settings as edited; OnLoad clears both
    ''' flags after loading the saved values.
    ''' </summary>
    Private Sub Integrated1_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Integrated1.CheckStateChanged
        Changed1 = True
    End Sub

    Private Sub Integrated2_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Integrated2.CheckStateChanged
        Changed2 = True
    End Sub

    Private Sub Server1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Server1.TextChanged
        Changed1 = True
    End Sub

    Private Sub Server2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Server2.TextChanged
        Changed2 = True
    End Sub

    Private Sub User1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles User1.TextChanged
        Changed1 = True
    End Sub

    Private Sub User2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles User2.TextChanged
        Changed2 = True
    End Sub

    Private Sub ExitType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitType.Click
        If SqlConnection1.State = ConnectionState.Open Then
            SqlConnection1.Close()
        End If
        If SqlConnection2.State = ConnectionState.Open Then
            SqlConnection2.Close()
        End If
        Me.Close()
        Me.Dispose(True)
    End Sub

    Private Sub OpenType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenType.Click
        ' prjName is passed to ClsModle.fRead; SaveType_Click passes it to fSave together with the
        ' selected tab index.
        ClsModle.fRead(prjName)
    End Sub

    Private Sub SaveType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveType.Click
        ClsModle.fSave(prjName, TabControl1.SelectedIndex)
    End Sub


    Private Sub SaveAsType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ClsModle.fSave(prjName, TabControl1.SelectedIndex)
    End Sub


    Private Sub Label21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label21.Click

    End Sub

End Class
