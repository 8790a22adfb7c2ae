''' <summary>
''' Shows a splash window that closes on its own when the timer started at load first fires, or
''' sooner when the close button is pressed; the donate button starts IExplore.exe on a web page.
''' </summary>
Public Class SplashScreen

   Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' set close timer
      CloseWindowTimer.Enabled = True
   End Sub

   Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
      Me.Close()
   End Sub

   Private Sub CloseWindowTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseWindowTimer.Tick
      Me.Close()
   End Sub

   Private Sub btnDonate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDonate.Click
      System.Diagnostics.Process.Start("IExplore.exe", "http://www.livemap-updates.example/evo/livemap")
   End Sub
End Class
