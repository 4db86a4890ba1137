''' <summary>Firmware list, Info and Debug menus, links, and the two starts that end the program.</summary>
Public Class MenuTests
    Inherits MainWindowTests
    ''' <summary>
    ''' Scripts by form name; every Answer that OnShow installs reads this same dictionary, so all
    ''' registered scripts stay in force.
    ''' </summary>
    Private ReadOnly scripts As New Dictionary(Of String, Action(Of Form))
    ''' <summary>
    ''' Form instances already handed to their script; the watcher offers an open dialog to Answer
    ''' again on every poll, and this set keeps a script from starting twice on one form.
    ''' </summary>
    Private ReadOnly started As New HashSet(Of Form)
    Private child As Process
    ''' <summary>
    ''' Standard output of the started program, filled line by line; with the debug log on it
    ''' carries the lines the hand-over test searches.
    ''' </summary>
    Private ReadOnly childLog As New Text.StringBuilder

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        ' The started program may still run if a test failed before it ended; killing it keeps it
        ' from outliving the test.
        If child IsNot Nothing AndAlso Not child.HasExited Then child.Kill()
    End Sub

    ''' <summary>Runs the script on the form when it shows modally (once); its message boxes go to Seen.</summary>
    Private Sub OnShow(ByVal name As String, ByVal script As Action(Of Form))
        scripts(name) = script
        ' Replaces any earlier answer: the report-link confirmation is answered Yes, and a form
        ' without a script returns False so the watcher records and closes it.
        Answer = Function(f)
                     If Describe(f).EndsWith("report that link?") Then Return Click(f, "Yes")
                     If Not scripts.ContainsKey(f.Name) Then Return False
                     ' Later runs the script after this answer returns, so the watcher thread is
                     ' free to close the message boxes the script's clicks open.
                     If started.Add(f) Then Later(f, Sub()
                                                        Try
                                                            scripts(f.Name)(f)
                                                        Catch ex As Exception
                                                            ' A failing script is reported through Seen and its
                                                            ' form closed, so the test goes on to its assertions
                                                            ' instead of waiting on an open dialog.
                                                            Seen.Add(ex.ToString())
                                                            f.Close()
                                                        End Try
                                                    End Sub)
                     ' True for an already started form too, so the watcher leaves a scripted form
                     ' open while its script runs.
                     Return True
                 End Function
    End Sub

    Private Shared Function Cells(ByVal grid As DataGridView, ParamArray columns() As Integer) As String()
        ' One string per grid row: the formatted values of the given columns joined with |.
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", columns.Select(Function(c) r.Cells(c).FormattedValue))).ToArray()
    End Function

    <Fact>
    Public Sub CheckForFirmwaresListsTheDevicesRowsOrShowsTheNofirmwareMessage()
        ' A C6603 row and a user-added C2105 row; with C2105 selected only the sample row and the
        ' added one are listed, the useradded flag showing as False or True.
        Reset("INSERT INTO xperiafirmware (device, version, link, description, useradded, nick) VALUES ('C6603','10.1','https://files.example/z.ftf','Z',0,'x'),('C2105','15.4','http://files.example/l2.ftf','UK',1,'tester')")
        Dim rows As String() = Nothing
        OnShow("frmFirmware", Sub(f)
                                  rows = Cells(CType(f, frmFirmware).dataFirmware, 0, 1, 2, 3, 4)
                                  f.Close()
                              End Sub)
        main = StartMain()
        main.Button1.PerformClick()
        Assert.Equal({"15.3.A.1.17|Generic DE|https://files.example/C2105_15.3.A.1.17.ftf|norsaza|False", "15.4|UK|http://files.example/l2.ftf|tester|True"}, rows)
        ' The argument is read at the click, so setting it after the start is enough to turn the
        ' list off.
        CommandLine("NOFIRMWARE")
        main.Button1.PerformClick()
        Assert.EndsWith(": Downloading of firmwares is disabled....", Seen.Last())
    End Sub

    <Fact>
    Public Sub ReportDeadLinkCountsUpFromTheStoredValue()
        Reset("UPDATE xperiafirmware SET reported=4")
        OnShow("frmFirmware", Sub(f)
                                  Dim grid As DataGridView = CType(f, frmFirmware).dataFirmware
                                  ' Column 5 of row 0 is the report cell; clicking it raises the
                                  ' confirmation that OnShow answers Yes.
                                  GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(5, 0)})
                                  f.Close()
                              End Sub)
        main = StartMain()
        main.Button1.PerformClick()
        ' The stored 4 becomes 5: the report adds one to the value in the row.
        Assert.Equal(5, Query("SELECT reported FROM xperiafirmware"))
        Assert.EndsWith("Your report has been sent and will be checked. Thank you very much!", Seen.Last())
    End Sub

    <Fact>
    Public Sub AddFirmwareInsertsTheEnteredRow()
        Reset()
        OnShow("frmFirmware", Sub(f)
                                  ' Button2 opens frmAdd modally, and its own script then fills
                                  ' and saves the entry.
                                  CType(f, frmFirmware).Button2.PerformClick()
                                  f.Close()
                              End Sub)
        OnShow("frmAdd", Sub(f)
                             Dim a As frmAdd = f
                             a.txtVersion.Text = "15.4.A.0.1" : a.txtLink.Text = "https://files.example/new.ftf" : a.txtDesc.Text = "Generic UK" : a.txtposter.Text = "tester"
                             a.Button1.PerformClick()
                         End Sub)
        main = StartMain()
        main.Button1.PerformClick()
        ' The new row has ID 2, takes its device from the selected C2105 and is stored as
        ' user-added with no reports.
        Assert.Equal("C2105|15.4.A.0.1|https://files.example/new.ftf|Generic UK|1|tester|0", Query("SELECT CONCAT_WS('|',device,version,link,description,useradded,nick,reported) FROM xperiafirmware WHERE ID=2"))
    End Sub

    <Fact>
    Public Sub AddFirmwareNamesEachEmptyFieldAndInsertsNothing()
        Reset()
        OnShow("frmFirmware", Sub(f)
                                  CType(f, frmFirmware).Button2.PerformClick()
                                  f.Close()
                              End Sub)
        OnShow("frmAdd", Sub(f)
                             Dim a As frmAdd = f
                             ' Fields holding only spaces count as empty; each press names one
                             ' field, first the description, then the link, then the version, as
                             ' the fields are filled in that order.
                             a.txtVersion.Text = " " : a.txtLink.Text = " " : a.txtDesc.Text = " "
                             a.Button1.PerformClick()
                             a.txtDesc.Text = "Generic UK"
                             a.Button1.PerformClick()
                             a.txtLink.Text = "https://files.example/new.ftf"
                             a.Button1.PerformClick()
                             f.Close()
                         End Sub)
        main = StartMain()
        main.Button1.PerformClick()
        Assert.Equal({"XperiaUpdateChecker: Please enter a small description....", "XperiaUpdateChecker: Please a valid link....", "XperiaUpdateChecker: Please enter a version number...."}, Seen.Skip(Seen.Count - 3))
        ' The sample row is still the only one: no press inserted anything.
        Assert.Equal(1L, Query("SELECT COUNT(*) FROM xperiafirmware"))
    End Sub

    <Fact>
    Public Sub WhatsNewListsTheActiveRows()
        ' Two more update rows, differing in their fourth value: the one with 0 is left out of the
        ' list.
        Reset("INSERT INTO xperiacheckerupdates VALUES ('0.5.0.0','Hidden','',0,0),('0.9.0.0','Beta','',1,0)")
        Dim rows As String() = Nothing
        OnShow("frmInformation", Sub(f)
                                     rows = Cells(CType(f, frmInformation).DataGridView1, 0, 1)
                                     f.Close()
                                 End Sub)
        main = StartMain()
        main.WhatsNewToolStripMenuItem.PerformClick()
        Assert.Equal({"1.0.0.0|First release", "0.9.0.0|Beta"}, rows)
    End Sub

    <Fact>
    Public Sub CreditsListTheRowsWithBoldOnesInBold()
        Reset()
        Dim rows As String() = Nothing, bold As Boolean() = Nothing
        OnShow("frmInformation", Sub(f)
                                     Dim grid As DataGridView = CType(f, frmInformation).DataGridView1
                                     rows = Cells(grid, 0, 1)
                                     ' A row counts as bold only if its own default style sets a
                                     ' bold font; a row without a font of its own counts as not
                                     ' bold.
                                     bold = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DefaultCellStyle.Font IsNot Nothing AndAlso r.DefaultCellStyle.Font.Bold).ToArray()
                                     f.Close()
                                 End Sub)
        main = StartMain()
        main.CreditsToolStripMenuItem.PerformClick()
        Assert.Equal({"Norsaza|Program", "Testers|Testing"}, rows)
        Assert.Equal({True, False}, bold)
    End Sub

    <Fact>
    Public Sub FeedbackIsStoredAndMailedToSupport()
        Reset()
        ' A fresh GUID makes the text unique, so exactly one mail in the shared mail folder can
        ' match it.
        Dim marker As String = "Great tool " & Guid.NewGuid.ToString("N")
        OnShow("frmFeedback", Sub(f)
                                  Dim b As frmFeedback = f
                                  b.txtname.Text = "Tester" : b.txtfeedback.Text = marker : b.txtreply.Text = "me@example.org"
                                  b.Button1.PerformClick()
                              End Sub)
        main = StartMain()
        main.GiveFeedbackToolStripMenuItem.PerformClick()
        Assert.Equal("Tester|" & marker & "|me@example.org", Query("SELECT CONCAT_WS('|',name,feedback,reply) FROM xperiafeedback"))
        Assert.EndsWith("Feedback has been sent...", Seen.Last())
        ' The mail body is the Base64 of the UTF-8 text: header line, CRLF, then the feedback.
        Dim body As String = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("A new Feedback has been sent:" & vbCrLf & marker))
        ' Encoded bodies are broken over lines, so line feeds are dropped before searching; Single
        ' fails unless exactly one mail matches.
        Dim mail As String = Directory.GetFiles("/tmp/xuc-mail/new").Select(Function(m) File.ReadAllText(m)).Single(Function(m) m.Replace(vbLf, "").Contains(body))
        Assert.Contains("To: support@localhost", mail)
        Assert.Contains("Subject: XUP New Feedback", mail)
    End Sub

    <Fact>
    Public Sub EmptyFeedbackGivesItsMessageAndWritesNothing()
        Reset()
        OnShow("frmFeedback", Sub(f)
                                  CType(f, frmFeedback).txtfeedback.Text = "  "
                                  CType(f, frmFeedback).Button1.PerformClick()
                                  f.Close()
                              End Sub)
        main = StartMain()
        main.GiveFeedbackToolStripMenuItem.PerformClick()
        Assert.EndsWith(": Please enter your feedback....", Seen.Last())
        Assert.Equal(0L, Query("SELECT COUNT(*) FROM xperiafeedback"))
    End Sub

    <Fact>
    Public Sub StatisticCountsChecksPerDevice()
        ' Three rows, two of them for C2105, which the form groups into two lines.
        Reset("INSERT INTO xperiastatistik (device) VALUES ('C2105'),('C6603'),('C2105')")
        Dim rows As String() = Nothing
        OnShow("frmStatistic", Sub(f)
                                   rows = Cells(CType(f, frmStatistic).DataGridView1, 0, 1)
                                   f.Close()
                               End Sub)
        main = StartMain()
        main.StatisticToolStripMenuItem1.PerformClick()
        Assert.Equal({"C2105|2", "C6603|1"}, rows)
    End Sub

    <Fact>
    Public Sub AboutShowsTheAssemblyAttributes()
        Reset()
        Dim texts As String = Nothing
        OnShow("frmAbout", Sub(f)
                               Dim a As frmAbout = f
                               texts = String.Join("|", a.Text, a.LabelProductName.Text, a.LabelVersion.Text, a.LabelCopyright.Text, a.LabelCompanyName.Text, a.TextBoxDescription.Text)
                               f.Close()
                           End Sub)
        main = StartMain()
        main.AboutToolStripMenuItem2.PerformClick()
        Assert.Equal("Info XperiaUpdateChecker|XperiaUpdateChecker|Version 1.0.0.0||XperiaUpdateChecker|", texts)
    End Sub

    <Fact>
    Public Sub ChangeFontSwitchesTheMainWindowsFontBackAndForth()
        Reset()
        main = StartMain()
        Assert.True(main.DebugToolStripMenuItem.Available)
        ' The distinct font names of the window's direct children; a single name means all of them
        ' switched together.
        Dim fonts As Func(Of String()) = Function() main.Controls.Cast(Of Control).Select(Function(c) c.Font.OriginalFontName).Distinct().ToArray()
        main.ChangeFontToolStripMenuItem.PerformClick()
        Assert.Equal({"Tahoma"}, fonts())
        main.ChangeFontToolStripMenuItem.PerformClick()
        Assert.Equal({"Microsoft Sans Serif"}, fonts())
    End Sub

    <Fact>
    Public Sub ToolsMenuXdaIconAndLogoCarryTheirAddresses()
        Reset()
        main = StartMain()
        Assert.True(main.ToolsToolStripMenuItem.Available)
        ' Each tools menu entry carries its address in Tag; the sample data yields exactly one.
        Assert.Equal({"Flash tool|https://tools.example/flashtool"}, main.ToolsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text & "|" & i.Tag))
        Assert.True(main.picXDA.Visible)
        Assert.Equal("https://forum.example/xperia-l", main.XDALink)
        Assert.True(main.PictureBox1.Visible)
    End Sub

    ''' <summary>Starts a copy of the built program whose config points at the test database; MONO_PATH finds the rest.</summary>
    Private Sub StartProgram()
        Dim bin As String = Path.Combine(Root, "src", "bin", "Debug", "net48")
        ' A fresh folder per start, so the copy and its config never clash with another run.
        Dim exe As String = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "xuc-exe-" & Guid.NewGuid.ToString("N"))).FullName, "XperiaUpdateChecker.exe")
        File.Copy(Path.Combine(bin, "XperiaUpdateChecker.exe"), exe)
        ' Every <value> element on a line of the copied config is replaced with the connection
        ' setting Reset stored, so the program reaches the test database.
        File.WriteAllText(exe & ".config", Text.RegularExpressions.Regex.Replace(File.ReadAllText(Path.Combine(bin, "XperiaUpdateChecker.exe.config")), "<value>.*</value>", "<value>" & XperiaUpdateChecker.My.MySettings.Default.Anmeldung & "</value>"))
        Dim psi As New ProcessStartInfo("mono", exe) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' Lets Mono resolve file names regardless of case and path separators.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("MONO_PATH") = bin
        ' Mono's process log names the address a Process.Start hands over.
        psi.EnvironmentVariables("MONO_LOG_LEVEL") = "debug"
        psi.EnvironmentVariables("MONO_LOG_MASK") = "io-layer"
        child = Process.Start(psi)
        ' Each output line, log lines included, is appended as it arrives once BeginOutputReadLine
        ' starts the reading.
        AddHandler child.OutputDataReceived, Sub(s, e) childLog.AppendLine(e.Data)
        child.BeginOutputReadLine()
    End Sub

    Private Shared Function Xdotool(ByVal args As String) As String
        ' timeout ends any xdotool call after 20 seconds, so a window that never appears cannot
        ' hang the test; the trimmed output of a search is a bare window id.
        Using p As Process = Process.Start(New ProcessStartInfo("timeout", "20 xdotool " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return p.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    ''' <summary>Waits for the program's message box, copies it (Ctrl+C), presses Return and gives "title: text".</summary>
    Private Shared Function ChildMessage() As String
        ' Waits for a visible window titled exactly XperiaUpdateChecker, the program's message
        ' box.
        Dim w As String = Xdotool("search --sync --onlyvisible --name ^XperiaUpdateChecker$")
        Xdotool("key --window " & w & " ctrl+c")
        WaitFor(Function() Clipboard.GetText() <> "")
        ' The copied text holds the title and the message between dashed separator lines: part 1
        ' is the title, part 2 the message.
        Dim t As String() = Clipboard.GetText().Split({"---------------------------" & vbLf}, StringSplitOptions.None)
        ' Return presses the box's default button so the program goes on.
        Xdotool("key --window " & w & " Return")
        Return t(1).Trim() & ": " & t(2).Trim()
    End Function

    <Fact>
    Public Sub ForcedUpdateShowsItsMessageAndEndsTheProgram()
        ' A forced update whose version is newer than the program's 1.0.0.0.
        Reset("UPDATE xperiacheckerupdates SET version='9.1.0.0', forceupdate=1")
        StartProgram()
        ' The Update window comes first; Escape dismisses it, after which the mandatory-update
        ' message appears.
        Xdotool("key --window " & Xdotool("search --sync --onlyvisible --name ^Update$") & " Escape")
        Assert.Equal("XperiaUpdateChecker: This is a mandatory update..." & vbCrLf & "Start your engines :-)", ChildMessage())
        ' After that message the program ends on its own, within 20 seconds.
        Assert.True(child.WaitForExit(20000))
    End Sub

    <Fact>
    Public Sub DisableprogramShowsItsMessageAndHandsOverTheThreadPage()
        ' With disableprogram set to 1 the program refuses to run and shows the message read
        ' below.
        Reset("UPDATE xperiasettings SET setting='1' WHERE settingname='disableprogram'")
        StartProgram()
        Assert.Equal("XperiaUpdateChecker: Sorry, but this tool is disabled by the developer." & vbCrLf & "Check out the thread on XDA, maybe there is some information...", ChildMessage())
        ' This Mono's Process.Start throws, so the End after it is not reached here.
        WaitFor(Function() childLog.ToString().Contains("Couldn't find executable http://forum.xda-developers.com/showthread.php?t=2608983"))
    End Sub
End Class
