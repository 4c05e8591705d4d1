Public Class FormTests

    Private Shared Function ShownTestForm() As testForm
        Dim form As New testForm()
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub Button1ShowsTheLogWindowWithTheLogText()
        Using form = ShownTestForm()
            form.LogTextBox.Text = "first line"
            form.ShowLogButton.PerformClick()
            Dim window = Sublime_Twitter_Bot.My.MyProject.Forms.LogWindow
            Assert.True(window.Visible)
            Assert.Matches("^\[.+\] first line\r?\n$", window.Logs.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AddDropsTheOldestItemAndAppendsA()
        Using form = ShownTestForm()
            form.AddButton.PerformClick()
            Dim list = CType(GetType(testForm).GetField("tList", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), ArrayList)
            Assert.Equal(New Object() {"c", "d", "a"}, list.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub GetMiddleStringTakesTheTextBetweenTheMarkers()
        Using form As New testForm()
            Assert.Equal("hotmail", form.GetMiddleString("test.user@hotmail.com", "@", "\."))
            Assert.Equal("error", form.GetMiddleString("test.user@hotmail.com", "#", "\."))
            Assert.Equal("hotmail.com", form.GetMiddleString("test.user@hotmail.com", "@", "!"))
        End Using
    End Sub

    <Fact>
    Public Sub LogWindowAppendsStampedColouredLines()
        Using window As New LogWindow()
            window.Append("red" & vbLf, "Red")
            window.Append("blue" & vbLf, "Blue")
            Dim lines = window.Logs.Lines
            Assert.Matches("^\[.+\] red$", lines(0))
            Assert.Matches("^\[.+\] blue$", lines(1))
            window.Logs.Select(window.Logs.Text.IndexOf("red"), 3)
            Assert.Equal(Color.Red.ToArgb(), window.Logs.SelectionColor.ToArgb())
            window.Logs.Select(window.Logs.Text.IndexOf("blue"), 4)
            Assert.Equal(Color.Blue.ToArgb(), window.Logs.SelectionColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub LogWindowButtonsClearAndZoomAndTheUsersCloseHides()
        Using window As New LogWindow()
            window.Show()
            window.Append("line" & vbLf)
            window.ZoomInButton.PerformClick()
            Assert.Equal(1.2F, window.Logs.ZoomFactor, 3)
            window.ZoomOutButton.PerformClick()
            Assert.Equal(1.0F, window.Logs.ZoomFactor, 3)
            window.ClearLogsButton.PerformClick()
            Assert.Equal("", window.Logs.Text)
            window.Close()
            Assert.False(window.IsDisposed)
            Assert.False(window.Visible)
            Dim shutdown As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
            GetType(Form).GetMethod("OnFormClosing", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(window, {shutdown})
            Assert.False(shutdown.Cancel)
        End Using
    End Sub
End Class
