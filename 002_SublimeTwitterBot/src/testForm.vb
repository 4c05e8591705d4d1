' Demonstrates small pieces in isolation: a three-item list rotated by two buttons, a log window
' filled from the log text box, and a regex helper that extracts the text between two markers,
' tried on a fixed email address.
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports DeathByCaptcha
Imports System.Text.RegularExpressions
Imports System.Management
Imports System.Windows.Forms.DataGridView
Imports Chilkat
Partial Public Class testForm

    Private WithEvents cf As New function_class
    ''' <summary>
    ''' Holds b, c, d after Load; each Add or Read press drops the head and appends "a", so one
    ''' press gives c, d, a and the count stays three.
    ''' </summary>
    Dim tList As New ArrayList

    Public Sub New()
        InitializeComponent()
        AddHandler ShowLogButton.Click, AddressOf ShowLogButton_Click
    End Sub

    Private Sub ShowLogButton_Click(sender As Object, e As EventArgs)
        LogWindow.Show()
        LogWindow.Append(LogTextBox.Text & vbCrLf)
    End Sub

    Private Sub testForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tList.Add("b")
        tList.Add("c")
        tList.Add("d")
    End Sub
    Private Sub AddButton_Click(sender As Object, e As EventArgs) Handles AddButton.Click
        tList.RemoveAt(0)
        tList.Add("a")
    End Sub

    Private Sub ReadButton_Click(sender As Object, e As EventArgs) Handles ReadButton.Click
        tList.RemoveAt(0)
        tList.Add("a")
        For Each temp As String In tList
            MsgBox(temp)
        Next
    End Sub

    Public Function GetMiddleString(original_string As String, first_string As String, last_string As String) As String
        Try
            ' Both markers are regex patterns, so a literal dot must be passed as "\.".
            Dim split_at_first() As String = _
                Regex.Split(original_string, first_string)
            ' An unmatched first marker leaves the input whole; that case and any exception return
            ' the string "error".
            If split_at_first(0) = original_string Then
                Return "error"
            End If
            Dim split_at_last() As String = _
                Regex.Split(split_at_first(1), last_string)
            Return split_at_last(0)
        Catch
            Return "error"
        End Try
    End Function

    Private Sub SynonymsButton_Click(sender As Object, e As EventArgs) Handles SynonymsButton.Click
        Dim test As String = "test.user@hotmail.com"
        Dim mail As String() = Regex.Split(test, "@")
        MsgBox("Email: " & mail(0))
        ' Taking the text after "@" and cutting it at the first dot yields "hotmail".
        Dim domain As String = GetMiddleString(test, "@", "\.")
        MsgBox("Domain: " & domain)
        If domain = "error" Then
            domain = "hotmail"
        End If
        Dim com As String() = Regex.Split(test, "\.")
        ' Picks the last dot-separated piece, here "com".
        MsgBox("Com: " & com(com.Length - 1))
    End Sub
End Class
