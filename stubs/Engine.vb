' SQL Server stand-in for WinDbComp (not SQL Server): the SQL side. Each database is one SQLite
' file in the data folder, and the catalog is kept in tables as SQL Server 2000 kept it: master's
' sysdatabases, each database's sysobjects and syscomments, msdb's sysjobs and sysdtspackages.
Imports System.IO
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

''' <summary>
''' One result of a statement: a result set (Columns, Types, Rows) or, when Columns is Nothing, the
''' number of rows the statement changed.
''' </summary>
Public Class Outcome
    Public Columns As List(Of String)
    Public Types As List(Of String)
    Public Rows As New List(Of Object())
    Public Count As Integer
End Class

Public Class Engine
    Public Shared DataFolder As String
    Public Shared Logins As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Private Const Catalog As String = "create table sysobjects (id integer primary key, name nvarchar(128), xtype nvarchar(2), crdate datetime);" & _
        "create table syscomments (id int, colid smallint, text nvarchar(4000));"
    Private Const Opts As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    Private Const NamePart As String = "(?:\[[^\]]+\]|[\w@#$]+)"

    Public Database As String
    Public LoginDatabase As String
    Private Conn As SqliteConnection

    Public Shared Function Open(ByVal db As String) As SqliteConnection
        Dim c As New SqliteConnection("Data Source=" & Path.Combine(DataFolder, db & ".db") & ";Default Timeout=10")
        c.Open()
        Return c
    End Function

    Private Shared Sub Run(ByVal c As SqliteConnection, ByVal sql As String, ByVal ParamArray values() As Object)
        Using cmd As SqliteCommand = c.CreateCommand()
            cmd.CommandText = sql
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.Add(New SqliteParameter("@p" & i, values(i)))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Makes master and msdb when the data folder has none.</summary>
    Public Shared Sub Prepare()
        Directory.CreateDirectory(DataFolder)
        If File.Exists(Path.Combine(DataFolder, "master.db")) Then Exit Sub
        Using c As SqliteConnection = Open("master")
            Run(c, Catalog & "create table sysdatabases (name nvarchar(128));")
        End Using
        CreateDatabase("master")
        CreateDatabase("msdb")
        Using c As SqliteConnection = Open("msdb")
            Run(c, "create table sysjobs (job_id integer primary key, name nvarchar(128), enabled bit, description nvarchar(512));" & _
                "create table sysdtspackages (id integer primary key, name nvarchar(128), description nvarchar(512), createdate datetime);")
        End Using
    End Sub

    Public Shared Sub CreateDatabase(ByVal name As String)
        If FindDatabase(name) IsNot Nothing Then
            Throw New SqlError(1801, "Database '" & name & "' already exists. Choose a different database name.")
        End If
        Using c As SqliteConnection = Open(name)
            If name <> "master" Then Run(c, Catalog)
        End Using
        Using c As SqliteConnection = Open("master")
            Run(c, "insert into sysdatabases (name) values (@p0)", name)
        End Using
    End Sub

    ''' <summary>The database's name as created, or Nothing when there is none of that name.</summary>
    Public Shared Function FindDatabase(ByVal name As String) As String
        Using c As SqliteConnection = Open("master")
            Using cmd As SqliteCommand = c.CreateCommand()
                cmd.CommandText = "select name from sysdatabases where lower(name) = lower(@n)"
                cmd.Parameters.Add(New SqliteParameter("@n", name))
                Dim o As Object = cmd.ExecuteScalar()
                If o Is Nothing Then Return Nothing
                Return CStr(o)
            End Using
        End Using
    End Function

    Public Sub UseDatabase(ByVal name As String)
        Dim found As String = FindDatabase(name)
        If found Is Nothing Then
            Throw New SqlError(911, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        End If
        If Conn IsNot Nothing Then Conn.Dispose()
        Conn = Open(found)
        Database = found
    End Sub

    Private Shared Function Unquote(ByVal name As String) As String
        Dim parts() As String = Regex.Split(name, "\.(?![^\[]*\])")
        Return parts(parts.Length - 1).Trim("["c, "]"c)
    End Function

    Private Sub Record(ByVal name As String, ByVal xtype As String, ByVal text As String)
        Using cmd As SqliteCommand = Conn.CreateCommand()
            cmd.CommandText = "insert into sysobjects (name, xtype, crdate) values (@n, @x, @d); select last_insert_rowid()"
            cmd.Parameters.Add(New SqliteParameter("@n", name))
            cmd.Parameters.Add(New SqliteParameter("@x", xtype))
            cmd.Parameters.Add(New SqliteParameter("@d", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)))
            Dim id As Long = CLng(cmd.ExecuteScalar())
            ' As SQL Server keeps it: the text in rows of at most 4000 characters, numbered by colid.
            For colid As Integer = 0 To If(text Is Nothing, -1, (text.Length - 1) \ 4000)
                Run(Conn, "insert into syscomments (id, colid, text) values (@p0, @p1, @p2)", id, colid + 1, text.Substring(colid * 4000, Math.Min(4000, text.Length - colid * 4000)))
            Next
        End Using
    End Sub

    Public Shared Function VersionText() As String
        Return "SQL Server stand-in for WinDbComp (stubs/SqlServerStub), not Microsoft SQL Server" & vbLf & _
            "    speaks TDS 7.4 and hands its SQL to SQLite " & SqliteConnection.SQLiteVersion & vbLf & _
            "    on " & Environment.OSVersion.ToString() & vbLf
    End Function

    ''' <summary>
    ''' Runs one batch or sp_executesql statement. USE, CREATE DATABASE and the objects that SQLite
    ''' lacks are handled here; everything else runs in SQLite, with TOP n turned into LIMIT n.
    ''' </summary>
    Public Function Execute(ByVal sql As String, ByVal params As Dictionary(Of String, Object)) As List(Of Outcome)
        Dim result As New List(Of Outcome)
        Dim m As Match
        Dim text As String = Regex.Replace(sql, "^(\s*--[^\n]*\n)+", "").Trim().TrimEnd(";"c).Trim()

        If Regex.IsMatch(text, "^select\s+@@version$", Opts) Then
            Dim o As New Outcome
            o.Columns = New List(Of String)(New String() {""})
            o.Types = New List(Of String)(New String() {"nvarchar"})
            o.Rows.Add(New Object() {VersionText()})
            result.Add(o)
            Return result
        End If

        m = Regex.Match(text, "^use\s+(" & NamePart & ")$", Opts)
        If m.Success Then
            UseDatabase(m.Groups(1).Value.Trim("["c, "]"c))
            Return result
        End If

        m = Regex.Match(text, "^create\s+database\s+(" & NamePart & ")", Opts)
        If m.Success Then
            CreateDatabase(m.Groups(1).Value.Trim("["c, "]"c))
            Return result
        End If

        m = Regex.Match(text, "^create\s+(table|view|procedure|proc|function|trigger)\s+(" & NamePart & "(?:\." & NamePart & ")?)", Opts)
        If m.Success Then
            Dim kind As String = m.Groups(1).Value.ToLowerInvariant()
            Dim name As String = Unquote(m.Groups(2).Value)
            Select Case kind
                Case "table"
                    Run(Conn, text)
                    Record(name, "U", text)
                    For Each c As Match In Regex.Matches(text, "constraint\s+(" & NamePart & ")\s+(primary\s+key|unique|foreign\s+key|check)", Opts)
                        Dim x As String = c.Groups(2).Value.ToLowerInvariant()
                        Record(Unquote(c.Groups(1).Value), If(x.StartsWith("primary"), "PK", If(x = "unique", "UQ", If(x.StartsWith("foreign"), "F", "C"))), Nothing)
                    Next
                Case "view"
                    Run(Conn, text)
                    Record(name, "V", text)
                Case "trigger"
                    Record(name, "TR", text)
                Case "function"
                    Record(name, If(Regex.IsMatch(text, "returns\s+(@\w+\s+)?table", Opts), "TF", "FN"), text)
                Case Else
                    Record(name, "P", text)
            End Select
            Return result
        End If

        m = Regex.Match(text, "^(select\s+(?:distinct\s+)?)top\s*\(?\s*(\d+)\s*\)?\s+", Opts)
        If m.Success Then
            text = m.Groups(1).Value & text.Substring(m.Length) & " limit " & m.Groups(2).Value
        End If
        Using cmd As SqliteCommand = Conn.CreateCommand()
            cmd.CommandText = text
            If params IsNot Nothing Then
                For Each p As KeyValuePair(Of String, Object) In params
                    cmd.Parameters.Add(New SqliteParameter(p.Key, p.Value))
                Next
            End If
            Using r As SqliteDataReader = cmd.ExecuteReader()
                Do While r.FieldCount > 0
                    Dim o As New Outcome
                    o.Columns = New List(Of String)
                    o.Types = New List(Of String)
                    For i As Integer = 0 To r.FieldCount - 1
                        o.Columns.Add(r.GetName(i))
                        o.Types.Add(TdsType(r, i))
                    Next
                    While r.Read()
                        Dim row(r.FieldCount - 1) As Object
                        For i As Integer = 0 To r.FieldCount - 1
                            row(i) = Value(r, i, o.Types(i))
                        Next
                        o.Rows.Add(row)
                    End While
                    o.Count = o.Rows.Count
                    result.Add(o)
                    If Not r.NextResult() Then Exit Do
                Loop
                If result.Count = 0 Then
                    Dim o As New Outcome
                    o.Count = Math.Max(r.RecordsAffected, 0)
                    result.Add(o)
                End If
            End Using
        End Using
        Return result
    End Function

    ''' <summary>The type a result column is sent as, from the column's declared type.</summary>
    Private Shared Function TdsType(ByVal r As SqliteDataReader, ByVal i As Integer) As String
        Dim decl As String = ""
        Try
            decl = r.GetDataTypeName(i)
        Catch
        End Try
        decl = Regex.Replace(If(decl, "").ToLowerInvariant(), "\(.*$", "").Trim()
        Select Case decl
            Case "int", "integer", "smallint", "tinyint"
                Return "int"
            Case "bigint"
                Return "bigint"
            Case "bit"
                Return "bit"
            Case "real", "float", "double", "money", "smallmoney", "decimal", "numeric"
                Return "float"
            Case "datetime", "smalldatetime", "date", "datetime2"
                Return "datetime"
            Case "binary", "varbinary", "image", "blob"
                Return "varbinary"
        End Select
        Return "nvarchar"
    End Function

    Private Shared Function Value(ByVal r As SqliteDataReader, ByVal i As Integer, ByVal type As String) As Object
        If r.IsDBNull(i) Then Return Nothing
        Dim v As Object = r.GetValue(i)
        Select Case type
            Case "int"
                Return Convert.ToInt32(v, CultureInfo.InvariantCulture)
            Case "bigint"
                Return Convert.ToInt64(v, CultureInfo.InvariantCulture)
            Case "bit"
                Return CBool(v)
            Case "float"
                Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
            Case "datetime"
                Return Convert.ToDateTime(v, CultureInfo.InvariantCulture)
            Case "varbinary"
                If TypeOf v Is Byte() Then Return v
                Return System.Text.Encoding.UTF8.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))
        End Select
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

End Class

''' <summary>An error that goes back to the client as an ERROR token with its number.</summary>
Public Class SqlError
    Inherits Exception
    Public Number As Integer

    Public Sub New(ByVal number As Integer, ByVal message As String)
        MyBase.New(message)
        Me.Number = number
    End Sub
End Class
