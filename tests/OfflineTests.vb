''' <summary>
''' Offline mode: device lists from the sample CSV files in the working folder, their refresh from
''' xperiadatafiles, and the ADMIN imports into the database.
''' </summary>
Public Class OfflineTests
    Inherits MainWindowTests

    ''' <summary>
    ''' Passed to Reset by the tests that run from CSV files; it sets the dataonline setting to '0'.
    ''' </summary>
    Private Const Offline As String = "UPDATE xperiasettings SET setting='0' WHERE settingname='dataonline'"

    ''' <summary>
    ''' File.Copy has no overwrite flag here, so it throws IOException if either sample list is
    ''' already in the working folder. Each test therefore calls this at most once, after Reset.
    ''' </summary>
    Private Sub CopySamples()
        For Each csv As String In {"C2105.csv", "C6603.csv"}
            File.Copy(Path.Combine(Root, "sample", csv), csv)
        Next
    End Sub

    ''' <summary>
    ''' Flattens every xperiadata row to device/country/branding/custnr, joined by spaces and
    ''' ordered by custnr, so a single string compare checks the whole table, for example
    ''' "C2105/Germany/Generic/1270-1234 ...".
    ''' </summary>
    Private Function Rows() As String
        Return Query("SELECT GROUP_CONCAT(CONCAT_WS('/', v.device, c.country, b.branding, d.custnr) ORDER BY d.custnr SEPARATOR ' ') FROM xperiadata d JOIN xperiadevice v ON v.ID=d.device JOIN xperiacountry c ON c.ID=d.country JOIN xperiabranding b ON b.ID=d.branding")
    End Function

    <Fact>
    Public Sub OfflineStartListsTheCsvDevicesAndChecksTheirRows()
        Reset(Offline)
        CopySamples()
        main = StartMain()
        ' The device list holds exactly the two copied CSV files, shown by their header lines.
        Assert.Equal({"C2105 (Xperia L)", "C6603 (Xperia Z)"}, main.cmbDevice.Items.Cast(Of String)())
        ' The lists were read and let go: they can be written again while the program runs.
        File.AppendAllText("C2105.csv", "")
        Check(main.cmdCheck)
        ' The C2105 list gives three results in row order.
        Assert.Equal({"15.3.A.1.17/R3B", "15.3.A.1.14/R5A", "?/"}, Results(main).Values)
        ' Choosing the other device by its text and checking again reads C6603's file.
        main.cmbDevice.Text = "C6603 (Xperia Z)"
        Check(main.cmdCheck)
        Assert.Equal("10.5.1.A.0.283/R7D", Results(main)("1290-0001"))
    End Sub

    <Fact>
    Public Sub StaleAndMissingListsAreOfferedFetchedOrNamedAndTodeleteRemovesAFile()
        ' The three rows differ in the date and the last value. C2105 has today's date, C7000 has
        ' an old date, and C9999 has an empty address and a last value of 1. Both addresses point
        ' to none.csv on the local test server.
        Reset(Offline, "INSERT INTO xperiadatafiles VALUES ('C2105','http://127.0.0.1:8090/none.csv',CURDATE(),1,0),('C7000','http://127.0.0.1:8090/none.csv','2024-06-01',1,0),('C9999','',CURDATE(),1,1)")
        CopySamples()
        ' Backdating C6603 and C7000 to 2020 is what gets them offered at the assertion below.
        ' C2105 keeps today's copy time and is not offered.
        File.SetLastWriteTime("C6603.csv", #1/1/2020#)
        ' The file holds only a header and an address line, with no data lines.
        File.WriteAllText("C7000.csv", "C7000 (Old list)" & vbLf & "http://127.0.0.1:8090/x?cdfid=" & vbLf)
        File.SetLastWriteTime("C7000.csv", #1/1/2020#)
        File.WriteAllText("C9999.csv", "C9999 (Gone)" & vbLf & "http://127.0.0.1:8090/x?cdfid=" & vbLf)
        Dim offered As String = Nothing, failed As String = Nothing
        ' Handles just the fetch-failure message, which is recorded and closed, and the
        ' update-files dialog. The dialog's checked items are recorded, and its button is then
        ' clicked via Later.
        Answer = Function(f)
                     If Describe(f).Contains("could not be fetched") Then failed = Describe(f) : f.Close() : Return True
                     If f.Name <> "frmUpdateFiles" Then Return False
                     Dim u As frmUpdateFiles = f
                     offered = String.Join(" ", u.CheckedListBox1.CheckedItems.Cast(Of String))
                     Later(u, Sub() u.Button1.PerformClick())
                     Return True
                 End Function
        main = StartMain()
        Assert.Equal("C6603 C7000", offered)
        ' Only C7000 is named as not fetched. It still stays in the device list below with its old
        ' file.
        Assert.Equal("XperiaUpdateChecker: These lists could not be fetched:" & vbNewLine & "C7000" & vbNewLine, failed)
        Assert.False(File.Exists("C9999.csv"))
        Assert.Equal({"C2105 (Xperia L)", "C6603 (Xperia Z)", "C7000 (Old list)"}, main.cmbDevice.Items.Cast(Of String)())
        main.cmbDevice.Text = "C6603 (Xperia Z)"
        ' C6603 now lists 1281-1111 beside its sample row 1290-0001.
        Assert.Equal({"1290-0001", "1281-1111"}, Results(main).Keys)
    End Sub

    <Fact>
    Public Sub CsvImportAddsNewLinesUpdatesExistingPairsAndCancelChangesNothing()
        Reset()
        CommandLine("ADMIN")
        ' The Germany line has spaces around each field. The expected Rows result shows they are
        ' trimmed.
        File.WriteAllText("C2105.csv", "C2105 (Xperia L)" & vbLf & "http://127.0.0.1:8090/fuas/check?model=C2105&cdfid=" & vbLf & "Austria;Drei;1271-5678" & vbLf & "France;Orange;1299-0001" & vbLf & " Germany ; Generic ; 1270-1234 " & vbLf)
        main = StartMain()
        Assert.True(main.cmdfilldata.Visible)
        Dim before As String = Rows()
        ' No Answer handler is set yet, so the Open dialog is not filled. The import then leaves
        ' the table as it was.
        main.CSVImportToolStripMenuItem.PerformClick()
        Assert.Equal(before, Rows())
        Answer = Function(f)
                     If f.Text <> "Open" Then Return False
                     ' The second ComboBox of the Open dialog takes the file name.
                     f.Controls.OfType(Of ComboBox).ElementAt(1).Text = Path.GetFullPath("C2105.csv")
                     f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                     Return True
                 End Function
        main.CSVImportToolStripMenuItem.PerformClick()
        Assert.Equal("XperiaUpdateChecker: Import done....", Seen.Last())
        ' The Austria/Drei line replaces 1271-5678's earlier pair. France/Orange is added as a new
        ' row, and the Germany line matches its existing row unchanged.
        Assert.Equal("C2105/Germany/Generic/1270-1234 C2105/Austria/Drei/1271-5678 C2105/United Kingdom/Generic/1272-0000 C6603/Germany/Generic/1290-0001 C2105/France/Orange/1299-0001", Rows())
        ' This cross join counts Germany rows times Generic and Orange rows. A result of 1 × 2 = 2
        ' shows no country or branding was duplicated.
        Assert.Equal(2L, Query("SELECT COUNT(*) FROM xperiacountry c JOIN xperiabranding b WHERE c.country='Germany' AND b.branding IN ('Generic', 'Orange')"))
    End Sub

    <Fact>
    Public Sub FilldataAddsEveryFilesNewLinesAndKeepsExistingPairs()
        Reset(Offline)
        CommandLine("ADMIN")
        CopySamples()
        File.AppendAllText("C2105.csv", "Austria;Drei;1271-5678" & vbLf & "France;Orange;1299-0001" & vbLf & " Germany ; Generic ; 1270-1234 " & vbLf)
        main = StartMain()
        main.cmdfilldata.PerformClick()
        ' The only message shown is "ende".
        Assert.Equal({"XperiaUpdateChecker: ende"}, Seen)
        ' Unlike the CSV import, filldata leaves 1271-5678 at United Kingdom/Vodafone. It still
        ' adds the France line.
        Assert.Equal("C2105/Germany/Generic/1270-1234 C2105/United Kingdom/Vodafone/1271-5678 C2105/United Kingdom/Generic/1272-0000 C6603/Germany/Generic/1290-0001 C2105/France/Orange/1299-0001", Rows())
        Assert.Equal(2L, Query("SELECT COUNT(*) FROM xperiacountry c JOIN xperiabranding b WHERE c.country='Germany' AND b.branding IN ('Generic', 'Orange')"))
    End Sub
End Class
