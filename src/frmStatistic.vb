Imports MySql.Data.MySqlClient

Public Class frmStatistic

    ''' <summary>
    ''' Lists the number of checks per device written by writestatistics.
    ''' </summary>
    Private Sub frmStatistic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim table As New DataTable
            ' Counts the statistic rows per device, giving one grid row per device with the
            ' columns device and checks.
            Dim adapter As New MySqlDataAdapter("select device, count(*) as checks from xperiastatistik group by device", ConnectionString)
            adapter.Fill(table)
            DataGridView1.DataSource = table
        Catch ex As Exception
            ' A failure to connect or to query ends here with this message, and the grid is left
            ' without data.
            MsgBox("Error while connecting to the database...", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
