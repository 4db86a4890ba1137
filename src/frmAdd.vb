' Lets the user add a firmware entry for the current Device value. The device is shown on load. On
' click, the description, link and version are checked, then one row is inserted into
' xperiafirmware with the poster nick, a useradded flag of 1 and the current time. The form closes
' only after a successful insert.
Imports MySql.Data.MySqlClient

Public Class frmAdd


    Private Sub frmAdd_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblDevice.Text = Device
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' The checks run in order and stop at the first blank field. Trim makes a whitespace-only
        ' entry count as blank. The poster field is not checked.
        If txtDesc.Text.Trim = "" Then
            MsgBox("Please enter a small description....", MsgBoxStyle.Information)
            Exit Sub
        End If
        If txtLink.Text.Trim = "" Then
            MsgBox("Please a valid link....", MsgBoxStyle.Information)
            Exit Sub
        End If
        If txtVersion.Text.Trim = "" Then
            MsgBox("Please enter a version number....", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim conn As MySqlConnection = Nothing
        Try
            Dim cmd As New MySqlCommand
            conn = New MySqlConnection(ConnectionString)


            Cursor.Current = Cursors.WaitCursor
            conn.Open()

            cmd.Connection = conn
            ' Values are bound as parameters rather than written into the SQL text.
            cmd.CommandText = "insert xperiafirmware set device=@device,version=@version, link=@link, description=@description,useradded=@useradded,dateadded=@dateadded,nick=@poster"
            cmd.Parameters.AddWithValue("@device", Device)
            cmd.Parameters.AddWithValue("@version", txtVersion.Text)
            cmd.Parameters.AddWithValue("@link", txtLink.Text)
            cmd.Parameters.AddWithValue("@description", txtDesc.Text)
            cmd.Parameters.AddWithValue("@useradded", 1)
            cmd.Parameters.AddWithValue("@dateadded", Now)
            cmd.Parameters.AddWithValue("@poster", txtposter.Text)
            cmd.ExecuteNonQuery()
            conn.Close()
            Me.Close()
        Catch ex As Exception
            ' Any failure, including a failed Open, gives this message and leaves the form open
            ' with its inputs intact.
            MsgBox("Error while adding firmware...")
        Finally
            ' Runs on both success and failure, so the connection is closed even after an
            ' exception. Closing an already closed connection has no effect.
            If conn IsNot Nothing Then conn.Close()
        End Try

    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)

    End Sub
End Class
