''' <summary>
''' Check for updates, Check favourite updates, favourites and Add customization number, against
''' MariaDB and the update-server stand-in.
''' </summary>
Public Class CheckTests
    Inherits MainWindowTests

    ''' <summary>
    ''' Leaves exactly one row selected, the one whose customization number (column 2) matches, then
    ''' clicks the menu item; First throws when no row matches. A second call on the same number
    ''' takes the favourite away again.
    ''' </summary>
    Private Sub ToggleFavourite(ByVal custnr As String)
        main.lstFirmware.SelectedItems.Clear()
        main.lstFirmware.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(2).Text = custnr).Selected = True
        main.MytextToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub CheckForUpdatesFillsVersionAndBuildCachesThemAndWritesAStatistic()
        Reset()
        main = StartMain()
        ' A sort by customization number, descending, while the check runs: each result still
        ' lands on its own row.
        Dim sortOnce As Boolean = True
        ' Runs once, at the first progress report, so the sort lands while the check is still
        ' running; two clicks on column 2 give descending order.
        AddHandler main.BackgroundWorker1.ProgressChanged,
            Sub()
                If Not sortOnce Then Exit Sub
                sortOnce = False
                ClickColumn(main, 2)
                ClickColumn(main, 2)
            End Sub
        Check(main.cmdCheck)
        ' Results follows the list's row order, so the keys also prove the descending sort.
        Assert.Equal({"1272-0000", "1271-5678", "1270-1234"}, Results(main).Keys)
        Assert.Equal("15.3.A.1.17/R3B", Results(main)("1270-1234"))
        Assert.Equal("15.3.A.1.14/R5A", Results(main)("1271-5678"))
        ' This number's check fails, and its row shows ? with an empty build.
        Assert.Equal("?/", Results(main)("1272-0000"))
        ' The last value is 1 only when lastcheck is set and lasterror is empty, so the result was
        ' stored as a success.
        Assert.Equal("15.3.A.1.17 R3B 1", Query("SELECT CONCAT(lastversion,' ',custbuild,' ',lastcheck IS NOT NULL AND lasterror IS NULL) FROM xperiadata WHERE custnr='1270-1234'"))
        ' IFNULL shows a NULL partialscan as -, the value a check of all rows leaves.
        Assert.Equal("C2105 1.0.0.0 -", Query("SELECT CONCAT_WS(' ',device,version,IFNULL(partialscan,'-')) FROM xperiastatistik"))
    End Sub

    <Fact>
    Public Sub FavouritesAreKeptInFavXmlAndOnlyTheyAreChecked()
        Reset()
        main = StartMain()
        main.cmdFav.PerformClick()
        Assert.Contains("No favourites has been set", Seen.Single())
        ToggleFavourite("1271-5678")
        ToggleFavourite("1272-0000")
        ' The second toggle of 1272-0000 removes it again, so fav.xml ends with one element.
        ToggleFavourite("1272-0000")
        Assert.Equal("<device device=""C2105"" cust=""1271-5678"">device</device>", Xml.Linq.XDocument.Load("fav.xml").Root.Elements().Single().ToString())
        ' Switching device away and back reloads the rows, so their images come from fav.xml.
        main.cmbDevice.Text = "C6603 (Xperia Z)"
        main.cmbDevice.Text = "C2105 (Xperia L)"
        ' Image 0 marks the favourite, the second row; -1 means none.
        Assert.Equal({-1, 0, -1}, main.lstFirmware.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex))
        Check(main.cmdFav)
        Assert.Equal({"/", "15.3.A.1.14/R5A", "/"}, Results(main).Values)
        ' A favourites check stores partialscan as 1.
        Assert.Equal(1, Query("SELECT partialscan FROM xperiastatistik"))
    End Sub

    <Fact>
    Public Sub AddCustomizationNumberChecksItAddsTheRowsAndRefusesDuplicatesAndEmptyFields()
        Reset()
        main = StartMain()
        ' Answers the next frmaddCustNr dialog once and clears Answer, so the boxes its buttons
        ' open land in Seen; the clicks go through Later so the watcher is free to handle those
        ' boxes.
        Dim fill As Action(Of String, String) =
            Sub(branding, custnr)
                Answer = Function(f)
                             If f.Name <> "frmaddCustNr" Then Return False
                             Answer = Nothing
                             Dim a As frmaddCustNr = f
                             a.txtCountry.Text = "Austria"
                             a.txtBranding.Text = branding
                             a.txtCustnr.Text = custnr
                             Later(a, Sub()
                                          If branding = "" Then a.Button2.PerformClick()
                                          a.Button1.PerformClick()
                                          If a.Visible Then a.Close()
                                      End Sub)
                             Return True
                         End Function
                main.cmdAddcust.PerformClick()
                WaitFor(Function() main.Enabled)
            End Sub
        fill("", "12811111")
        Assert.Contains("If no checking-URL is specified", Seen(0))
        Assert.Equal({"XperiaUpdateChecker: Please enter a valid branding!"}, Seen.Skip(1))
        ' A refused entry writes no tempfile.xml.
        Assert.False(File.Exists("tempfile.xml"))
        Seen.Clear()
        fill("Drei", "12811111")
        Assert.Equal({"XperiaUpdateChecker: The following version has been detected: 15.1.C.2.8"}, Seen)
        ' The eight digits entered are listed as 1281-1111.
        Assert.Equal("Austria/Drei", main.lstFirmware.Items.Cast(Of ListViewItem).Where(Function(i) i.SubItems(2).Text = "1281-1111").Select(Function(i) i.Text & "/" & i.SubItems(1).Text).Single())
        Seen.Clear()
        fill("Drei", "12811111")
        Assert.Equal("XperiaUpdateChecker: Customization number already exists...", Seen.Last())
        ' The repeat is refused: one active row carries the number.
        Assert.Equal(1L, Query("SELECT COUNT(*) FROM xperiadata WHERE custnr='1281-1111' AND active=1"))
        Seen.Clear()
        fill(New String("x"c, 200), "12811111")
        Assert.Equal("XperiaUpdateChecker: Error while adding to the database...", Seen.Last())
        ' A 200-character branding makes the insert fail, and no part of it is stored.
        Assert.Equal(0L, Query("SELECT COUNT(*) FROM xperiabranding WHERE branding LIKE 'xxx%'"))
    End Sub

    <Fact>
    Public Sub RecentResultsComeFromTheCacheOlderOnesFromTheServer()
        Reset("UPDATE xperiadata SET lastcheck=UTC_TIMESTAMP() - INTERVAL 10 MINUTE, lastversion='cached', custbuild='C1' WHERE custnr='1270-1234'",
              "UPDATE xperiadata SET lastcheck=UTC_TIMESTAMP() - INTERVAL 2 HOUR, lastversion='old', custbuild='O1' WHERE custnr='1271-5678'")
        CommandLine("NOSTAT")
        main = StartMain()
        Check(main.cmdCheck)
        ' A result 10 minutes old comes from the cache; one 2 hours old is fetched again. NOSTAT
        ' kept the statistic table empty.
        Assert.Equal("cached/C1", Results(main)("1270-1234"))
        Assert.Equal("15.3.A.1.14/R5A", Results(main)("1271-5678"))
        Assert.Equal(0L, Query("SELECT COUNT(*) FROM xperiastatistik"))
    End Sub

    <Fact>
    Public Sub FailuresStampTheStreakAndDeactivateARowPastMaximumErrorDays()
        Reset("UPDATE xperiadata SET custnr='9000-0001', lasterror=UTC_TIMESTAMP() - INTERVAL 8 DAY WHERE custnr='1270-1234'",
              "UPDATE xperiadata SET custnr='9000-0002', lasterror=UTC_TIMESTAMP() - INTERVAL 2 DAY WHERE custnr='1271-5678'")
        main = StartMain()
        Check(main.cmdCheck)
        ' In custnr order 1272-0000, 9000-0001, 9000-0002: only the streak begun 8 days ago is
        ' deactivated.
        Assert.Equal("1 0 1", Query("SELECT GROUP_CONCAT(active ORDER BY custnr SEPARATOR ' ') FROM xperiadata WHERE device=1"))
        ' A further failure keeps the streak's start, still about 2 days back.
        Assert.Equal(2L, Query("SELECT ROUND(TIMESTAMPDIFF(HOUR, lasterror, UTC_TIMESTAMP()) / 24) FROM xperiadata WHERE custnr='9000-0002'"))
        ' A row with no streak gets lasterror stamped with the current time.
        Assert.Equal(0L, Query("SELECT TIMESTAMPDIFF(MINUTE, lasterror, UTC_TIMESTAMP()) FROM xperiadata WHERE custnr='1272-0000'"))
        main.cmbDevice.Text = "C6603 (Xperia Z)"
        main.cmbDevice.Text = "C2105 (Xperia L)"
        ' After reloading, the deactivated row is no longer listed.
        Assert.Equal({"1272-0000", "9000-0002"}, Results(main).Keys.OrderBy(Function(k) k))
    End Sub

    <Fact>
    Public Sub RepeatedChecksAreThrottled()
        Reset("UPDATE xperiasettings SET setting='15' WHERE settingname='minutestorecheck'")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\XUC", "lastcheck", Now.AddMinutes(-10.4))
        main = StartMain()
        main.cmdCheck.PerformClick()
        Answer = Nothing
        ' 15 minutes minus the 10.4 already passed leaves 4.6, shown as 4.
        Assert.Equal({"XperiaUpdateChecker: Checking is only allowed every 15 minutes!" & vbCrLf & "There are 4 minutes left..."}, Seen.Skip(1))
        Assert.Equal(0L, Query("SELECT COUNT(*) FROM xperiastatistik"))
    End Sub
End Class
