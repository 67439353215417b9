' Declares the startup entry point, the lifetime handling and all control and data-access fields
' of a Windows Forms window. Main creates one instance and hands it to Application.Run. The
' constructor then calls InitializeComponent before anything else, and Dispose releases the
' component container. The controls come in paired sets, such as two text boxes for each setting,
' two connections, two data adapters and two grids, so matching code paths can run side by side.
' Shared fields hold state at class level, so every instance and any other code sees the same
' values. Option Strict Off permits implicit narrowing conversions and late-bound calls, while
' Option Explicit On still requires every variable to be declared.
Option Strict Off
Option Explicit On
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Web
Imports System.Web.Mail


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Being Shared, this holds at most one Form1 reference for the whole program, and it stays
    ''' Nothing until some code assigns it.
    ''' </summary>
    Public Shared hndl As Form1
    Public Shared prjName As String
    ''' <summary>
    ''' Shared strings like these begin as Nothing, so code that reads them must tolerate that until
    ''' they have been set.
    ''' </summary>
    Public Shared Conn1 As String
    Public Shared Conn2 As String
    Public Shared Db1Nam As String
    Public Shared Db2Nam As String
    Public Shared Tbl1Nam As String
    Public Shared Tbl2Nam As String
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handlers can touch controls
    ''' directly. It is created when the class is first initialized and does not fire until it is
    ''' started or enabled.
    ''' </summary>
    Private Shared mnTimer As New System.Windows.Forms.Timer()
    ''' <summary>
    ''' Starts at 1 rather than 0, so the first value read from it is 1.
    ''' </summary>
    Private Shared aCounter As Integer = 1
    ''' <summary>
    ''' An untyped ArrayList stores everything as Object, and readers must cast items back. Option
    ''' Strict Off lets those conversions happen implicitly, so a wrong type surfaces only at run
    ''' time.
    ''' </summary>
    Public Shared saver As New System.Collections.ArrayList()

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for COM-based features such as the
    ''' clipboard, drag and drop and common dialogs, so the entry thread is marked STA.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Run starts the message loop on this thread and blocks until the form closes, which is
        ' when Main returns and the program ends.
        System.Windows.Forms.Application.Run(New Form1())
    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must come first, because the control fields declared below are Nothing
    ''' until it creates them. Any setup added here should follow that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only for an explicit Dispose call, and False when the finalizer runs.
        ' Other managed objects may already be finalized in that case, so they are released only
        ' on the True path.
        If disposing Then
            ' components stays Nothing when the designer created no component that needs
            ' disposing, so the check avoids a null reference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the form's window handle and child controls are
        ' released either way.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring a field WithEvents lets handler methods attach through Handles clauses. Assigning
    ''' a new object to the field moves those handlers to it automatically.
    ''' </summary>
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Server1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents User1 As System.Windows.Forms.TextBox
    Friend WithEvents Password1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Integrated1 As System.Windows.Forms.CheckBox
    Friend WithEvents TestConn1 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Databases1 As System.Windows.Forms.ListBox
    Friend WithEvents Server2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Databases2 As System.Windows.Forms.ListBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Tables2 As System.Windows.Forms.ListBox
    Friend WithEvents Tables1 As System.Windows.Forms.ListBox
    Friend WithEvents User2 As System.Windows.Forms.TextBox
    Friend WithEvents Password2 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Integrated2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents DataGrid2 As System.Windows.Forms.DataGrid
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents SqlConnection2 As System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' These two command fields and the adapters below mirror the paired connections, so each side
    ''' can run its queries independently.
    ''' </summary>
    Friend WithEvents SqlCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SrchStr2 As System.Windows.Forms.TextBox
    Friend WithEvents SrchStr1 As System.Windows.Forms.TextBox
    Friend WithEvents ExitType As System.Windows.Forms.MenuItem
    Friend WithEvents OpenType As System.Windows.Forms.MenuItem
    Friend WithEvents SaveType As System.Windows.Forms.MenuItem
    Friend WithEvents FileType As System.Windows.Forms.MenuItem
    Friend WithEvents Database2 As System.Windows.Forms.TabPage
    Friend WithEvents Database1 As System.Windows.Forms.TabPage
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents View1 As System.Windows.Forms.MenuItem
    Friend WithEvents Views1 As System.Windows.Forms.ListBox
    Friend WithEvents Views2 As System.Windows.Forms.ListBox
    Friend WithEvents Views As System.Windows.Forms.CheckBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Connection1 As System.Windows.Forms.TabPage
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Table1 As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents About1 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents RI_s2 As System.Windows.Forms.ListBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents Table2 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Funct1 As System.Windows.Forms.ListBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents RI_s1 As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ServInfo2 As System.Windows.Forms.ListBox
    Friend WithEvents Compares As System.Windows.Forms.TabPage
    Friend WithEvents ServInfo1 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents DTS1 As System.Windows.Forms.ListBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents DTS2 As System.Windows.Forms.ListBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents SP_s1 As System.Windows.Forms.ListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' The field has the DataSet1 type rather than the generic DataSet, so its tables and columns
    ''' can be reached through typed members.
    ''' </summary>
    Friend WithEvents DataSet11 As DataSet1
    Friend WithEvents SqlDataAdapter2 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents Cmpr1 As System.Windows.Forms.ListBox
    ''' <summary>
    ''' A MainMenu is the classic menu bar of Windows Forms. The MenuItem fields declared around it
    ''' are its entries, and their Click events can be handled through the WithEvents declarations.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Info As System.Windows.Forms.TabPage
    Friend WithEvents CompareType As System.Windows.Forms.MenuItem
    Friend WithEvents Tables As System.Windows.Forms.MenuItem
    Friend WithEvents Databases As System.Windows.Forms.MenuItem
    Friend WithEvents SPs As System.Windows.Forms.MenuItem
    Friend WithEvents RI As System.Windows.Forms.MenuItem
    Friend WithEvents DataCmp As System.Windows.Forms.MenuItem
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents HelpType As System.Windows.Forms.MenuItem
    Friend WithEvents About As System.Windows.Forms.MenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Triggers As System.Windows.Forms.MenuItem
    Friend WithEvents Rows As System.Windows.Forms.MenuItem
    Friend WithEvents Cols As System.Windows.Forms.MenuItem
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DataTypes As System.Windows.Forms.MenuItem
    Friend WithEvents Jobs As System.Windows.Forms.MenuItem
    Friend WithEvents DTS As System.Windows.Forms.MenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents SP_s2 As System.Windows.Forms.ListBox
    Friend WithEvents Funct2 As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TestConn2 As System.Windows.Forms.Button

#End Region

End Class
