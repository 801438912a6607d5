''' <summary>
''' Shows the program's name and version, then closes itself after a couple of seconds.
''' </summary>
Public Class frmSplashScreen

    Private Sub frmSplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitle.Text = My.Application.Info.Title
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

    ''' <summary>
    ''' Shows the splash on the calling thread for a couple of seconds and closes it. It waits on that
    ''' thread rather than in a modal loop, which leaves the other windows usable and needs no timer.
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult
        Me.Show()
        Dim swShown As Stopwatch = Stopwatch.StartNew()
        Do While swShown.ElapsedMilliseconds < 2000
            Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        Loop
        Me.Close()
        Me.Dispose()
        Application.DoEvents()
        Return DialogResult.OK
    End Function

End Class
