' Main window of an update checker: it lists one device's firmware variants (country, branding,
' customization number) and looks up the current software version and build of each. Device data
' comes from *.csv files in the working directory when dataonline is 0, and otherwise from a MySQL
' database, whose connection string and optional SSH tunnel frmMain_Load sets up before initialize
' runs any query. Choosing a device in cmbDevice sets the shared Device code and refills
' lstFirmware through fillList or fillListDB. A check copies the rows into BGInfoCollection, and
' BackgroundWorker1 then downloads each row's XML, reads its version and build, and writes them
' back to the row and to the database cache. Favourites are kept in fav.xml and shown as image 0
' on a row, and they limit a check started with cmdFav.
Imports System.Xml
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports Renci.SshNet

Public Class frmMain
    ''' <summary>
    ''' Context menu owned by the form; frmMain_FormClosed disposes it.
    ''' </summary>
    Dim myMenu As New ContextMenuStrip()
    ''' <summary>
    ''' Comparer that lstFirmware sorts with; the column and order it holds are changed by the
    ''' column click handlers and restored from the registry in frmMain_Shown.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Backing field of XDALink, set by fillListDB from the device's xperiaxdalink row.
    ''' </summary>
    Private mvarXDALink As String

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Sortierreihenfolge nicht für die Listenansicht festgelegt
        ' -Sortierung ist ausgeschaltet
        ' Erstellen Sie eine Instanz der Spaltensortierreihenfolge für diese ListView
        'von ListViewColumnSorter.
        lvwColumnSorter = New ListViewColumnSorter()

        ' Die ListViewColumnSorter-Instanz der Listenansicht zuweisen
        ' Steuerelement.
        Me.lstFirmware.ListViewItemSorter = lvwColumnSorter

    End Sub

    ''' <summary>
    ''' Link opened by picXDA_Click and shown as picXDA's tooltip; it stays empty until fillListDB
    ''' finds a link row for the device.
    ''' </summary>
    Public Property XDALink() As String
        Get
            Return mvarXDALink
        End Get
        Set(ByVal value As String)
            mvarXDALink = value
        End Set
    End Property

    ''' <summary>
    ''' Fills frmFirmware's grid with the xperiafirmware rows of one device and shows it modally.
    ''' Connection failures are reported with a message; anything else is swallowed by the outer
    ''' Try.
    ''' </summary>
    Private Sub checkfirmware(ByVal myDevice As String)
        Try
            ' A NOFIRMWARE command-line argument, in any letter case, turns this feature off
            ' before any database access.
            For Each i In My.Application.CommandLineArgs
                If i.ToUpper = "NOFIRMWARE" Then
                    MsgBox("Downloading of firmwares is disabled....")
                    Exit Sub
                End If
            Next

            Dim dbConnection As MySqlConnection = Nothing
            Try
                Dim cmdMy As New MySqlCommand
                Dim dr As MySqlDataReader = Nothing
                dbConnection = New MySqlConnection(ConnectionString)
                Cursor.Current = Cursors.WaitCursor
                dbConnection.Open()

                cmdMy.Connection = dbConnection
                cmdMy.CommandText = "select * from xperiafirmware where device=@device"
                ' The device code is matched in upper case, so "c2105" and "C2105" find the same
                ' rows.
                cmdMy.Parameters.AddWithValue("@device", myDevice.ToUpper)
                dr = cmdMy.ExecuteReader()
                ' The grid is cleared first, so a device with no firmware rows opens the dialog
                ' with an empty grid.
                frmFirmware.dataFirmware.Rows.Clear()
                If dr.HasRows Then
                    Dim i As Integer = 0
                    Do While dr.Read = True
                        i = i + 1
                        ' i counts the rows read, so row i - 1 is the row just added; the first
                        ' row read fills row 0.
                        frmFirmware.dataFirmware.Rows.Add()
                        frmFirmware.dataFirmware.Rows(i - 1).Cells("myversion").Value = dr.Item("version").ToString
                        frmFirmware.dataFirmware.Rows(i - 1).Cells("mydesc").Value = dr.Item("description").ToString
                        frmFirmware.dataFirmware.Rows(i - 1).Cells("mylink").Value = dr.Item("link").ToString
                        ' The stored useradded text must convert with CBool, such as "True" or
                        ' "1"; any other text throws and ends in the connection error message.
                        frmFirmware.dataFirmware.Rows(i - 1).Cells("useradded").Value = CBool(dr.Item("useradded").ToString)
                        frmFirmware.dataFirmware.Rows(i - 1).Cells("username").Value = dr.Item("nick").ToString
                    Loop
                    i = 0
                End If
                frmFirmware.dataFirmware.Columns("useradded").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' The connection is closed before the modal dialog, so it is not held open while
                ' the user looks at the list.
                dbConnection.Close()
                Cursor.Current = Cursors.Default
                frmFirmware.ShowDialog()
            Catch ex As Exception
                MsgBox("Error while connecting to the database...", MsgBoxStyle.Critical)
            Finally
                ' Runs on both paths; closing an already closed MySqlConnection does not throw.
                If dbConnection IsNot Nothing Then dbConnection.Close()
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Inserts one usage row per check into xperiastatistik. smallcounter is the number of
    ''' favourites checked; 0 means all rows were checked and leaves partialscan out. Every error is
    ''' swallowed, so statistics never stop a check.
    ''' </summary>
    Private Sub writestatistics(ByVal myDevice As String, Optional ByVal smallcounter As Integer = 0)
        Try
            Dim s As String
            For Each s In My.Application.CommandLineArgs
                ' A NOSTAT command-line argument skips the insert entirely.
                If s.ToUpper = "NOSTAT" Then
                    Exit Sub
                End If
            Next
            Dim cmdMy As New MySqlCommand
            Dim dbConnection As New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            dbConnection.Open()

            cmdMy.Connection = dbConnection
            cmdMy.CommandText = "insert xperiastatistik set date=@date,time=@time,device=@device, version=@version"
            ' The optional columns are appended to the SQL and bound below under the same
            ' conditions, so each placeholder always has a parameter.
            If smallcounter > 0 Then cmdMy.CommandText &= ", partialscan=@partialscan"
            If addostostats > 0 Then cmdMy.CommandText &= ", os=@os"
            ' Date and time are both bound to the current UTC moment; the column types decide
            ' which part each one keeps.
            cmdMy.Parameters.AddWithValue("@date", Date.UtcNow)
            cmdMy.Parameters.AddWithValue("@time", Date.UtcNow)
            cmdMy.Parameters.AddWithValue("@device", myDevice)
            cmdMy.Parameters.AddWithValue("@version", My.Application.Info.Version.ToString)
            If smallcounter > 0 Then cmdMy.Parameters.AddWithValue("@partialscan", smallcounter)
            If addostostats > 0 Then cmdMy.Parameters.AddWithValue("@os", My.Computer.Info.OSFullName & "/" & My.Computer.Info.OSVersion)
            cmdMy.ExecuteNonQuery()
            dbConnection.Close()
            Cursor.Current = Cursors.Default
        Catch ex As Exception

        End Try
    End Sub
    'fill the listbox in the GUI
    Private Sub fillList(ByVal device As String)
        Dim favourites As New Collection
        Dim favourite As Boolean = False
        ' getFavourite may return Nothing, which the loop below checks for, so a missing
        ' favourites store just marks no row.
        favourites = getFavourite()

        For Each d In deviceCollection
            Dim devicename As String
            Dim mydevice As dataFile = Nothing
            mydevice = d
            ' The device code is the text before the first space of the description, for example
            ' "C2105 (Xperia L)" gives "C2105". A description without a space throws here.
            devicename = mydevice.description.Substring(0, mydevice.description.IndexOf(" "))
            If devicename.ToUpper = device.ToUpper Then
                ' The matching file becomes currDevice, whose url the check uses for every row of
                ' this device.
                currDevice = mydevice
                lstFirmware.Items.Clear()
                For Each item As String In currDevice.data
                    Dim myString() As String = Nothing
                    ' Each CSV data line is split on ";": field 0 is the country, 1 the branding,
                    ' 2 the customization number. A line with fewer than three fields throws.
                    myString = item.Split(";")
                    favourite = False
                    If Not favourites Is Nothing Then
                        For Each f In favourites
                            ' Favourites are keyed by the customization number, the same value
                            ' MytextToolStripMenuItem_Click writes to fav.xml.
                            If f = myString(2) Then
                                favourite = True
                            End If
                        Next

                    End If
                    Dim listitem As System.Windows.Forms.ListViewItem
                    If favourite Then
                        ' Image 0 marks a favourite; cmdCheck_Click and the favourite toggle test
                        ' ImageIndex = 0.
                        listitem = New ListViewItem(myString(0), 0)
                    Else
                        listitem = New ListViewItem(myString(0))
                    End If
                    listitem.SubItems.Add(myString(1))
                    listitem.SubItems.Add(myString(2))
                    ' The same sub-items as fillListDB (version, build, ID, url), so cmdCheck_Click
                    ' can copy them; a CSV row has no ID, and its url is the file's check URL.
                    listitem.SubItems.Add("")
                    listitem.SubItems.Add("")
                    listitem.SubItems.Add("")
                    ' Sub-item 6 carries the file's URL, which the worker downloads as is or with
                    ' the customization number appended.
                    listitem.SubItems.Add(currDevice.url)
                    lstFirmware.Items.Add(listitem)
                    listitem = Nothing
                    myString = Nothing
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Database counterpart of fillList: lists the active xperiadata rows of one device, sets
    ''' currDevice from the device record, and shows picXDA only when an xperiaxdalink row exists
    ''' for the device.
    ''' </summary>
    Private Sub fillListDB(ByVal mydevice As String)
        Dim favourites As New Collection
        Dim favourite As Boolean = False
        favourites = getFavourite()
        lstFirmware.Items.Clear()


        Dim cmdMy As New MySqlCommand
        Dim dr As MySqlDataReader = Nothing

        Dim s As String = ""
        Dim smi As String = ""
        ' currDevice is cleared so its fields come only from this device's query below.
        currDevice = Nothing


        Dim dbConnection As New MySqlConnection(ConnectionString)
        Cursor.Current = Cursors.WaitCursor
        dbConnection.Open()
        cmdMy.Connection = dbConnection
        ' Joins every lookup table so each row carries readable country and branding names and its
        ' check URL; rows with active = 0, which updateError sets after long failure runs, are
        ' left out.
        cmdMy.CommandText = "select xperiadata.ID,xperiadata.active, xperiacountry.country, xperiabranding.branding,xperiadata.custnr, xperiaurl.url, xperiadevice.fullname, xperiadevice.device from xperiadata inner join xperiacountry on xperiacountry.ID=xperiadata.country inner join xperiabranding on xperiabranding.ID=xperiadata.branding inner join xperiadevice on xperiadevice.ID=xperiadata.device inner join xperiaurl on xperiaurl.ID=xperiadata.url where (xperiadevice.device=@device AND xperiadata.active=1)"
        cmdMy.Parameters.AddWithValue("@device", mydevice)
        dr = cmdMy.ExecuteReader()

        If dr.HasRows Then
            Dim i As Integer = 0
            Do While dr.Read = True
                'add values to control
                Dim isFavourite As Boolean = False
                If Not favourites Is Nothing Then
                    For Each f In favourites
                        ' A row is a favourite when its custnr equals any stored favourite.
                        If f = dr.Item("custnr").ToString Then
                            isFavourite = True
                        End If
                    Next
                End If
                Dim listitem As System.Windows.Forms.ListViewItem
                If isFavourite Then
                    listitem = New ListViewItem(dr.Item("country").ToString, 0)
                Else
                    listitem = New ListViewItem(dr.Item("country").ToString)
                End If
                ' The sub-item order (branding, custnr, version, build, ID, url) must match what
                ' cmdCheck_Click copies into BGInfoInfo.
                listitem.SubItems.Add(dr.Item("branding").ToString)
                listitem.SubItems.Add(dr.Item("custnr").ToString)
                listitem.SubItems.Add("")
                listitem.SubItems.Add("")
                listitem.SubItems.Add(dr.Item("ID").ToString)
                listitem.SubItems.Add(dr.Item("url").ToString)
                lstFirmware.Items.Add(listitem)
                listitem = Nothing

                ' Only a URL that ends in "CDFID=" in any letter case is stored on currDevice; the
                ' description and device code are overwritten on each row, so the last row's
                ' values remain.
                If dr.Item("url").ToString.ToUpper.EndsWith("CDFID=") Then
                    currDevice.url = dr.Item("url").ToString
                End If
                currDevice.description = dr.Item("fullname").ToString
                currDevice.deviceid = dr.Item("device").ToString
            Loop
        Else
            ' A device with no active rows still gets its description and code from xperiadevice,
            ' with an empty URL, so the rest of the form can show it.
            dr.Close()
            cmdMy.CommandText = "select * from xperiadevice where device =@device"
            dr = cmdMy.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                currDevice.url = ""
                currDevice.description = dr.Item("fullname").ToString
                currDevice.deviceid = dr.Item("device").ToString
            End If
        End If
        Try
            dr.Close()
            cmdMy.CommandText = "select * from xperiadevice where device =@device"
            ' ExecuteScalar returns the first column of the first xperiadevice row matching
            ' @device, and that number is taken as the device's ID for the link lookup.
            Dim myDeviceid As Integer = cmdMy.ExecuteScalar
            ' The ID is an Integer, so joining it into the SQL text gives plain digits.
            cmdMy.CommandText = "select * from xperiaxdalink where device =" & myDeviceid.ToString
            dr = cmdMy.ExecuteReader
            ' Read is called before HasRows is tested, so on a link row the reader already sits on
            ' it when "link" is read. Any error here leaves picXDA as it was.
            dr.Read()
            If dr.HasRows Then
                picXDA.Visible = True
                XDALink = dr.Item("link").ToString
                tpTooltip.SetToolTip(picXDA, XDALink)
            Else
                picXDA.Visible = False
            End If
        Catch ex As Exception

        End Try

        Try
            dbConnection.Close()
            Cursor.Current = Cursors.Default
        Catch ex As Exception

        End Try
    End Sub


    'initialize 
    Private Sub initialize()
        Dim cmdMy As New MySqlCommand
        Dim dr As MySqlDataReader = Nothing
        Me.Text = "Xperia Update Checker by Norsaza / Version " & My.Application.Info.Version.ToString
        'read the settings from ini-file or registry
        getSettings()
        'do a check from cmdline arguments
        For Each arg In My.Application.CommandLineArgs
            ' Admin mode must be known before the flags below, because it keeps cmdAddcust
            ' visible.
            If arg.ToUpper() = "ADMIN" Then
                adminmode = True
            End If
        Next
        'check the version of the library that has the devices and the links. if the online version is higher we download it
        If dataonline = 0 Then

            ' For file-based data the newer data files are fetched before the *.csv files are read
            ' below.
            checkfordataUpdates()
        End If
        'disable the favourite button. no annoying messages someone is clicking on it to test it
        If disableFavButton <> 0 Then
            cmdFav.Enabled = False
        End If
        'disable all buttons
        If disableAllButton <> 0 Then
            cmdCheck.Enabled = False
        End If
        'show or hide the favourite button
        If showfavbutton = 0 Then
            cmdFav.Visible = False
        End If
        'show or hide the add customization number
        If showaddcustbutton = 0 And Not adminmode Then
            ' Admin mode overrides the setting that hides this button.
            cmdAddcust.Visible = False
        End If
        'hide or show the debug menu (ugly dev-tool)
        If debug = 0 Then
            DebugToolStripMenuItem.Visible = False
        End If
        'show LOGO!!
        If showLogo = 1 Then
            PictureBox1.Visible = True
        End If
        'show statistics
        If showstats = 1 Then
            StatisticToolStripMenuItem1.Visible = True
        End If

        If showtoolsmenu = 1 Then
            ToolsToolStripMenuItem.Visible = True
        End If


        ' dataonline picks the data source for the device combo: CSV files when it is 0, the
        ' xperiadevice table otherwise.
        If dataonline = 0 Then
            deviceCollection = New Collection
            currDevice = New dataFile
            ' CurDir is the working directory, so the CSV files are looked up where the program
            ' was started, not where it is installed.
            Dim files As String() = System.IO.Directory.GetFiles(CurDir(), "*.csv")
            cmbDevice.Items.Clear()
            For Each file As String In files
                Dim mydevice As dataFile
                mydevice = readFile(file)

                ' The combo shows each file's description, whose text up to the first space
                ' cmbDevice_SelectedIndexChanged takes as the device code.
                cmbDevice.Items.Add(mydevice.description)
                deviceCollection.Add(mydevice)
            Next
        Else
            cmbDevice.Items.Clear()
            Dim dbConnection As New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            dbConnection.Open()
            cmdMy.Connection = dbConnection
            cmdMy.CommandText = "select * from xperiadevice"
            dr = cmdMy.ExecuteReader()
            If dr.HasRows Then
                Do While dr.Read = True
                    ' Entries are built as "device (fullname)", so the code before the first space
                    ' is the value fillListDB queries with.
                    cmbDevice.Items.Add(dr.Item("device").ToString & " (" & dr.Item("fullname").ToString & ")")
                Loop
            End If
            dbConnection.Close()

        End If
        Try
            Try
                ' The last chosen device is restored from the registry; if none is stored or
                ' reading fails, the fixed default entry is used.
                Dim lastdevice As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\XUC", "lastdevice", Nothing)
                If lastdevice Is Nothing Then
                    cmbDevice.Text = "C2105 (Xperia L)"
                Else
                    cmbDevice.Text = lastdevice
                End If
            Catch ex As Exception
                cmbDevice.Text = "C2105 (Xperia L)"
            End Try
        Catch ex As Exception

        End Try

        'check if newer version is available
        checkforProgramUpdates()
    End Sub

    ''' <summary>
    ''' Closes the SSH session opened in frmMain_Load.
    ''' </summary>
    Private Sub frmMain_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If Not sshClient Is Nothing Then
            sshClient.Disconnect()
        End If
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The context menu is created with the form, so it is released when the form closes.
        myMenu.Dispose()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' frmMombi is shown while loading and disposed once initialize and readToolsMenu are done;
        ' DoEvents lets it paint before the blocking work starts.
        frmMombi.Show()
        My.Application.DoEvents()
        Dim s As New StringObfuscate
        Dim myCon As String
        myCon = s.UnObfuscateString(My.Settings.Anmeldung)
        createConnectionString(myCon)

        ' An empty forward host skips the tunnel. Val turns a non-numeric port into 0.
        If Not Struct_sshServer.forwardhost = "" Then
            ' The local end listens on localhost at localport; the SSH server forwards it to
            ' server at forwardedport. It is set up before initialize and readToolsMenu open
            ' database connections.
            Dim fw As New ForwardedPortLocal("localhost", Struct_sshServer.localport, Struct_sshServer.server, Struct_sshServer.forwardedport)
            SSHConnect(sshClient, fw, Struct_sshServer.server, Val(Struct_sshServer.sshPort), Struct_sshServer.forwardhost, Struct_sshServer.localport)
        End If


        ' initialize fills the device list and reads the settings flags that the disableprogram
        ' and adminmode checks below use.
        initialize()
        readToolsMenu()
        frmMombi.Dispose()

        ' A nonzero disableprogram shows a message, opens the forum page and ends the process with
        ' End, so no later code runs.
        If disableprogram <> 0 Then
            Dim myMessage As String = "Sorry, but this tool is disabled by the developer." & vbCrLf
            myMessage &= "Check out the thread on XDA, maybe there is some information..."
            MsgBox(myMessage, MsgBoxStyle.Exclamation)
            Process.Start("http://forum.xda-developers.com/showthread.php?t=2608983")
            End
        End If
        ' The data fill button and CSV import menu entry are shown only in admin mode.
        If adminmode Then
            cmdfilldata.Visible = True
        Else
            cmdfilldata.Visible = False
        End If
        If adminmode Then
            CSVImportToolStripMenuItem.Visible = True
        Else
            CSVImportToolStripMenuItem.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Handles both cmdCheck and cmdFav; sender.name decides between checking all rows and checking
    ''' only the favourites. After the limits below pass, it snapshots the rows and starts
    ''' BackgroundWorker1, and BackgroundWorker1_RunWorkerCompleted re-enables the controls.
    ''' </summary>
    Private Sub cmdCheck_Click(sender As System.Object, e As System.EventArgs) Handles cmdCheck.Click, cmdFav.Click

        Dim cmdMy As New MySqlCommand
        Dim dr As MySqlDataReader = Nothing
        Dim allOK As Boolean = True
        Dim favfirmware As Integer = 0
        Dim myError As Boolean = False
        Dim Message2 As String = ""

        Dim mystring As String = ""
        Dim mystringwin As String = ""

        Dim devicev As String = ""

        'do we want to check only the favourites?
        If sender.name = "cmdFav" Then

            ' Favourites are counted only for cmdFav, so favfirmware stays 0 for a full check and
            ' is later passed to writestatistics as the partial-scan count.
            For Each li As ListViewItem In lstFirmware.Items
                If li.ImageIndex = 0 Then
                    favfirmware = favfirmware + 1
                End If
            Next

            'no favourites found, we should inform the user!
            If favfirmware = 0 Then
                Dim mymessage As String
                mymessage = "No favourites has been set. " & vbCr
                mymessage &= "Please use your right mouse button and choose your favourite firmwares." & vbCr
                MsgBox(mymessage, MsgBoxStyle.Information)
                Exit Sub
            End If
        End If
        ' check if we want to show this message
        If showcheckallwarning Then
            ' A full check asks for confirmation when showcheckallwarning is set; answering No
            ' stops before anything is written.
            If sender.name <> "cmdFav" And favfirmware = 0 Then
                'if not we just exit, otherwise we check all firmwares
                Dim mymessage As String

                mymessage = "Thank you for using the XperiaUpdateChecker" & vbCr & vbCr
                mymessage &= "The amount of users of this tool increases every day." & vbCr
                mymessage &= "And with every user the traffic on Sony's update-servers is getting more and more." & vbCr & vbCr
                mymessage &= "Please be kind and set your favourites (right-click, set favourite) and only check them." & vbCr
                mymessage &= "Then we can continue to use this service in the future." & vbCr
                mymessage &= "Thank you!" & vbCr & vbCr
                mymessage &= "Are you really sure, that you want to check all updates instead of your favourites" & vbCr


                Dim result As MsgBoxResult = MsgBox(mymessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                If result = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

        End If


        ' Admin mode clears the waiting time between checks.
        If adminmode Then minutestorecheck = 0
        If isNewVersion("1.3.7.0", My.Application.Info.Version.ToString) Then If dataonline Then minutestorecheck = 0

        Try
            ' A nonzero minutestorecheck enforces a wait since the last check stored in the
            ' registry; an unreadable stored date is swallowed and the check goes ahead.
            If minutestorecheck Then
                Dim lastcheck As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\XUC", "lastcheck", Nothing)
                If Not lastcheck = "" Then
                    Dim lastcheckdate As DateTime = Convert.ToDateTime(lastcheck)
                    Dim myinterval As TimeSpan = Now - lastcheckdate
                    If myinterval.TotalMinutes < minutestorecheck Then

                        Dim mymessage As String = ""
                        mymessage &= "Checking is only allowed every " & minutestorecheck.ToString & " minutes!" & vbCrLf
                        ' Example: a 10 minute limit with 3.4 minutes passed gives 6.6, and Fix
                        ' shows "6 minutes left".
                        mymessage &= "There are " & Fix(minutestorecheck - myinterval.TotalMinutes).ToString & " minutes left..."
                        MsgBox(mymessage, MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        Try
            ' The time is stored before the check starts, so a check that fails still starts the
            ' wait for the next one.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\XUC", "lastcheck", Now)
        Catch ex As Exception

        End Try
        Dim dbConnection As New MySqlConnection(ConnectionString)
        Cursor.Current = Cursors.WaitCursor
        dbConnection.Open()
        cmdMy.Connection = dbConnection


        ' Written once per check, before the worker starts; favfirmware is 0 for a full check.
        writestatistics(Device, favfirmware)

        Dim xmlDoc As New Xml.XmlDocument
        Cursor.Current = Cursors.WaitCursor
        ProgressBar1.Visible = True
        Dim gesamt As Long = 0
        Dim smaller As Long = 0
        Dim mycount As Integer = 0

        ' Snapshot of the list rows, taken on the UI thread so the worker never reads controls.
        ' lvitem holds the row the result is written back to, so a sort during the check moves no
        ' result. The device combo and check buttons are disabled below, so the list is not refilled.
        BGInfoCollection = New Collection
        ' A full check copies every row; a favourites check copies only rows showing image 0.
        If sender.name <> "cmdFav" Then
            For Each li As ListViewItem In lstFirmware.Items
                Dim myInfo As New BGInfoInfo
                myInfo.country = li.Text
                myInfo.branding = li.SubItems(1).Text
                myInfo.custnr = li.SubItems(2).Text
                myInfo.version = li.SubItems(3).Text
                myInfo.build = li.SubItems(4).Text
                myInfo.id = li.SubItems(5).Text
                myInfo.url = li.SubItems(6).Text
                ' The sub-items follow the column order set in fillListDB.
                myInfo.lvitem = li
                BGInfoCollection.Add(myInfo)
                myInfo = Nothing
            Next
        Else
            For Each li As ListViewItem In lstFirmware.Items

                If li.ImageIndex = 0 Then
                    Dim myInfo As New BGInfoInfo
                    myInfo.country = li.Text
                    myInfo.branding = li.SubItems(1).Text
                    myInfo.custnr = li.SubItems(2).Text
                    myInfo.version = li.SubItems(3).Text
                    myInfo.build = li.SubItems(4).Text
                    myInfo.id = li.SubItems(5).Text
                    myInfo.url = li.SubItems(6).Text
                    myInfo.lvitem = li
                    BGInfoCollection.Add(myInfo)
                    myInfo = Nothing
                End If

            Next
        End If

        dbConnection.Close()
        ' These controls stay disabled until BackgroundWorker1_RunWorkerCompleted, which keeps the
        ' list from being refilled or a second worker run from starting while BGInfoCollection is
        ' in use.
        cmbDevice.Enabled = False
        cmdCheck.Enabled = False
        cmdFav.Enabled = False
        My.Application.DoEvents()

        ' Returns at once; the rows are checked in BackgroundWorker1_DoWork on a worker thread.
        BackgroundWorker1.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Stores a successful check result on one xperiadata row so other users can reuse it for a
    ''' while. Empty optional values leave their column unchanged, and lasterror is always cleared.
    ''' </summary>
    Private Sub updateData(ByVal s As MySqlConnection, ByVal id As String, Optional ByVal lastcheck As String = "", Optional ByVal lastversion As String = "", Optional ByVal lastbuild As String = "")
        Dim cmdMy As New MySqlCommand
        Dim dr As MySqlDataReader = Nothing
        cmdMy.Connection = s
        Dim myDate As Date
        'We update the xperiadata, so that the next user that is checking this gets an actual version, also this should speed up everything ;-)
        Dim sSQL As String
        'UPDATE LAST CHECK
        If Not lastcheck = "" Then
            'read systemdate from server, so everyone has the same querylimits
            sSQL = "select UTC_TIMESTAMP()"
            ' The stamp comes from the database server's UTC clock, not from the lastcheck
            ' argument, so every client compares the same time base in BackgroundWorker1_DoWork.
            cmdMy.CommandText = sSQL
            cmdMy.ExecuteNonQuery()
            dr = cmdMy.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                myDate = CDate(dr.Item(0).ToString)
            End If
            dr.Close()
            sSQL = "update xperiadata set lastcheck=@lastcheck where ID = @id"
            cmdMy.Parameters.Clear()
            ' If the query returned no row, myDate keeps its default value.
            cmdMy.Parameters.AddWithValue("@lastcheck", myDate)
            cmdMy.Parameters.AddWithValue("@id", id)
            cmdMy.CommandText = sSQL
            cmdMy.ExecuteNonQuery()
        End If
        'UPDATE LAST VERSION
        If Not lastversion = "" Then
            ' Each column gets its own UPDATE, with the parameters cleared in between so no
            ' placeholder is left over from the previous statement.
            sSQL = "update xperiadata set lastversion=@lastversion where ID = @id"
            cmdMy.Parameters.Clear()
            cmdMy.Parameters.AddWithValue("@lastversion", lastversion)
            cmdMy.Parameters.AddWithValue("@id", id)
            cmdMy.CommandText = sSQL
            cmdMy.ExecuteNonQuery()
        End If
        'UPDATE LAST BUILD
        If Not lastbuild = "" Then
            sSQL = "update xperiadata set custbuild=@custbuild where ID = @id"
            cmdMy.Parameters.Clear()
            cmdMy.Parameters.AddWithValue("@custbuild", lastbuild)
            cmdMy.Parameters.AddWithValue("@id", id)
            cmdMy.CommandText = sSQL
            cmdMy.ExecuteNonQuery()
        End If
        'reset the errorflag

        sSQL = "update xperiadata set lasterror=@lasterror where ID = @id"
        cmdMy.Parameters.Clear()
        ' Binding Nothing sets lasterror to NULL, which starts a new failure run the next time
        ' updateError is called.
        cmdMy.Parameters.AddWithValue("@lasterror", Nothing)
        cmdMy.Parameters.AddWithValue("@id", id)
        cmdMy.CommandText = sSQL
        cmdMy.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Records a failed check on one xperiadata row. lasterror holds the start of the current run
    ''' of failures, and once a run is older than maximumerrordays the row is set inactive, so
    ''' fillListDB stops listing it. Every error is swallowed.
    ''' </summary>
    Private Sub updateError(ByVal s As MySqlConnection, ByVal id As String)
        Dim cmdMy As New MySqlCommand
        Dim dr As MySqlDataReader = Nothing
        cmdMy.Connection = s
        Dim myError As String = ""

        Try
            Dim sql As String = "select * from xperiadata where ID=@id"
            cmdMy.CommandText = sql
            cmdMy.Parameters.AddWithValue("@id", id)
            dr = cmdMy.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' With maximumerrordays at 0 or below, myError stays empty, so lasterror is
                ' overwritten on each failure and the row is never deactivated.
                If maximumerrordays > 0 Then
                    Try
                        ' A NULL lasterror makes GetString throw; the catch closes the reader and
                        ' myError stays empty, so the first failure of a run is recorded below.
                        myError = dr.GetString("lasterror")
                        dr.Close()
                        Dim mydate1 As DateTime
                        Dim myinterval As TimeSpan
                        Dim mydate2 As DateTime = Convert.ToDateTime(myError)
                        mydate1 = Date.UtcNow
                        myinterval = mydate1 - mydate2
                        ' Example: with maximumerrordays 7, a run that began 8.2 days ago gives
                        ' 8.2 > 7 and sets active to 0; at 6.9 days the row stays active.
                        If myinterval.TotalDays > maximumerrordays Then
                            sql = "update xperiadata set active=@active where ID = @id"
                            cmdMy.Parameters.Clear()
                            cmdMy.Parameters.AddWithValue("@active", 0)
                            cmdMy.Parameters.AddWithValue("@id", id)
                            cmdMy.CommandText = sql
                            cmdMy.ExecuteNonQuery()
                        End If
                    Catch ex As Exception
                        dr.Close()
                    End Try

                End If
                ' Only the first failure of a run sets lasterror, so its date marks when the run
                ' began.
                If myError = "" Then
                    dr.Close()
                    sql = "update xperiadata set lasterror=@lasterror where ID = @id"
                    cmdMy.Parameters.Clear()
                    cmdMy.Parameters.AddWithValue("@lasterror", Date.UtcNow)
                    cmdMy.Parameters.AddWithValue("@id", id)
                    cmdMy.CommandText = sql
                    cmdMy.ExecuteNonQuery()
                End If

            End If
        Catch ex As Exception

        End Try
        dr.Close()

    End Sub

    Private Sub cmbDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        Try
            ' Example: "C2105 (Xperia L)" gives "C2105". Any error here, including text without a
            ' space, is shown, and the list is left as it was.
            Device = cmbDevice.Text.Substring(0, cmbDevice.Text.IndexOf(" "))
            ' The same data source choice as initialize decides which list filler runs.
            If dataonline = 0 Then
                fillList(Device)
            Else
                fillListDB(Device)
            End If

            Try
                ' The device is saved only after its list filled without error, so a broken entry
                ' is not restored next time.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\XUC", "lastdevice", cmbDevice.Text)
            Catch ex As Exception

            End Try
        Catch ex As Exception
            Dim mymessage As String = "There was an error reading the device." & vbCr & "Selected device: " & cmbDevice.Text
            MsgBox(mymessage, MsgBoxStyle.Critical)
        End Try


    End Sub

    ''' <summary>
    ''' Has no Handles clause; the handler wired to lstFirmware.ColumnClick is
    ''' lstFirmware_ColumnClick1, which also saves the sort to the registry.
    ''' </summary>
    Private Sub lstFirmware_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        ' Bestimmen, ob auf die angeklickte Spalte geklickt wurde.
        If (e.Column = lvwColumnSorter.SortColumn) Then
            ' Bestimmen, welche Sortierreihenfolge verwendet wird. 
            If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Anzuzeigendes Element auf die neue Spalte setzen, die nach dem Klick in der
            ' ListView-Steuerelement sortiert werden soll. 
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Die ListView-Steuerelement weitergeben, um eine vorhandene Sortieroperation auszuführen
        ' es basiert auf den aktuellen ListView-Sortiereinstellungen. 
        Me.lstFirmware.Sort()
    End Sub


    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        ' Uses the device code last set by cmbDevice_SelectedIndexChanged.
        checkfirmware(Device)
    End Sub

    Private Sub CreditsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreditsToolStripMenuItem.Click
        showCredits()
    End Sub

    Private Sub WhatsNewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WhatsNewToolStripMenuItem.Click
        showWhatsnew()
    End Sub

    Private Sub MytextToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MytextToolStripMenuItem.Click
        Dim li As New ListViewItem
        Dim node As XmlNode
        Dim xmlDoc As New Xml.XmlDocument
        Dim colNode As New Collection
        Dim nodelist As XmlNodeList
        If lstFirmware.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        li = lstFirmware.SelectedItems(0)
        'Set the Favourite
        If li.ImageIndex = 0 Then
            ' Removing a favourite clears the icon first, so the row loses its mark even when
            ' fav.xml is missing or cannot be written.
            li.ImageIndex = -1
            Try


                If System.IO.File.Exists("fav.xml") = False Then
                    Exit Sub
                End If

                xmlDoc.Load("fav.xml")
                ' Matching nodes are collected in colNode first and removed afterwards, because
                ' GetElementsByTagName returns a live list and removing during the loop would skip
                ' entries.
                nodelist = xmlDoc.GetElementsByTagName("device")

                For Each nodeitem As XmlNode In nodelist
                    Dim attrDevice As XmlAttribute = nodeitem.Attributes("device")
                    Dim attrCust As XmlAttribute = nodeitem.Attributes("cust")

                    If attrDevice.Value = Device And attrCust.Value = li.SubItems(2).Text Then
                        colNode.Add(nodeitem)
                    End If
                Next
                Dim root As XmlNode = xmlDoc.SelectSingleNode("favourites")

                ' All entries with the same device and cust are removed, including duplicates.
                For Each newNode As XmlNode In colNode
                    root.RemoveChild(newNode)
                Next
                xmlDoc.Save("fav.xml")
                xmlDoc = Nothing
                nodelist = Nothing
            Catch ex As Exception

            End Try

        Else
            ' Adding sets the icon and appends an entry without looking for an existing one, so
            ' repeated toggles can store duplicates.
            li.ImageIndex = 0
            If System.IO.File.Exists("fav.xml") = False Then
                ' A new fav.xml gets a UTF-8 declaration and an empty favourites root before the
                ' first entry.
                Dim xmlnew As XmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
                xmlDoc.InsertBefore(xmlnew, xmlDoc.DocumentElement)
                node = xmlDoc.CreateElement("favourites")
                xmlDoc.AppendChild(node)
            Else
                xmlDoc.Load("fav.xml")
                node = xmlDoc.SelectSingleNode("favourites")
            End If
            ' Entries have the form <device device="C2105" cust="…">device</device>, the
            ' attributes the removal branch matches on.
            Dim newDevice As XmlElement = xmlDoc.CreateElement("device")
            newDevice.InnerText = "device"
            Dim attrDevice As XmlAttribute = xmlDoc.CreateAttribute("device")
            Dim attrCust As XmlAttribute = xmlDoc.CreateAttribute("cust")
            attrDevice.Value = Device
            attrCust.Value = li.SubItems(2).Text
            newDevice.Attributes.Append(attrDevice)
            newDevice.Attributes.Append(attrCust)
            node.AppendChild(newDevice)
            xmlDoc.Save("fav.xml")
        End If


    End Sub

    Private Sub GiveFeedbackToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GiveFeedbackToolStripMenuItem.Click
        frmFeedback.ShowDialog()
    End Sub


    Private Sub frmMain_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        startupInfo()
        Try
            ' Restores the sort saved by lstFirmware_ColumnClick1. If no order was ever stored,
            ' ToUpper on Nothing throws and the catch leaves the list unsorted.
            Dim lastsortcol As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\XUC", "lastsortcol", Nothing)
            Dim lastsortorder As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\XUC", "lastsortorder", Nothing)
            lvwColumnSorter.SortColumn = Val(lastsortcol)
            Select Case lastsortorder.ToUpper
                Case "ASCENDING"
                    lvwColumnSorter.Order = SortOrder.Ascending
                Case "DESCENDING"
                    lvwColumnSorter.Order = SortOrder.Descending
                Case "NONE"
                    lvwColumnSorter.Order = SortOrder.None
            End Select

            lstFirmware.Sort()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmdfilldata_Click(sender As System.Object, e As System.EventArgs) Handles cmdfilldata.Click

        fillXperiaData()
    End Sub

    Private Sub cmdAddcust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddcust.Click
        ' The dialog title names the device the number is added to.
        frmaddCustNr.Text = "Add customization number for " & Device
        frmaddCustNr.ShowDialog()
        ' The list is refilled only when the dialog reports a number was added, using the same
        ' data source choice as elsewhere.
        If frmaddCustNr.Added Then
            If dataonline = 0 Then
                fillList(Device)
            Else
                fillListDB(Device)
            End If

        End If
    End Sub

    Private Sub ChangeFontToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ChangeFontToolStripMenuItem.Click
        ChangeFontToolStripMenuItem.Checked = Not ChangeFontToolStripMenuItem.Checked
        If ChangeFontToolStripMenuItem.Checked = True Then
            ' Only the form's direct child controls are visited; each keeps its size in points and
            ' only the face changes.
            For Each c As Control In Me.Controls
                Dim mySizeInPoints As Single = c.Font.SizeInPoints
                Dim myfont As Font = New Font("Tahoma", mySizeInPoints, FontStyle.Regular)
                c.Font = myfont
            Next
        Else
            For Each c As Control In Me.Controls
                Dim mySizeInPoints As Single = c.Font.SizeInPoints
                Dim myfont As Font = New Font("Microsoft Sans Serif", mySizeInPoints, FontStyle.Regular)
                c.Font = myfont
            Next
        End If
    End Sub

    Private Sub lstFirmware_ColumnClick1(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lstFirmware.ColumnClick
        ' Bestimmen, ob auf die angeklickte Spalte geklickt wurde.
        If (e.Column = lvwColumnSorter.SortColumn) Then
            ' Bestimmen, welche Sortierreihenfolge verwendet wird. 
            If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Anzuzeigendes Element auf die neue Spalte setzen, die nach dem Klick in der
            ' ListView-Steuerelement sortiert werden soll. 
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Die ListView-Steuerelement weitergeben, um eine vorhandene Sortieroperation auszuführen
        ' es basiert auf den aktuellen ListView-Sortiereinstellungen. 
        Me.lstFirmware.Sort()
        ' SortColumn is stored as a number and Order as its enum name, the names frmMain_Shown
        ' matches in upper case.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\XUC", "lastsortcol", lvwColumnSorter.SortColumn)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\XUC", "lastsortorder", lvwColumnSorter.Order)

    End Sub

    Private Sub CSVImportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CSVImportToolStripMenuItem.Click
        fillXperiaDataAllen()
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        Process.Start("http://www.xperiablog.net")
    End Sub

    Private Sub AboutToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs)
        frmAbout.ShowDialog()
    End Sub

    Private Sub StatisticToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        frmStatistic.ShowDialog()
    End Sub

    Private Sub picXDA_Click(sender As System.Object, e As System.EventArgs) Handles picXDA.Click
        ' XDALink is empty until fillListDB finds a link row, and then openWebLink does nothing.
        openWebLink(XDALink)
    End Sub

    ''' <summary>
    ''' Opens a link in the default browser only when it parses as an absolute http or https URI;
    ''' anything else, including Nothing, is ignored.
    ''' </summary>
    Private Sub openWebLink(ByVal link As String)
        Dim target As Uri = Nothing
        If Uri.TryCreate(link, UriKind.Absolute, target) AndAlso (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
            Process.Start(target.AbsoluteUri)
        End If
    End Sub


    Private Sub AboutToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripMenuItem2.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub StatisticToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles StatisticToolStripMenuItem1.Click
        frmStatistic.ShowDialog()
    End Sub
    Private Sub menuClick()
        Process.Start(Tag)
    End Sub
    ''' <summary>
    ''' Adds one Tools entry per xperialinks row, with the URL kept in Tag for mnuItem_Clicked. A
    ''' NULL name or URL throws, and the remaining rows are then skipped; the connection is still closed.
    ''' </summary>
    Sub readToolsMenu()
        Dim cmdMy As New MySqlCommand
        Dim dr As MySqlDataReader = Nothing
        Dim dbConnection As MySqlConnection = Nothing
        Try


            dbConnection = New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            dbConnection.Open()
            cmdMy.Connection = dbConnection
            Dim sSQL As String = "select * from xperialinks"
            cmdMy.CommandText = sSQL
            dr = cmdMy.ExecuteReader()

            If dr.HasRows Then


                Do While dr.Read()
                    Dim menuItem As ToolStripMenuItem = New ToolStripMenuItem()
                    menuItem.Text = dr.GetString("linkname")
                    menuItem.Tag = dr.GetString("linkurl")
                    AddHandler menuItem.Click, AddressOf mnuItem_Clicked
                    Me.ToolsToolStripMenuItem.DropDownItems.Add(menuItem)

                Loop

            End If
            dbConnection.Close()
        Catch ex As Exception

        Finally
            If dbConnection IsNot Nothing Then dbConnection.Close()
        End Try

    End Sub

    Private Sub mnuItem_Clicked(sender As Object, e As EventArgs)
        ' The menu item's Tag holds the URL stored by readToolsMenu; a Tag that is not a String
        ' becomes Nothing and opens nothing.
        Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If menuItem IsNot Nothing Then
            openWebLink(TryCast(menuItem.Tag, String))
        End If

    End Sub
    ' #################################################################################################################
    ' BACKGROUNDWORKER HERE
    ' #################################################################################################################
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on the worker thread over the BGInfoCollection snapshot. Each row's version and
        ' build come from the database cache when it is fresh enough, otherwise from the row URL's
        ' XML. Results go back to the list through SetLabelText_ThreadSafe. An error outside the
        ' per-row Try, such as a failed Open, ends the run and reaches RunWorkerCompleted as
        ' e.Error.
        Dim cmdMy As New MySqlCommand
        Dim okToCheck As Boolean

        Dim dr As MySqlDataReader = Nothing
        Dim dbConnection As New MySqlConnection(ConnectionString)
        Cursor.Current = Cursors.WaitCursor
        dbConnection.Open()
        cmdMy.Connection = dbConnection
        Dim xmlDoc As New Xml.XmlDocument
        ' With no resolver, Load fetches no external DTDs or entities named in the downloaded XML.
        xmlDoc.XmlResolver = Nothing
        okToCheck = False
        Dim count As Integer
        Dim myP As Integer

        Dim url As String
        For Each oneItem As BGInfoInfo In BGInfoCollection
            count = count + 1
            ' Example: with 3 rows the progress values are 33, 67 and 100. An empty collection
            ' runs no iteration, so there is no division by zero.
            myP = CInt(100 / BGInfoCollection.Count * count)

            Try
                BackgroundWorker1.ReportProgress(myP)
            Catch ex As Exception

            End Try

            Try
                Dim cust As String

                cust = oneItem.custnr

                ' The two-argument DownloadFile does not overwrite an existing file, so the
                ' previous row's file is deleted first.
                If System.IO.File.Exists("tempfile.xml") Then
                    System.IO.File.Delete("tempfile.xml")
                End If


                ' With database data the row's cached result is checked first; file-based data is
                ' always downloaded.
                If dataonline Then
                    cmdMy.CommandText = "select * from xperiadata where ID =@id"
                    cmdMy.Parameters.Clear()
                    cmdMy.Parameters.AddWithValue("@id", oneItem.id)
                    dr = cmdMy.ExecuteReader()


                    If dr.HasRows Then
                        dr.Read()

                        Dim mystring As String = dr.Item("lastcheck").ToString
                        If Not mystring = "" Then
                            Dim mydate1 As DateTime
                            Dim myinterval As TimeSpan
                            Dim mydate2 As DateTime = Convert.ToDateTime(mystring)
                            mydate1 = Date.UtcNow
                            myinterval = mydate1 - mydate2
                            ' A check younger than minutestocheckitemindata reuses the stored
                            ' lastversion and custbuild instead of downloading. Both times are
                            ' UTC, because lastcheck is written from the server's UTC_TIMESTAMP.
                            If myinterval.TotalMinutes < minutestocheckitemindata Then
                                okToCheck = False
                                oneItem.version = dr.Item("lastversion").ToString
                                oneItem.build = dr.Item("custbuild").ToString
                            Else
                                okToCheck = True
                            End If
                        Else
                            dr.Close()
                            okToCheck = True
                        End If
                    End If
                    dr.Close()
                Else
                    okToCheck = True
                End If


                If okToCheck Then
                    url = oneItem.url
                    ' A URL ending in "&CDFID=" in any letter case takes the customization number
                    ' appended; for "…&cdfId=" and custnr "123" the request ends in "&cdfId=123".
                    ' Other URLs are fetched as they are.
                    If url.ToUpper.EndsWith("&CDFID=") Then
                        My.Computer.Network.DownloadFile(url & cust, "tempfile.xml")
                    Else
                        My.Computer.Network.DownloadFile(url, "tempfile.xml")
                    End If

                    xmlDoc.Load("tempfile.xml")
                    Dim node As XmlNodeList
                    node = xmlDoc.GetElementsByTagName("swVersion")
                    ' A file without swVersion makes node(0) Nothing and throws, which lands in
                    ' the outer catch and marks the row "?".
                    oneItem.version = node(0).InnerText
                    Try
                        node = xmlDoc.GetElementsByTagName("cdfVersion")
                        oneItem.build = node(0).InnerText
                    Catch ex As Exception
                        ' A missing cdfVersion only sets the build to "?", and the version is
                        ' still stored.
                        oneItem.build = "?"
                    End Try
                    If dataonline Then
                        ' Now only needs to be non-empty here; updateData writes the server's UTC
                        ' time instead.
                        updateData(dbConnection, oneItem.id, Now, oneItem.version, oneItem.build)
                    End If
                End If
            Catch myex As Exception
                ' Any failure of this row, including a download or XML error, shows "?" and
                ' records the failure; the loop goes on with the next row.
                oneItem.version = "?"
                updateError(dbConnection, oneItem.id)
            End Try
            ' Runs for every row, cached, downloaded or failed, and writes to the row stored in
            ' lvitem, wherever sorting has moved it.
            SetLabelText_ThreadSafe(lstFirmware, oneItem.lvitem, oneItem.version, oneItem.build)
        Next
        dbConnection.Close()


    End Sub
    ''' <summary>
    ''' Invoke blocks the worker until the UI thread has written the cells. Sub-items 3 and 4 are
    ''' the Version and Build columns of the row, wherever a sort has moved it.
    ''' </summary>
    Private Sub SetLabelText_ThreadSafe(ByVal ListView As System.Windows.Forms.ListView, ByVal item As ListViewItem, ByVal text1 As String, ByVal text2 As String)
        If ListView.InvokeRequired Then
            Dim Delegate_SetLabelText As New SetLabelText_Delegate(AddressOf SetLabelText_ThreadSafe)
            Me.Invoke(Delegate_SetLabelText, New Object() {ListView, item, text1, text2})
        Else
            item.SubItems.Item(3).Text = text1
            item.SubItems.Item(4).Text = text2
        End If
    End Sub
    ''' <summary>
    ''' Same signature as SetLabelText_ThreadSafe, so Invoke can call that method again on the UI
    ''' thread.
    ''' </summary>
    Public Delegate Sub SetLabelText_Delegate(ByVal ListView As System.Windows.Forms.ListView, ByVal item As ListViewItem, ByVal text1 As String, ByVal text2 As String)
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

        ' ProgressChanged is raised on the UI thread, so the bar can be set directly.
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Undoes the disabling done in cmdCheck_Click, whether or not the run ended in an error.
        cmbDevice.Enabled = True
        cmdCheck.Enabled = True
        cmdFav.Enabled = True
        ProgressBar1.Visible = False
        ' A check that stopped on an error is not reported as done.
        If e.Error IsNot Nothing Then
            MsgBox("Error while checking for updates..." & vbCr & e.Error.Message, MsgBoxStyle.Critical)
        Else
            MsgBox("Done!")
        End If

    End Sub


End Class
