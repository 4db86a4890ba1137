''' <summary>The start through the SSH tunnel (sshd on 127.0.0.1:2222 from sample/servers.sh).</summary>
Public Class TunnelTests
    Inherits MainWindowTests

    <Fact>
    Public Sub StartReadsTheDevicesThroughTheTunnelAndClosingEndsIt()
        Reset()
        XperiaUpdateChecker.My.MySettings.Default("Anmeldung") = "1°127.0.0.1°" & DbName & "°xperia°xperia°3306°127.0.0.1°2222°127.0.0.2°3306°xucssh°xucssh"
        main = StartMain()
        Assert.True(modMain.sshClient.IsConnected)
        Assert.Equal({"C2105 (Xperia L)", "C6603 (Xperia Z)"}, main.cmbDevice.Items.Cast(Of String)())
        Assert.Equal({"1270-1234", "1271-5678", "1272-0000"}, main.lstFirmware.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
        main.Close()
        ' Closing the main window disconnects the SSH client.
        Assert.False(modMain.sshClient.IsConnected)
    End Sub
End Class
