Public Class LogWindow

    Private Sub LogWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The user's close only hides this window, so it is not disposed and keeps its logs. Any
        ' other close request, such as the application's exit or a shutdown, goes ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub ClearLogsButton_Click(sender As System.Object, e As System.EventArgs) Handles ClearLogsButton.Click
        Logs.Clear()
    End Sub

    Private Sub LogWindow_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Sub Append(ByVal Details As String, Optional clrColor As String = "Black")

        SyncLock Me

            Dim parsedtext As String = "[" + Date.Now.ToLongTimeString + "] " + Details

            ' The colour is set at the end of the log, where the text goes, not on the user's
            ' selection. Names are matched case-sensitively; any other name keeps the colour there.
            Logs.Select(Logs.TextLength, 0)
            If clrColor = "Black" Then
                Logs.SelectionColor = Color.Black
            ElseIf clrColor = "Red" Then
                Logs.SelectionColor = Color.Red
            ElseIf clrColor = "Blue" Then
                Logs.SelectionColor = Color.Blue
            ElseIf clrColor = "Green" Then
                Logs.SelectionColor = Color.Green
            ElseIf clrColor = "Gray" Then
                Logs.SelectionColor = Color.Gray
            End If


            ' No line break is added, so Details must end with one.
            Logs.AppendText(parsedtext)
            Logs.SelectionColor = Color.Black

        End SyncLock

    End Sub


    Private Sub ZoomInButton_Click(sender As Object, e As EventArgs) Handles ZoomInButton.Click
        Try
            ' An out-of-range zoom throws and is ignored, leaving the zoom unchanged.
            Logs.ZoomFactor += 0.2
        Catch

        End Try
    End Sub

    Private Sub ZoomOutButton_Click(sender As Object, e As EventArgs) Handles ZoomOutButton.Click
        Try
            Logs.ZoomFactor -= 0.2
        Catch

        End Try
    End Sub
End Class
