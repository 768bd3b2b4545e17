''' <summary>
''' Runs the program's entry point on the test thread. Once the message loop runs, a timer records
''' what the main window shows at start and presses Exit. If no main window is found, the timer ends
''' the loop itself so the test cannot hang. The window must then be disposed.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_OpensTheMainWindow_AndExitClosesIt()
        Dim Main As Form1 = Nothing
        Dim Shown As String = ""
        Using Ticker As New Timer With {.Interval = 200}
            AddHandler Ticker.Tick, Sub()
                                        Ticker.Stop()
                                        Main = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
                                        If Main Is Nothing Then Application.ExitThread() : Exit Sub
                                        Shown = String.Join("|", Main.Panel1.Visible, Main.Button2.Text, Main.Button3.Text, Main.RadioButton1.Text, Main.RadioButton1.Checked, Main.RadioButton2.Text)
                                        Main.Button3.PerformClick()
                                    End Sub
            Ticker.Start()
            GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        End Using
        Assert.Equal("True|Go!|Exit|Embed files into a JPEG image|True|Read files from a JPEG image", Shown)
        Assert.True(Main.IsDisposed)
    End Sub

End Class
