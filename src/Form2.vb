''' <summary>
''' The About dialog that Help > About opens with ShowDialog. It shows the program's name and
''' version and closes with its OK button.
''' </summary>
Public Class Form2
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Size = New System.Drawing.Size(280, 32)
        Me.Label1.Text = Application.ProductName
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 56)
        Me.Label2.Size = New System.Drawing.Size(280, 40)
        Me.Label2.Text = "Version " & Application.ProductVersion & vbCrLf & "Compare SQL Server 2000 Data Objects"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(112, 104)
        Me.Button1.Text = "OK"
        '
        'Form2
        '
        Me.AcceptButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(312, 144)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About WinDbCompare"
    End Sub

End Class
