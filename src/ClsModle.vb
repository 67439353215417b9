' Saves and restores a comparison project as a fixed 25-field file, and exports the comparison
' results list to a text file. buildString gathers connection strings, check box states and list
' selections from Form1 and Functions.hndl1 into a positional list, and fSave writes it out. fRead
' loads the fields into Form1.saver, checks the header, reopens both connections and restores the
' check boxes. getItems joins list selections with commas and getItem splits a field back out.
' buildString and fRead must agree on field positions, and both use VB file number 1.
Imports System.IO
Imports System.Data.odbc
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlConnection
Imports System.Data.Sql
Public Class ClsModle


#Region " Files "


    ''' <summary>
    ''' SelTab 6 exports the Cmpr1 results as text; any other value saves the project. fName only
    ''' seeds the dialog's file name.
    ''' </summary>
    Public Shared Sub fSave(ByVal fName As String, ByVal SelTab As Integer)
        Dim ofd As New OpenFileDialog
        ofd.FileName = fName
        ' Saving names a file that need not exist yet.
        ofd.CheckFileExists = False
        Dim dr As DialogResult
        If SelTab <> 6 Then
            ofd.DefaultExt = ".cpj"
            ofd.Filter = "Project files (*.cpj)|*.cpj|All files (*.*)|*.*"
            ofd.AddExtension = True
            ofd.ValidateNames = False
            dr = ofd.ShowDialog
            If dr = DialogResult.OK Then
                Form1.prjName = ofd.FileName


                ' Appends the extension unless the last dot sits four characters from the end.
                ' "proj" (no dot, -1 vs 0) becomes "proj.cpj", while "a.cpj" (1 vs 1) is left
                ' alone, as is any other three-letter extension.
                If Form1.prjName.LastIndexOf(".") <> (Form1.prjName.Length - 4) Then
                    Form1.prjName = Form1.prjName & ".cpj"
                End If

                buildString()

                ' Output mode replaces whatever the file held before.
                Microsoft.VisualBasic.FileSystem.FileOpen(1, Form1.prjName, OpenMode.Output, OpenAccess.Write)
                Dim i As Integer
                For i = 0 To buildString.Count - 1
                    ' WriteLine puts each string in quotes, so commas inside a field survive and
                    ' fRead's Input reads each line back as a single field.
                    Microsoft.VisualBasic.FileSystem.WriteLine(1, buildString(i))
                Next
                Microsoft.VisualBasic.FileSystem.FileClose(1)
            End If
        Else
            ofd.DefaultExt = ".Txt"
            ofd.Filter = "Text files (*.Txt)|*.Txt|All files (*.*)|*.*"
            ofd.AddExtension = True
            ofd.ValidateNames = False
            dr = ofd.ShowDialog
            If dr = DialogResult.OK Then
                ' The results file has a name of its own; the project keeps prjName.
                Dim txtName As String = ofd.FileName


                ' Same dot-position test as the project branch, here adding ".Txt".
                If txtName.LastIndexOf(".") <> (txtName.Length - 4) Then
                    txtName = txtName & ".Txt"
                End If

                Microsoft.VisualBasic.FileSystem.FileOpen(1, txtName, OpenMode.Output, OpenAccess.Write)
                Dim i As Integer
                ' Each results item becomes one quoted line.
                For i = 0 To Functions.hndl1.Cmpr1.Items.Count - 1
                    Microsoft.VisualBasic.FileSystem.WriteLine(1, Functions.hndl1.Cmpr1.Items(i))
                Next
                Microsoft.VisualBasic.FileSystem.FileClose(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always asks for the file through the dialog; fName is not read.
    ''' </summary>
    Public Shared Sub fRead(ByVal fName As String)
        Dim ofd As New OpenFileDialog
        Dim dr As DialogResult
        ofd.DefaultExt = ".cpj"
        ofd.Filter = "Project files (*.cpj)|*.cpj|All files (*.*)|*.*"
        dr = ofd.ShowDialog
        If dr = DialogResult.OK Then
            Form1.prjName = ofd.FileName
            Microsoft.VisualBasic.FileSystem.FileOpen(1, Form1.prjName, OpenMode.Input, OpenAccess.Read)


            Dim str As String = "  "
            Form1.saver.Clear()
            ' Reads no more than the 25 fields buildString writes.
            Do While Form1.saver.Count < 25
                Try
                    Microsoft.VisualBasic.FileSystem.Input(1, str)
                    Form1.saver.Add(str)
                Catch e As Exception
                    ' A failed Input ends the loop only at end of file. A short file leaves fewer
                    ' than 25 fields and is rejected below.
                    If Microsoft.VisualBasic.FileSystem.EOF(1) Then Exit Do
                End Try
            Loop


            Microsoft.VisualBasic.FileSystem.FileClose(1)

            ' Only indexes 0, 1, 2 and 4 are applied here; the remaining fields stay in saver.
            If Form1.saver.Count >= 25 AndAlso Form1.saver(0) = "[Connections]" Then
                Form1.Conn1 = Form1.saver(1)
                Form1.Conn2 = Form1.saver(2)
                Form1.OpenConn1(Form1.Conn1)
                Form1.OpenConn2(Form1.Conn2)

                ' getItem returns "True" or "False" text, which VB converts to Boolean on
                ' assignment. Indexes 0 to 11 follow the order buildString writes field 4:
                ' CheckBox1, CheckBox2, Views, then CheckBox3 to CheckBox11.
                Functions.hndl1.CheckBox1.Checked = getItem(Form1.saver(4), 0)
                Functions.hndl1.CheckBox2.Checked = getItem(Form1.saver(4), 1)
                Functions.hndl1.Views.Checked = getItem(Form1.saver(4), 2)
                Functions.hndl1.CheckBox3.Checked = getItem(Form1.saver(4), 3)
                Functions.hndl1.CheckBox4.Checked = getItem(Form1.saver(4), 4)
                Functions.hndl1.CheckBox5.Checked = getItem(Form1.saver(4), 5)
                Functions.hndl1.CheckBox6.Checked = getItem(Form1.saver(4), 6)
                Functions.hndl1.CheckBox7.Checked = getItem(Form1.saver(4), 7)
                Functions.hndl1.CheckBox8.Checked = getItem(Form1.saver(4), 8)
                Functions.hndl1.CheckBox9.Checked = getItem(Form1.saver(4), 9)
                Functions.hndl1.CheckBox10.Checked = getItem(Form1.saver(4), 10)
                Functions.hndl1.CheckBox11.Checked = getItem(Form1.saver(4), 11)


            Else
                MsgBox("Not a valid WinDbCompare Project File")
                Form1.saver.Clear()
            End If
        End If
    End Sub


#End Region

#Region " Building Lists "

    ''' <summary>
    ''' Headers sit at indexes 0, 3, 5, 7, 10, 13, 16, 19 and 22, with values between them. fRead
    ''' reads by index, so moving an entry breaks loading of existing files.
    ''' </summary>
    Public Shared Function buildString() As ArrayList
        Dim ary As New ArrayList
        Dim tmpstring As String
        ary.Insert(0, "[Connections]")
        ary.Insert(1, Form1.Conn1)
        ary.Insert(2, Form1.Conn2)
        ary.Insert(3, "[Setup]")
        ' Boolean.ToString gives "True" or "False", which getItem splits back out by position.
        tmpstring = Functions.hndl1.CheckBox1.Checked.ToString & "," & Functions.hndl1.CheckBox2.Checked.ToString & ","
        tmpstring = tmpstring & Functions.hndl1.Views.Checked.ToString & "," & Functions.hndl1.CheckBox3.Checked.ToString & ","
        tmpstring = tmpstring & Functions.hndl1.CheckBox4.Checked.ToString & "," & Functions.hndl1.CheckBox5.Checked.ToString & ","
        tmpstring = tmpstring & Functions.hndl1.CheckBox6.Checked.ToString & "," & Functions.hndl1.CheckBox7.Checked.ToString & ","
        tmpstring = tmpstring & Functions.hndl1.CheckBox8.Checked.ToString & "," & Functions.hndl1.CheckBox9.Checked.ToString & ","
        tmpstring = tmpstring & Functions.hndl1.CheckBox10.Checked.ToString & "," & Functions.hndl1.CheckBox11.Checked.ToString
        ary.Insert(4, tmpstring)
        ary.Insert(5, "[Databases]")
        ' Holds the two selected database names joined by one comma. A list with nothing selected
        ' adds an empty part.
        tmpstring = Functions.hndl1.Databases1.SelectedItem & "," & Functions.hndl1.Databases2.SelectedItem
        ary.Insert(6, tmpstring)
        ary.Insert(7, "[Tables]")
        ' Each list pair takes two lines, side 1 then side 2, and a list with nothing selected
        ' gives an empty line.
        ary.Insert(8, getItems(Functions.hndl1.Tables1.SelectedItems))
        ary.Insert(9, getItems(Functions.hndl1.Tables2.SelectedItems))
        ary.Insert(10, "[Views]")
        ary.Insert(11, getItems(Functions.hndl1.Views1.SelectedItems))
        ary.Insert(12, getItems(Functions.hndl1.Views2.SelectedItems))
        ary.Insert(13, "[Procedures]")
        ary.Insert(14, getItems(Functions.hndl1.SP_s1.SelectedItems))
        ary.Insert(15, getItems(Functions.hndl1.SP_s2.SelectedItems))
        ary.Insert(16, "[Funct]")
        ary.Insert(17, getItems(Functions.hndl1.Funct1.SelectedItems))
        ary.Insert(18, getItems(Functions.hndl1.Funct2.SelectedItems))
        ary.Insert(19, "[ReferentialIntegrity]")
        ary.Insert(20, getItems(Functions.hndl1.RI_s1.SelectedItems))
        ary.Insert(21, getItems(Functions.hndl1.RI_s2.SelectedItems))
        ary.Insert(22, "[Jobs]")
        ary.Insert(23, getItems(Functions.hndl1.DTS1.SelectedItems))
        ary.Insert(24, getItems(Functions.hndl1.DTS2.SelectedItems))
        Return ary

    End Function

    ''' <summary>
    ''' Joins the selected items with commas and returns "" when none are selected. For example, "a"
    ''' and "b" give "a,b," and then "a,b".
    ''' </summary>
    Public Shared Function getItems(ByVal itms As System.Windows.Forms.ListBox.SelectedObjectCollection) As String
        Dim tmpstring As String = ""
        If itms.Count > 0 Then
            Dim i As Integer
            For i = 0 To itms.Count - 1
                tmpstring = tmpstring & itms(i) & ","
            Next
            ' Drops the trailing comma left by the loop.
            tmpstring = tmpstring.Remove(tmpstring.LastIndexOf(","), 1)
        End If
        getItems = tmpstring

    End Function

    ''' <summary>
    ''' Returns the zero-based cnt-th comma-separated field. In "True,False,True", cnt 1 moves start
    ''' past the comma at 4 to 5, the next comma is at 10, and Substring(5, 5) gives "False".
    ''' </summary>
    Public Shared Function getItem(ByVal list As String, ByVal cnt As Integer) As String
        Dim start As Integer
        If cnt > 0 Then
            Dim i As Integer
            For i = 0 To cnt - 1
                ' A missing comma makes IndexOf return -1, which resets start to 0.
                start = list.IndexOf(",", start) + 1
            Next
            ' Catches a list with no comma where one was expected. For example, "a" with cnt 1
            ' leaves start at 0 and returns "".
            If start < 1 Then Return ""
        End If
        Dim loc = list.IndexOf(",", start)
        ' The last field runs to the end of the string. For example, cnt 2 on "True,False,True"
        ' takes Substring(11, 4), which is "True".
        If loc = -1 Then loc = list.Length
        getItem = list.Substring(start, loc - start)
    End Function
#End Region


End Class
