Imports MySql.Data.MySqlClient

Public Class frmUpdateFiles

    ''' <summary>
    ''' Fetches each checked device's list from its xperiadatafiles address and writes it as
    ''' &lt;device&gt;.csv in the working directory, in the encoding readFile reads. A failed fetch
    ''' keeps the old file, and the device is named in a message.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim failed As String = ""
        Try
            Dim MysqlConn As New MySqlConnection(ConnectionString)
            Dim MysqlCMD As New MySqlCommand("select datafile from xperiadatafiles where device=@device", MysqlConn)
            Cursor.Current = Cursors.WaitCursor
            MysqlConn.Open()
            For Each mydevice As String In CheckedListBox1.CheckedItems
                MysqlCMD.Parameters.Clear()
                MysqlCMD.Parameters.AddWithValue("@device", mydevice)
                Dim content As String = GetPage(MysqlCMD.ExecuteScalar().ToString)
                If content Is Nothing Then
                    failed &= mydevice & vbNewLine
                Else
                    IO.File.WriteAllText(mydevice & ".csv", content, System.Text.Encoding.Default)
                End If
            Next
            MysqlConn.Close()
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MsgBox("Error while connecting to the database...", MsgBoxStyle.Critical)
        End Try
        If failed <> "" Then
            MsgBox("These lists could not be fetched:" & vbNewLine & failed, MsgBoxStyle.Exclamation)
        End If
        Me.Close()
    End Sub
End Class
