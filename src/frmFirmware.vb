''' <summary>
''' Shows firmware rows in the dataFirmware grid; clicking a row's link opens it in the default
''' browser, the report column passes that link with Device to reportLink after a Yes/No
''' confirmation, and Button2 opens frmAdd as a modal dialog.
''' </summary>
Public Class frmFirmware

    Private Sub frmFirmware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub dataFirmware_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dataFirmware.CellContentClick
        With e
            ' Only the link and report columns react; clicks in any other column fall through and
            ' do nothing.
            Select Case .ColumnIndex
                Case mylink.Index
                    'url click
                    Dim strURL As String = dataFirmware.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    Dim webUri As Uri = Nothing
                    ' Only absolute http and https addresses reach Process.Start; anything else is
                    ' ignored without a message.
                    If Not IsWebLink(strURL, webUri) Then
                        Exit Sub
                    End If
                    System.Diagnostics.Process.Start(webUri.AbsoluteUri)
                Case report.Index
                    'report
                    Select Case MsgBox("Do you really want to report that link?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                        Case MsgBoxResult.No
                            Exit Sub
                        Case MsgBoxResult.Yes
                            ' The link always comes from the mylink column of the clicked row.
                            Dim link As String = dataFirmware.Rows(e.RowIndex).Cells("mylink").Value
                            reportLink(Device, link)
                    End Select
            End Select
        End With
    End Sub

    Private Function IsWebLink(ByVal value As String, ByRef result As Uri) As Boolean
        If Not Uri.TryCreate(If(value, "").Trim(), UriKind.Absolute, result) Then
            Return False
        End If
        Return result.Scheme = Uri.UriSchemeHttp OrElse result.Scheme = Uri.UriSchemeHttps
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' ShowDialog blocks until frmAdd closes, so the button stays disabled only for that time.
        Button2.Enabled = False
        frmAdd.ShowDialog()
        Button2.Enabled = True

    End Sub
End Class
