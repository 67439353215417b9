''' <summary>
''' Compares two SQL Server sources shown on the form hndl1 and writes every finding as a line in
''' its Cmpr1 list box. The cmp* functions compare object counts held in paired module fields. The
''' m*Compare functions walk the selected names of paired list boxes and hand each pair to a
''' function that reads the object's definition text from sysobjects and syscomments over
''' SqlConnection1 and SqlConnection2. The table functions compare either live query results or
''' tables already loaded into DataSet11. The per-object and DataSet functions run only when their
''' item in the compare submenu is checked. hndl1 and the count fields must be set before any call,
''' and only getStateVal works without them.
''' </summary>
Module Functions
    Public Up As Integer
    Public Changed1 As Boolean
    Public Changed2 As Boolean
    ''' <summary>
    ''' Row counts for the two tables. mDataCompare refuses to compare when either is 0, so these
    ''' must be filled for the same two tables before it runs.
    ''' </summary>
    Public numRows1 As Long
    Public numRows2 As Long
    Public numView1 As Integer
    Public numView2 As Integer
    ''' <summary>
    ''' Paired object counts, with suffix 1 for the first source and 2 for the second. Each cmp*
    ''' function compares one pair.
    ''' </summary>
    Public numDB1 As Integer
    Public numTbl1 As Integer
    Public numSP1 As Integer
    Public numRI1 As Integer
    Public numFu1 As Integer
    Public numJob1 As Integer
    Public numDTS1 As Integer
    Public numDB2 As Integer
    Public numTbl2 As Integer
    Public numSP2 As Integer
    Public numRI2 As Integer
    Public numFu2 As Integer
    Public numJob2 As Integer
    Public numDTS2 As Integer
    ''' <summary>
    ''' The form that every function except getStateVal reads and writes. It must be assigned before
    ''' any of them is called, or the first member access throws a NullReferenceException.
    ''' </summary>
    Public hndl1 As Form1

    ''' <summary>
    ''' The compare submenu items used below are addressed by position, as Form1.CompareItems
    ''' names them. Reordering that submenu changes which check each function obeys.
    ''' </summary>
    Enum MnuItems
        mnuFile = 0
        mnuCmpr = 1
        mnuHelp = 2
    End Enum

    ''' <summary>
    ''' Maps a check state's text to a Boolean. Only the exact, case-sensitive string "Checked"
    ''' gives True, so "Unchecked" and "Indeterminate" both give False.
    ''' </summary>
    Function getStateVal(ByVal val As String) As Boolean
        Dim retval As Boolean = False
        If val.ToString = "Checked" Then
            retval = True
        End If
        getStateVal = retval
    End Function

    ''' <summary>
    ''' Every cmp* function follows one pattern. On unequal counts it adds one line to Cmpr1 and
    ''' returns 1. On equal counts it adds nothing and returns 0.
    ''' </summary>
    Function cmpDTS() As Integer
        Dim retval As Integer = 0
        If numDTS1 <> numDTS2 Then
            ' ForeColor belongs to the whole list box, not to the new line. Whichever function
            ' last sets it decides the color of every line shown.
            hndl1.Cmpr1.ForeColor = Color.Red
            retval = 1
            hndl1.Cmpr1.Items.Add("The number of DTS Packages are different")
        End If
        cmpDTS = retval
    End Function

    Function cmpJob() As Integer
        Dim retval As Integer = 0
        If numJob1 <> numJob2 Then
            hndl1.Cmpr1.ForeColor = Color.Red
            retval = 1
            hndl1.Cmpr1.Items.Add("The number of Jobs are different")
        End If
        cmpJob = retval
    End Function

    Function cmpSPs() As Integer
        Dim retval As Integer = 0
        If numSP1 <> numSP2 Then
            hndl1.Cmpr1.ForeColor = Color.Red
            retval = 1
            hndl1.Cmpr1.Items.Add("The number of Stored Procedures are different")
        End If
        cmpSPs = retval
    End Function

    Function cmpFuncts() As Integer
        Dim retval As Integer = 0
        If numFu1 <> numFu2 Then
            hndl1.Cmpr1.ForeColor = Color.Red
            retval = 1
            hndl1.Cmpr1.Items.Add("The number of Triggers are different")
        End If
        cmpFuncts = retval
    End Function

    Function cmpRIs() As Integer
        Dim retval As Integer = 0
        If Not (numRI1 = numRI2) Then
            hndl1.Cmpr1.ForeColor = Color.Red
            retval = 1
            hndl1.Cmpr1.Items.Add("The number of Indexes and Keys are different")
        End If
        cmpRIs = retval
    End Function

    Function cmpTbls() As Integer
        Dim retval As Integer = 0
        If numTbl1 <> numTbl2 Then
            hndl1.Cmpr1.ForeColor = Color.Red
            retval = 1
            hndl1.Cmpr1.Items.Add("The number of Tables are different")
        End If
        cmpTbls = retval
    End Function

    Function cmpDBs() As Integer
        Dim retval As Integer = 0
        If numDB1 <> numDB2 Then
            hndl1.Cmpr1.ForeColor = Color.Red
            retval = 1
            hndl1.Cmpr1.Items.Add("The number of Databases are different")
        End If
        cmpDBs = retval
    End Function

    ''' <summary>
    ''' Pairs the i-th selected trigger on Funct1 with the i-th on Funct2, so with A and C selected
    ''' on one side and B and D on the other it compares A with B, then C with D. Nothing happens
    ''' unless both lists have the same nonzero number of selections. Both name arguments and
    ''' TrigCompare's results are ignored, and the return is always 0.
    ''' </summary>
    Function mTrigCompare(ByVal db1nam As String, ByVal db2nam As String) As Integer
        If hndl1.Funct1.SelectedItems.Count > 0 And hndl1.Funct2.SelectedItems.Count = hndl1.Funct1.SelectedItems.Count Then
            Dim ctms As Integer = hndl1.Funct1.SelectedItems.Count
            Dim i As Integer
            Dim slct1 As ListBox.SelectedObjectCollection
            Dim slct2 As ListBox.SelectedObjectCollection
            slct1 = hndl1.Funct1.SelectedItems
            slct2 = hndl1.Funct2.SelectedItems

            For i = 0 To ctms - 1
                TrigCompare(CType(slct1(i), String), CType(slct2(i), String))
            Next
        End If

        mTrigCompare = 0

    End Function
    ''' <summary>
    ''' Fetches each trigger's definition by name, one per connection, joins its syscomments pieces
    ''' and compares the whole texts. Creation dates are compared only when the texts match. Returns
    ''' 1 only for differing text; equal text with different dates turns the list red but still
    ''' returns 0.
    ''' </summary>
    Function TrigCompare(ByVal Trig1Nam As String, ByVal Trig2Nam As String) As Integer
        Dim st1 As String
        Dim st2 As String
        Dim stDtTmp1 As String
        Dim stDtTmp2 As String
        Dim retval As Integer = 0


        ' Runs only when the trigger item of the compare submenu is checked and each list has a
        ' selection. Otherwise it returns 0 with no output.
        If hndl1.MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(Form1.CompareItems.enumTrig).Checked And Not hndl1.Funct1.SelectedIndex = -1 And Not hndl1.Funct2.SelectedIndex = -1 Then
            Dim Cmd11 As SqlClient.SqlCommand
            Cmd11 = hndl1.SqlConnection1.CreateCommand
            ' The lookup runs in the connection's current database, the one chosen on Database1,
            ' where the triggers were listed.
            Dim reader As SqlClient.SqlDataReader
            st1 = "Select text, crdate from sysobjects a join syscomments b on (a.id = b.id) where xtype = 'TR' and name = @name order by colid"
            Cmd11.CommandText = (st1)
            Cmd11.Parameters.AddWithValue("@name", Trig1Nam)
            ' SequentialAccess requires the columns of a row to be read in ascending order, so
            ' text (column 0) must be read before crdate (column 1).
            reader = Cmd11.ExecuteReader(CommandBehavior.SequentialAccess)
            ' If the trigger is missing on either side, the function exits with its default 0 and
            ' adds nothing to the list, the same result as a matching pair.
            If reader.Read() Then
                'read the text and the datetime of the triggers
                st1 = reader.GetString(0)
                ' The date becomes a string in the current culture's format, and the pair is later
                ' compared as those strings. Continuation rows belong to the same object and
                ' repeat its crdate, so only the first is read.
                stDtTmp1 = CType(reader.GetDateTime(1), String)
                ' Text longer than 4000 characters goes on in the next rows, in colid order.
                While reader.Read()
                    st1 = st1 + reader.GetString(0)
                End While
            Else
                reader.Close()
                Exit Function
            End If
            ' The reader is closed before the second lookup, which runs on the other connection.
            reader.Close()
            reader = Nothing
            Dim Cmd12 As SqlClient.SqlCommand
            Cmd12 = hndl1.SqlConnection2.CreateCommand
            st2 = "Select text, crdate from sysobjects a join syscomments b on (a.id = b.id) where xtype = 'TR' and name = @name order by colid"
            Cmd12.CommandText = (st2)
            Cmd12.Parameters.AddWithValue("@name", Trig2Nam)
            reader = Cmd12.ExecuteReader(CommandBehavior.SequentialAccess)
            If reader.Read() Then
                'read the text and the datetime of the triggers
                st2 = reader.GetString(0)
                stDtTmp2 = CType(reader.GetDateTime(1), String)
                While reader.Read()
                    st2 = st2 + reader.GetString(0)
                End While
            Else
                reader.Close()
                Exit Function
            End If
            reader.Close()
            reader = Nothing

            'compare the Two fields and output the results to the listbox
            If (String.Compare(st1, st2) = 0) Then
                ' Reaching here means String.Compare found the texts equal. That comparison is
                ' case-sensitive and culture-aware, so texts that differ only in letter case or
                ' spacing take the else branch.
                st1 = "The Triggers [" + Trig1Nam + "] and [" + Trig2Nam + "] are the same"
                hndl1.Cmpr1.Items.Add(st1)
                ' The dates decide only the color and the second line, not the return value.
                If (stDtTmp1 = stDtTmp2) Then
                    hndl1.Cmpr1.ForeColor = Color.Black
                    hndl1.Cmpr1.Items.Add("The Triggers dates are identical")
                Else
                    hndl1.Cmpr1.ForeColor = Color.Red
                    hndl1.Cmpr1.Items.Add("The Triggers dates are different")
                End If
            Else
                st1 = "The Triggers [" + Trig1Nam + "] and [" + Trig2Nam + "] are different"
                hndl1.Cmpr1.ForeColor = Color.Red
                hndl1.Cmpr1.Items.Add(st1)
                retval = 1
            End If
        End If
        TrigCompare = retval
    End Function
    ''' <summary>
    ''' Same pairing and guards as mTrigCompare, but over Views1 and Views2, handing each pair to
    ''' ViewCompare.
    ''' </summary>
    Function mViewCompare(ByVal db1nam As String, ByVal db2nam As String) As Integer
        If hndl1.Views1.SelectedItems.Count > 0 And hndl1.Views2.SelectedItems.Count = hndl1.Views1.SelectedItems.Count Then
            Dim ctms As Integer = hndl1.Views1.SelectedItems.Count
            Dim i As Integer
            Dim slct1 As ListBox.SelectedObjectCollection
            Dim slct2 As ListBox.SelectedObjectCollection
            slct1 = hndl1.Views1.SelectedItems
            slct2 = hndl1.Views2.SelectedItems

            For i = 0 To ctms - 1
                ViewCompare(CType(slct1(i), String), CType(slct2(i), String))
            Next
        End If

        mViewCompare = 0

    End Function

    ''' <summary>
    ''' Mirrors TrigCompare for views (xtype 'V') and follows the same result rules. A view missing
    ''' on either side jumps to Bye without adding anything to the list.
    ''' </summary>
    Function ViewCompare(ByVal vw1Nam As String, ByVal vw2Nam As String) As Integer
        Dim st1 As String
        Dim st2 As String
        Dim stDtTmp1 As String
        Dim stDtTmp2 As String
        Dim retval As Integer = 0


        ' No USE is issued here, so the lookup runs in the connection's current database, the one
        ' chosen on each Database tab.
        If hndl1.MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(Form1.CompareItems.enumViews).Checked And Not hndl1.Views1.SelectedIndex = -1 And Not hndl1.Views2.SelectedIndex = -1 Then
            Dim Cmd11 As SqlClient.SqlCommand
            Cmd11 = hndl1.SqlConnection1.CreateCommand
            Dim reader As SqlClient.SqlDataReader
            st1 = "Select text, crdate from sysobjects a join syscomments b on (a.id = b.id) where xtype = 'V' and name = @name order by colid"
            Cmd11.CommandText = (st1)
            Cmd11.Parameters.AddWithValue("@name", vw1Nam)
            reader = Cmd11.ExecuteReader(CommandBehavior.SequentialAccess)
            If reader.Read() Then
                'read the text and the datetime of the Views
                st1 = reader.GetString(0)
                stDtTmp1 = CType(reader.GetDateTime(1), String)
                ' Text longer than 4000 characters goes on in the next rows, in colid order.
                While reader.Read()
                    st1 = st1 + reader.GetString(0)
                End While
            Else
                reader.Close()
                GoTo Bye
            End If
            reader.Close()
            reader = Nothing
            Dim Cmd12 As SqlClient.SqlCommand
            Cmd12 = hndl1.SqlConnection2.CreateCommand
            st2 = "Select text, crdate from sysobjects a join syscomments b on (a.id = b.id) where xtype = 'V' and name = @name order by colid"
            Cmd12.CommandText = (st2)
            Cmd12.Parameters.AddWithValue("@name", vw2Nam)
            reader = Cmd12.ExecuteReader(CommandBehavior.SequentialAccess)

            If reader.Read() Then
                'read the text and the datetime of the Views
                st2 = reader.GetString(0)
                stDtTmp2 = CType(reader.GetDateTime(1), String)
                While reader.Read()
                    st2 = st2 + reader.GetString(0)
                End While
            Else
                reader.Close()
                GoTo Bye
            End If
            reader.Close()
            reader = Nothing
            'compare the Two fields and output the results to the listbox
            If (String.Compare(st1, st2) = 0) Then
                st1 = "The Views [" + vw1Nam + "] and [" + vw2Nam + "] are the same"
                hndl1.Cmpr1.Items.Add(st1)
                If (stDtTmp1 = stDtTmp2) Then
                    hndl1.Cmpr1.ForeColor = Color.Black
                    hndl1.Cmpr1.Items.Add("The View dates are identical")
                Else
                    hndl1.Cmpr1.ForeColor = Color.Red
                    hndl1.Cmpr1.Items.Add("The View dates are different")
                End If
            Else
                st1 = "The Views [" + vw1Nam + "] and [" + vw2Nam + "] are Different"
                hndl1.Cmpr1.ForeColor = Color.Red
                hndl1.Cmpr1.Items.Add(st1)
                retval = 1
            End If
        End If
