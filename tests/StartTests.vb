''' <summary>The start on a direct connection, the column sort, the start-up tips and the update offer.</summary>
Public Class StartTests
    Inherits MainWindowTests

    <Fact>
    Public Sub StartListsDevicesAppliesSettingsAndFillsTheChosenDevice()
        ' Turns off three display settings. The three assertions that follow check that their
        ' controls are hidden.
        Reset("UPDATE xperiasettings SET setting='0' WHERE settingname IN ('showfavbutton','debug','showstats')")
        main = StartMain()
        Assert.Equal({"C2105 (Xperia L)", "C6603 (Xperia Z)"}, main.cmbDevice.Items.Cast(Of String)())
        Assert.False(main.cmdFav.Visible)
        Assert.False(main.DebugToolStripMenuItem.Available)
        Assert.False(main.StatisticToolStripMenuItem1.Available)
        Assert.True(main.cmdCheck.Visible)
        ' Column 2 holds the customer number. The first device's rows are listed without a device
        ' being chosen.
        Assert.Equal({"1270-1234", "1271-5678", "1272-0000"}, main.lstFirmware.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
        main.cmbDevice.Text = "C6603 (Xperia Z)"
        ' The first six columns of C6603's first row, read after choosing the device by its text.
        Assert.Equal({"Germany", "Generic", "1290-0001", "", "", "4"}, main.lstFirmware.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(6).Select(Function(s) s.Text))
        ' The chosen device is written to HKEY_CURRENT_USER\Software\XUC under lastdevice.
        Assert.Equal("C6603 (Xperia Z)", My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\XUC", "lastdevice", Nothing))
    End Sub

    <Fact>
    Public Sub ColumnClickSortsFlipsAndTheOrderIsRestoredAtTheNextStart()
        Reset()
        main = StartMain()
        Dim custnrs As Func(Of String()) = Function() main.lstFirmware.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text).ToArray()
        ' One click on the branding column sorts it ascending.
        ClickColumn(main, 1)
        Assert.Equal({"Generic", "Generic", "Vodafone"}, main.lstFirmware.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
        ClickColumn(main, 2)
        ' A second click on the same column reverses the order, so custnrs ends descending.
        ClickColumn(main, 2)
        Assert.Equal({"1272-0000", "1271-5678", "1270-1234"}, custnrs())
        main.Close()
        ' After a restart the descending order comes back unchanged.
        main = StartMain()
        Assert.Equal({"1272-0000", "1271-5678", "1270-1234"}, custnrs())
    End Sub

    <Fact>
    Public Sub StartupTipsShowOnlyActiveTipsInOrder()
        ' Adds one inactive tip and one active tip. The expected text has a tip before "Second
        ' tip", each followed by two line breaks, and no "Old tip".
        Reset("INSERT INTO xperiastartuptips (tip, active) VALUES ('Old tip', 0), ('Second tip', 1)")
        Dim tips As String = Nothing
        Answer = Function(f)
                     If f.Name <> "frmStartuptip" Then Return False
                     tips = CType(f, frmStartuptip).TextBox1.Text
                     f.Close()
                     Return True
                 End Function
        main = StartMain()
        Assert.Equal("Right-click a row and choose Set/unset favourite to check only your favourites." & vbNewLine & vbNewLine & "Second tip" & vbNewLine & vbNewLine, tips)
    End Sub

    <Fact>
    Public Sub NewerProgramVersionIsOffered()
        Reset("UPDATE xperiacheckerupdates SET version='9.1.0.0', whatsnew='Faster checks', link='https://downloads.example/xuc-9.1'")
        Dim offer As String = Nothing
        Answer = Function(f)
                     If f.Name <> "frmUpdate" Then Return False
                     Dim u As frmUpdate = f
                     ' The label, the what's-new text and the link are joined with "|" so one
                     ' assertion checks all three.
                     offer = u.Label1.Text & "|" & u.TextBox1.Text & "|" & u.updateLink
                     f.Close()
                     Return True
                 End Function
        main = StartMain()
        Assert.Equal("Update has been found: 9.1.0.0|Faster checks|https://downloads.example/xuc-9.1", offer)
    End Sub
End Class
