''' <summary>
''' The splash screen that Form1's OnLoad shows before the main window. process() keeps it up for
''' a moment and then closes it, so it does not stay over the main window.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Text = "WinDbCompare©" & vbCrLf & "Loading..."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(360, 160)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
    End Sub

    Public Sub process()
        ' Paints the splash, keeps it up for a moment, then closes it.
        Me.Refresh()
        Application.DoEvents()
        System.Threading.Thread.Sleep(1500)
        Me.Close()
    End Sub

End Class