' Every path ends here, so the function always returns retval. It is 0 when a view was not found.
Bye:    ViewCompare = retval
    End Function
    ''' <summary>
    ''' Same as mTrigCompare over SP_s1 and SP_s2, but it passes the database names through so
    ''' SPCompare can name them in its not-found messages.
    ''' </summary>
    Function mSPCompare(ByVal db1nam As String, ByVal db2nam As String) As Integer
        If hndl1.SP_s1.SelectedItems.Count > 0 And hndl1.SP_s2.SelectedItems.Count = hndl1.SP_s1.SelectedItems.Count Then
            Dim ctms As Integer = hndl1.SP_s1.SelectedItems.Count
            Dim i As Integer
            Dim slct1 As ListBox.SelectedObjectCollection
            Dim slct2 As ListBox.SelectedObjectCollection
            slct1 = hndl1.SP_s1.SelectedItems
            slct2 = hndl1.SP_s2.SelectedItems

            For i = 0 To ctms - 1
                SPCompare(db1nam, db2nam, CType(slct1(i), String), CType(slct2(i), String))
            Next
        End If

        mSPCompare = 0

    End Function

    ''' <summary>
    ''' Compares two stored procedures (xtype 'P') the same way TrigCompare compares triggers, with
    ''' two additions. A missing procedure is announced in a message box naming its database before
    ''' returning 0. An optional text search also runs over both definitions after the comparison.
    ''' </summary>
    Function SPCompare(ByVal db1nam As String, ByVal db2nam As String, ByVal sp1nam As String, ByVal sp2nam As String) As Integer

        Dim st1 As String
        Dim st2 As String
        Dim stMsg As String
        Dim stDtTmp1 As String
        Dim stDtTmp2 As String
        Dim retval As Integer = 0
        Dim loc1 As Integer

        If hndl1.MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(Form1.CompareItems.enumSP).Checked And Not hndl1.SP_s1.SelectedIndex = -1 And Not hndl1.SP_s2.SelectedIndex = -1 Then
            Dim Cmd11 As SqlClient.SqlCommand
            Cmd11 = hndl1.SqlConnection1.CreateCommand
            Dim reader As SqlClient.SqlDataReader
            st1 = "Select text, crdate from sysobjects a join syscomments b on (a.id = b.id) where xtype = 'P' and name = @name order by colid"
            Cmd11.CommandText = (st1)
            Cmd11.Parameters.AddWithValue("@name", sp1nam)
            reader = Cmd11.ExecuteReader(CommandBehavior.SequentialAccess)
            If reader.Read() Then
                st1 = reader.GetString(0)
                stDtTmp1 = CType(reader.GetDateTime(1), String)
                ' Text longer than 4000 characters goes on in the next rows, in colid order.
                While reader.Read()
                    st1 = st1 + reader.GetString(0)
                End While
            Else
                ' Inside mSPCompare's loop, each missing procedure shows its own message box
                ' before the next pair is tried.
                st1 = "Did Not find Stored Procedure " + sp1nam + " in " + db1nam
                MsgBox(st1)
                reader.Close()
                Exit Function
            End If
            reader.Close()
            reader = Nothing
            Dim Cmd12 As SqlClient.SqlCommand
            Cmd12 = hndl1.SqlConnection2.CreateCommand
            st2 = "Select text, crdate from sysobjects a join syscomments b on (a.id = b.id) where xtype = 'P' and name = @name order by colid"
            Cmd12.CommandText = (st2)
            Cmd12.Parameters.AddWithValue("@name", sp2nam)
            reader = Cmd12.ExecuteReader(CommandBehavior.SequentialAccess)

            If reader.Read() Then
                'read the text and the datetime of the Stored Procedure
                st2 = reader.GetString(0)
                stDtTmp2 = CType(reader.GetDateTime(1), String)
                While reader.Read()
                    st2 = st2 + reader.GetString(0)
                End While
            Else
                st2 = "Did Not find Stored Procedure " + sp2nam + " in " + db2nam
                MsgBox(st2)
                reader.Close()
                Exit Function
            End If
            reader.Close()
            reader = Nothing
            'compare the Two fields and output the results to the listbox
            If (String.Compare(st1, st2) = 0) Then
                ' Result lines are built in stMsg so that st1 and st2 still hold the full
                ' definitions for the search below.
                stMsg = "The Stored Procedures [" + sp1nam + "] and [" + sp2nam + "] are the same"
                hndl1.Cmpr1.Items.Add(stMsg)
                If (stDtTmp1 = stDtTmp2) Then
                    hndl1.Cmpr1.ForeColor = Color.Black
                    hndl1.Cmpr1.Items.Add("The Stored Procedure dates are identical")
                Else
                    hndl1.Cmpr1.ForeColor = Color.Red
                    hndl1.Cmpr1.Items.Add("The Stored Procedure dates are different")
                End If
            Else
                stMsg = "The Stored Procedures [" + sp1nam + "] and [" + sp2nam + "] are different"
                hndl1.Cmpr1.ForeColor = Color.Red
                hndl1.Cmpr1.Items.Add(stMsg)
                retval = 1
            End If

            'lets also search for a string if given one
            If hndl1.CheckBox3.CheckState = CheckState.Indeterminate Then
                ' IndexOf here is case-sensitive, so searching "Insert" in "INSERT INTO t" gives
                ' -1 and nothing is added. An empty search text returns 0, which the <> "" test
                ' keeps from being reported as a match.
                loc1 = st1.IndexOf(hndl1.SrchStr1.Text)
                If loc1 >= 0 And loc1 < st1.Length() And hndl1.SrchStr1.Text <> "" Then
                    stMsg = "The search string is found in " + sp1nam
                    hndl1.Cmpr1.Items.Add(stMsg)
                End If
                ' Each side uses its own search box, so the two procedures can be searched for
                ' different strings.
                loc1 = st2.IndexOf(hndl1.SrchStr2.Text)
                If loc1 >= 0 And loc1 < st2.Length And hndl1.SrchStr2.Text <> "" Then
                    stMsg = "The search string is found in " + sp2nam
                    hndl1.Cmpr1.Items.Add(stMsg)
                End If
            End If
        End If
        SPCompare = retval
    End Function
    ''' <summary>
    ''' tbl1Nam and tbl2Nam name the tables read, one on each connection. Rows and columns are
    ''' paired by position; without an ORDER BY, SQL Server does not guarantee row order, so equal
    ''' tables can still report differences.
    ''' </summary>
    Function mDataCompare(ByVal tbl1Nam As String, ByVal tbl2Nam As String) As Integer

        Dim retval As Integer = 0
        Dim fldCt1 As Integer ' number of fields in the DataReader
        Dim fldCt2 As Integer ' number of fields in the DataReader
        Dim st1 As String
        Dim st2 As String
        Dim Cmd11 As SqlClient.SqlCommand
        Dim Cmd22 As SqlClient.SqlCommand
        Dim reader1 As SqlClient.SqlDataReader
        Dim reader2 As SqlClient.SqlDataReader
        Dim j As Integer ' row count
        Dim m As Integer ' column counter
        Dim m1 As Integer ' column counter
        Dim a As String
        Dim b As String
        Dim c As String

        ' First pass: a Select * that is read only for its schema, to learn each column's name and
        ' type.
        Cmd11 = hndl1.SqlConnection1.CreateCommand
        ' Doubling ] keeps a bracketed name intact; for example, a table named a]b becomes [a]]b].
        st1 = "Select * from [" + tbl1Nam.Replace("]", "]]") + "]"
        Cmd11.CommandText = (st1)
        reader1 = Cmd11.ExecuteReader(CommandBehavior.SequentialAccess)
        fldCt1 = reader1.FieldCount
        st1 = "Select "
        For m = 0 To fldCt1 - 1
            'If field is of type image then cannot do binary compare so exclude from select string
            ' we do not do the actual compare here because that is done above with COMPARE Table Structure
            If reader1.GetFieldType(m).FullName <> "System.Byte[]" Then
                st1 = st1 + "[" + reader1.GetName(m).Replace("]", "]]") + "]"
                st1 = st1 + ", "
            Else
                ' This message is added once per binary column of the first table. The second
                ' table's binary columns are dropped without a message.
                hndl1.Cmpr1.Items.Add("Cannot compare Image datatype")
            End If
        Next
        ' last comma must be removed
        st1 = st1.Remove(st1.LastIndexOfAny(",".ToCharArray), 1)
        ' Example: columns id, pic (binary) and name give "Select [id], [name] " after the comma
        ' removal, and then " from [T]" is appended.
        st1 = st1 + " from [" + tbl1Nam.Replace("]", "]]") + "]"
        ' The first reader must be closed before the command runs again on the same connection. A
        ' connection allows one open reader at a time unless multiple active result sets are
        ' enabled.
        reader1.Close()
        reader1 = Nothing
        Cmd11.CommandText = (st1)
        reader1 = Cmd11.ExecuteReader(CommandBehavior.SequentialAccess)
        ' FieldCount now counts only the non-binary columns, and this is the count that is checked
        ' against the second table's.
        fldCt1 = reader1.FieldCount

        ' The same two passes run on the second connection. reader1 stays open meanwhile, which is
        ' allowed because it belongs to the other connection.
        Cmd22 = hndl1.SqlConnection2.CreateCommand
        st2 = "Select * from [" + tbl2Nam.Replace("]", "]]") + "]"
        Cmd22.CommandText = (st2)
        reader2 = Cmd22.ExecuteReader(CommandBehavior.SequentialAccess)
        fldCt2 = reader2.FieldCount
        st2 = "Select "
        For m = 0 To fldCt2 - 1
            'If field is of type binary then cannot use compare so exclude from select string
            If reader2.GetFieldType(m).FullName <> "System.Byte[]" Then
                st2 = st2 + "[" + reader2.GetName(m).Replace("]", "]]") + "]"
                st2 = st2 + ", "
            End If
        Next
        ' last comma must be removed
        st2 = st2.Remove(st2.LastIndexOfAny(",".ToCharArray), 1)
        st2 = st2 + " from [" + tbl2Nam.Replace("]", "]]") + "]"
        reader2.Close()
        reader2 = Nothing
        Cmd22.CommandText = (st2)
        reader2 = Cmd22.ExecuteReader(CommandBehavior.SequentialAccess)
        fldCt2 = reader2.FieldCount

        ' The row counts come from the module fields, not from these readers. The jump to DataComp
        ' still closes both readers.
        If numRows1 = 0 Or numRows2 = 0 Then
            'we cannot do a data compare if table empty
            MsgBox("Cannot compare empty tables")
            retval = 1
            GoTo DataComp
        End If

        'compare the data
        If fldCt2 = fldCt1 Then
            ' When the non-binary column counts differ, no rows are read and the function returns
            ' 0.
            j = 0
            ' And evaluates both sides, so each pass reads one row from each reader. The loop
            ' stops as soon as either table runs out, and extra rows in the longer table are never
            ' reported.
            Do While reader1.Read And reader2.Read()
                j = j + 1
                For m1 = 0 To fldCt1 - 1
                    ' When both values are NULL, no branch matches, so the pair counts as equal.
                    If Not reader1.IsDBNull(m1) And Not reader2.IsDBNull(m1) Then
                        ' Values are compared as their String conversions, and columns are paired
                        ' by position, not by name.
                        a = CType(reader1(m1), String)
                        b = CType(reader2(m1), String)
                        If a <> b Then
                            ' Example: with 5 in the first table and 6 in the second on the third
                            ' row, first column, this reads "Line = 3 Column = 0 no match 5 <> 6".
                            ' Rows count from 1 and columns from 0.
                            c = "Line = " + CType(j, String) + " Column = " + CType(m1, String) + " no match " + a + " <> " + b
                            hndl1.Cmpr1.Items.Add(c)
                            retval = 1
                        End If
                    ElseIf reader1.IsDBNull(m1) And Not reader2.IsDBNull(m1) Then
                        c = "Line = " + CType(j, String) + " Column = " + CType(m1, String) + " no match " + " NULL " + " <> " + " Not NULL"
                        hndl1.Cmpr1.Items.Add(c)
                        retval = 1
                    ElseIf Not reader1.IsDBNull(m1) And reader2.IsDBNull(m1) Then
                        c = "Line = " + CType(j, String) + " Column = " + CType(m1, String) + " no match " + " not NULL " + " <> " + " NULL"
                        hndl1.Cmpr1.Items.Add(c)
                        retval = 1
                    End If
                Next
            Loop
            'show the user we actually read all of the rows
            st1 = "Total Rows Compared = " + j.ToString
            hndl1.Cmpr1.Items.Add(st1)
        End If

