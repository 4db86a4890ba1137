<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a fresh database from the shipped schema and sample rows, a fresh working
''' folder and registry key, the program's command line, the main window started as the program
''' starts it, and a watcher that answers the modal dialogs a job opens.
''' </summary>
Public Module Harness
    Public ReadOnly Root As String = FindRoot()
    Public ReadOnly DbName As String = If(Environment.GetEnvironmentVariable("XUC_TEST_DB"), "xperiatest")
    Public Const Server As String = "server=127.0.0.2;User Id=xperia;Password=xperia;Port=3306"
    ''' <summary>Every dialog the watcher closed, as "title: text".</summary>
    Public Seen As New List(Of String)
    ''' <summary>The test's own answer to a dialog; True when it handled it.</summary>
    Public Answer As Func(Of Form, Boolean)
    Private watcher As Thread

    Private Function FindRoot() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "src", "xperia.sql"))
            d = Path.GetDirectoryName(d.TrimEnd("/"c))
        Loop
        Return d
    End Function

    ''' <summary>
    ''' Loads the schema, the sample rows and the test's own statements into a new database, points
    ''' the connection setting at it and gives the program an empty working folder, registry key and
    ''' command line, with its forms and globals as at a start.
    ''' </summary>
    Public Sub Reset(ParamArray sql() As String)
        Query("DROP DATABASE IF EXISTS " & DbName & "; CREATE DATABASE " & DbName, "")
        Query(File.ReadAllText(Path.Combine(Root, "src", "xperia.sql")) & File.ReadAllText(Path.Combine(Root, "sample", "sample.sql")) & String.Join(";", sql))
        XperiaUpdateChecker.My.MySettings.Default("Anmeldung") = "0°127.0.0.2°" & DbName & "°xperia°xperia°3306"
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\XUC", False)
        Dim dir As String = Path.Combine(Path.GetTempPath(), "xuc-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Directory.SetCurrentDirectory(dir)
        CommandLine()
        For Each p As PropertyInfo In GetType(XperiaUpdateChecker.My.MyProject.MyForms).GetProperties()
            p.SetValue(XperiaUpdateChecker.My.MyProject.Forms, Nothing)
        Next
        modMain.adminmode = False
        modMain.Struct_sshServer = Nothing
        Seen.Clear()
        Answer = Nothing
    End Sub

    ''' <summary>Sets the arguments My.Application.CommandLineArgs hands the program.</summary>
    Public Sub CommandLine(ParamArray args() As String)
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(XperiaUpdateChecker.My.MyProject.Application, New ReadOnlyCollection(Of String)(args))
    End Sub

    ''' <summary>Runs SQL on the test database (or on the server with database "") and returns the first value.</summary>
    Public Function Query(ByVal sql As String, Optional ByVal database As String = Nothing) As Object
        Using c As New MySqlConnection(Server & ";database=" & If(database, DbName))
            c.Open()
            Return New MySqlCommand(sql, c).ExecuteScalar()
        End Using
    End Function

    ''' <summary>Starts the main window as the program does and waits until its Shown has run; Seen then starts empty.</summary>
    Public Function StartMain() As frmMain
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        If watcher Is Nothing Then
            watcher = New Thread(AddressOf Watch) With {.IsBackground = True}
            watcher.Start()
        End If
        Dim f As frmMain = XperiaUpdateChecker.My.MyProject.Forms.frmMain
        Dim shown As Boolean = False
        AddHandler f.Shown, Sub() shown = True
        f.Show()
        WaitFor(Function() shown)
        Seen.Clear()
        Return f
    End Function

    ''' <summary>Pumps the UI thread's messages until the condition holds, 20 seconds at most.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(20)
        Do Until condition() OrElse Now > limit
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Assert.True(condition(), "timed out; dialogs seen: " & String.Join(" | ", Seen))
    End Sub

    ''' <summary>Presses a check button, says Yes to the check-all warning and waits for "Done!".</summary>
    Public Sub Check(ByVal button As Button)
        Answer = Function(f) Describe(f).Contains("Are you really sure") AndAlso Click(f, "Yes")
        button.PerformClick()
        WaitFor(Function() Seen.Contains("XperiaUpdateChecker: Done!"))
        Seen.Clear()
    End Sub

    ''' <summary>Clicks the list's column header as a user does (the ColumnClick event).</summary>
    Public Sub ClickColumn(ByVal main As frmMain, ByVal column As Integer)
        GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.lstFirmware, {New ColumnClickEventArgs(column)})
    End Sub

    ''' <summary>Version and Build of each row, keyed by customization number.</summary>
    Public Function Results(ByVal main As frmMain) As Dictionary(Of String, String)
        Return main.lstFirmware.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.SubItems(2).Text, Function(i) i.SubItems(3).Text & "/" & i.SubItems(4).Text)
    End Function

    ''' <summary>Clicks the message box button with the given text (Mono sets no DialogResult on Yes).</summary>
    Public Function Click(ByVal box As Form, ByVal text As String) As Boolean
        box.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
        Return True
    End Function

    ''' <summary>Text of a dialog: a message box's message, else its form name.</summary>
    Public Function Describe(ByVal f As Form) As String
        Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return f.Text & ": " & If(text Is Nothing, f.Name, text.GetValue(f))
    End Function

    ''' <summary>
    ''' Hands the topmost modal dialog to the test's Answer, else records and closes it. An answer
    ''' that opens a further dialog does so through Later, so that this thread is free for it.
    ''' </summary>
    Private Sub Watch()
        Do
            Thread.Sleep(150)
            Try
                Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Visible AndAlso o.Modal)
                If f IsNot Nothing Then
                    f.Invoke(Sub()
                                 If Answer IsNot Nothing AndAlso Answer(f) Then Exit Sub
                                 Seen.Add(Describe(f))
                                 f.Close()
                             End Sub)
                End If
            Catch ex As Exception
            End Try
        Loop
    End Sub

    ''' <summary>Runs an action on the dialog's thread once the current answer has returned.</summary>
    Public Sub Later(ByVal f As Form, ByVal action As Action)
        f.BeginInvoke(action)
    End Sub
End Module

''' <summary>Base of the test classes that start the main window: it is closed after each test.</summary>
Public MustInherit Class MainWindowTests
    Implements IDisposable

    Protected main As frmMain

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If main IsNot Nothing Then main.Close()
    End Sub
End Class
