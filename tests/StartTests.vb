Imports WinDbComp

''' <summary>
''' Builds Form1 directly, without NewMainForm's resets, and expects it to open on tab 7 with no
''' Form3, then reach tab 0 within about seven seconds.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub SplashThenAboutTabThenConnectionTab()
        OnUiThread(Sub()
                       Functions.Up = 0
                       Dim f As New Form1()
                       f.Show()
                       Pump(200)
                       Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(x) TypeOf x Is Form3)
                       Assert.Equal(7, f.TabControl1.SelectedIndex)
                       Pump(7000)
                       Assert.Equal(0, f.TabControl1.SelectedIndex)
                       f.Close()
                   End Sub)
    End Sub
End Class
