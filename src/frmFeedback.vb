' Saves the user's feedback as a row in a MySQL table and, when sendmailiffeedback is set, emails
' the feedback text to supportmail. The button handler first checks the input, then inserts the
' row through a parameterized command and closes the form. Only after that does it try the mail
' step. Insert errors and mail errors each get their own message box, and Finally closes the
' connection on every path.
Imports System.Net.Mail
Imports MySql.Data.MySqlClient
Imports System.Net.Mime.MediaTypeNames

Public Class frmFeedback

    Private Sub frmFeedback_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s As String = "If you have a question, a suggestion, a bugreport or something else, please give me a feedback" & vbNewLine
        s = s & "It's for my eyes only. Nobody else can see, what you write." & vbNewLine
        s = s & "Thank you for your support!" & vbNewLine
        Label1.Text = s
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Text that is only whitespace counts as empty, so no connection is opened and nothing is
        ' stored.
        If txtfeedback.Text.Trim = "" Then
            MsgBox("Please enter your feedback....", vbInformation)
            Exit Sub
        End If
        Dim con As MySqlConnection = Nothing
        Try
            Dim cmd As New MySqlCommand
            con = New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            con.Open()
            With cmd
                .Connection = con
                ' This uses MySQL's INSERT ... SET form. Each value is bound through a parameter
                ' rather than joined into the SQL text. The date comes from Now(), the local clock
                ' of the machine running the form.
                .CommandText = "insert xperiafeedback set name=@name,feedback=@feedback, date=@date,reply=@reply"
                .Parameters.AddWithValue("@name", txtname.Text)
                .Parameters.AddWithValue("@feedback", txtfeedback.Text)
                .Parameters.AddWithValue("@date", Now())
                .Parameters.AddWithValue("@reply", txtreply.Text)
                .ExecuteNonQuery()
            End With
            con.Close()
            Cursor.Current = Cursors.Default
            ' The row is already committed here, so a failure in the mail step below cannot undo
            ' the insert.
            Me.Close()
            ' This inner Try keeps mail errors apart from insert errors. Its Exit Sub skips the
            ' success message but still runs the outer Finally.
            Try
                If sendmailiffeedback Then
                    Dim nwc As New Net.NetworkCredential
                    nwc.Password = supportmailpass
                    nwc.UserName = supportmailusername
                    nwc.Domain = supportmailserver
                    Dim msg As New MailMessage(New MailAddress("noreply@updatechecker.example"), New MailAddress(supportmail))
                    msg.BodyEncoding = System.Text.Encoding.Default
                    msg.Subject = "XUP New Feedback"
                    msg.Body = "A new Feedback has been sent:" & vbCrLf & txtfeedback.Text

                    Dim sc As New SmtpClient
                    sc.UseDefaultCredentials = False
                    sc.Credentials = nwc
                    sc.Host = supportmailserver
                    sc.Send(msg)
                    msg = Nothing
                End If
            Catch ex As Exception
                MsgBox("Error while sending mail..." & vbCr & ex.Message)
                Exit Sub
            End Try
            MsgBox("Feedback has been sent...", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Error while adding feedback..." & vbCr & ex.Message)
        Finally
            ' The connection is closed here as well, so it is released even when Open or
            ' ExecuteNonQuery throws before the earlier Close is reached.
            If con IsNot Nothing Then con.Close()
        End Try
    End Sub
End Class