DataComp:
        ' Both paths reach this point, so the readers are closed whether or not the data was
        ' compared.
        reader1.Close()
        reader2.Close()
        reader1 = Nothing
        reader2 = Nothing
        mDataCompare = retval
    End Function

    ''' <summary>
    ''' Compares two tables already loaded into DataSet11 under the names tbl1Nam and tbl2Nam, when
    ''' the Data compare item is checked. Returns 1 if any value differs, else 0.
    ''' </summary>
    Function DataCompare(ByVal tbl1Nam As String, ByVal tbl2Nam As String) As Integer
        Dim Dcol1 As DataColumn
        Dim Dcol2 As DataColumn
        Dim maxCol As Integer
        Dim Row As DataRow
        Dim Row2 As DataRow
        Dim msg As String
        Dim stTmp As String
        Dim imgErr As Boolean = False
        Dim i As Integer
        Dim j As Integer
        Dim retval As Integer = 0

        If hndl1.MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(Form1.CompareItems.enumData).Checked Then
            'use the smaller column count
            imgErr = False
            maxCol = hndl1.DataSet11.Tables(tbl2Nam).Columns.Count
            If hndl1.DataSet11.Tables(tbl1Nam).Columns.Count < maxCol Then maxCol = hndl1.DataSet11.Tables(tbl1Nam).Columns.Count
            ' Example: 5 columns in the first table and 3 in the second give maxCol 3, then 2
            ' after the decrement. Columns 0 to 2 are compared and the extra ones are ignored.
            maxCol -= 1
            ' start with first row
            j = 0
            hndl1.Cmpr1.ForeColor = Color.Red
            ' Row j of the second table is paired with row j of the first. Rows past the first
            ' table's count are never visited.
            For Each Row In hndl1.DataSet11.Tables(tbl1Nam).Rows
                'only rows that exist in both tables are compared
                If j < hndl1.DataSet11.Tables(tbl2Nam).Rows.Count Then
                    Row2 = hndl1.DataSet11.Tables(tbl2Nam).Rows(j)
                    For i = 0 To maxCol
                        'we are looking for nulls or dbnulls here
                        Dcol1 = hndl1.DataSet11.Tables(tbl1Nam).Columns(i)
                        Dcol2 = hndl1.DataSet11.Tables(tbl2Nam).Columns(i)
                        ' True whenever at least one side is DBNull. When both are NULL, stTmp
                        ' stays empty, so nothing is reported for that pair.
                        If Not Row(i) Is DBNull.Value And Row2(i) Is DBNull.Value Or Not Row2(i) Is DBNull.Value And Row(i) Is DBNull.Value Or Row(i) Is DBNull.Value And Row2(i) Is DBNull.Value Then
                            stTmp = ""
                            If Row(i) Is DBNull.Value Then
                                If Not Row2(i) Is DBNull.Value Then
                                    ' & turns the other value into text, giving for example "Null
                                    ' <> 42".
                                    stTmp = "Null <> " & Row2(i)
                                End If
                            Else
                                stTmp = Row(i) & " <> Null"
                            End If
                            If stTmp <> "" Then
                                hndl1.Cmpr1.Items.Add(stTmp)
                                retval = 1
                            End If
                        ElseIf Dcol1.DataType.Name = "Byte[]" Or Dcol2.DataType.Name = "Byte[]" Then
                            'we cannot compare binary bytes with an equality
                            If imgErr = False Then
                                hndl1.Cmpr1.Items.Add("Cannot compare Binary datatypes")
                            End If
                            imgErr = True
                        ElseIf Row(i) <> Row2(i) Then
                            ' tell user the data is different
                            stTmp = Row(i) & " <> " & Row2(i)
                            ' The <> between two Object values is resolved at run time from the
                            ' values' actual types.
                            hndl1.Cmpr1.Items.Add(stTmp)
                            retval = 1
                        End If
                    Next
                End If
                j += 1
            Next
            ' retval is 1 if any null mismatch or unequal value was found. Binary columns on their
            ' own never set it.
            If retval = 1 Then
                ' tell user data is different
                msg = "The tables [" + tbl1Nam + "] and [" + tbl2Nam + "] are the different"
                hndl1.Cmpr1.ForeColor = Color.Red
                hndl1.Cmpr1.Items.Add(msg)
            Else
                msg = "The tables [" + tbl1Nam + "] and [" + tbl2Nam + "] are the same"
                hndl1.Cmpr1.ForeColor = Color.Black
                hndl1.Cmpr1.Items.Add(msg)
            End If

        End If

        DataCompare = retval
    End Function

    ''' <summary>
    ''' Compares column types by position, column j of the first table against column j of the
    ''' second, when the types item is checked. Columns past the second table's count are skipped,
    ''' and a difference in column count is left to ColOK.
    ''' </summary>
    Function ColDataTypes(ByVal tbl1Nam As String, ByVal tbl2Nam As String) As Integer
        Dim Dcol1 As DataColumn
        Dim Dcol2 As DataColumn
        Dim j As Integer
        Dim stTmp As String
        Dim retval As Integer = 0

        If hndl1.MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(Form1.CompareItems.enumTypes).Checked Then
            ' first check if the datatype of the column is different
            j = 0
            For Each Dcol1 In hndl1.DataSet11.Tables(tbl1Nam).Columns
                If j < hndl1.DataSet11.Tables(tbl2Nam).Columns.Count Then
                    Dcol2 = hndl1.DataSet11.Tables(tbl2Nam).Columns(j)
                    ' Is compares the Type objects themselves, so this is true only when the types
                    ' differ, for example Int32 against Int64.
                    If Not Dcol1.DataType Is Dcol2.DataType Then
                        stTmp = "Column " + j.ToString + " DataTypes are different 1 = " + Dcol1.DataType.ToString + ", 2 = " + Dcol2.DataType.ToString
                        hndl1.Cmpr1.ForeColor = Color.Red
                        hndl1.Cmpr1.Items.Add(stTmp)
                        retval = 1
                    End If
                End If
                j += 1
            Next
        End If

        ColDataTypes = retval
    End Function

    ''' <summary>
    ''' Returns 1 and adds one line when the row counts of the two DataSet11 tables differ. This
    ''' happens only if the rows item is checked.
    ''' </summary>
    Function RowOK(ByVal tbl1Nam As String, ByVal tbl2Nam As String) As Integer
        Dim retval As Integer = 0

        If hndl1.MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(Form1.CompareItems.enumRows).Checked Then
            ' check if the associated rows are identical or not
            If hndl1.DataSet11.Tables(tbl1Nam).Rows.Count <> hndl1.DataSet11.Tables(tbl2Nam).Rows.Count Then
                hndl1.Cmpr1.ForeColor = Color.Red
                hndl1.Cmpr1.Items.Add("The number of Rows are different")
                retval = 1
            End If
        End If
        RowOK = retval
    End Function

    ''' <summary>
    ''' Returns 1 and adds one line when the column counts of the two DataSet11 tables differ. This
    ''' happens only if the columns item is checked.
    ''' </summary>
    Function ColOK(ByVal tbl1Nam As String, ByVal tbl2Nam As String) As Integer
        Dim retval As Integer = 0
        If hndl1.MainMenu1.MenuItems(MnuItems.mnuCmpr).MenuItems(Form1.CompareItems.enumCols).Checked Then
            'Second check if the associated columns are equal or not
            If hndl1.DataSet11.Tables(tbl1Nam).Columns.Count <> hndl1.DataSet11.Tables(tbl2Nam).Columns.Count Then
                hndl1.Cmpr1.ForeColor = Color.Red
                hndl1.Cmpr1.Items.Add("The number of Columns are different")
                retval = 1
            End If
        End If
        ColOK = retval
    End Function

End Module
