Public Class frmUpdate
    ''' <summary>
    ''' Set by checkforProgramUpdates from the xperiacheckerupdates row.
    ''' </summary>
    Public updateLink As String

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Process.Start(updateLink)
    End Sub
End Class
