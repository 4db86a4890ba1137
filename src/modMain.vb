' Holds the program's shared state and the routines that talk to a MySQL database, which can be
' reached directly or through an SSH tunnel. createConnectionString must run first: it splits a
' °-separated string into the server structures and builds ConnectionString, and every database
' routine here opens its own connection from that string. SSHConnect opens the local port forward
' using the SSH credentials stored there. getSettings copies server-side settings into the
' module's public fields, and the update, credits, what's-new and startup-tip routines each read
' one table and show the result in a modal form. readFile parses local CSV device files into
' dataFile values, and the two fill routines write their lines into the url, device, country,
' branding and data tables.
Imports System.Xml
Imports Renci.SshNet
Imports MySql.Data.MySqlClient

Module modMain
    Public BGInfoCollection As Collection
    ''' <summary>
    ''' Holds dataFile values that fillXperiaData walks; every item must be a dataFile, or the typed
    ''' For Each there fails on the cast.
    ''' </summary>
    Public deviceCollection As Collection
    ''' <summary>
    ''' fillXperiaData sets this to each file in turn, so after it runs it holds the last file it
    ''' processed.
    ''' </summary>
    Public currDevice As dataFile

    ''' <summary>
    ''' Built by createConnectionString and read by every routine that opens a connection, so it
    ''' must be set before any of them runs.
    ''' </summary>
    Public ConnectionString As String
    ''' <summary>
    ''' getFavourite compares this with the device attribute of each fav.xml entry using exact,
    ''' case-sensitive string equality.
    ''' </summary>
    Public Device As String
    Public adminmode As Boolean = False
    Private Server As String = ""
    Private DataBase As String = ""
    Private Login As String = ""
    Private Password As String = ""

    ''' <summary>
    ''' These settings are filled by getSettings. Numeric ones go through Val, so a non-numeric
    ''' stored value becomes 0, and each field keeps 0 or Nothing until a matching row is read.
    ''' </summary>
    Public disableFavButton As Integer
    Public disableAllButton As Integer
    Public maxFavs As Integer
    Public minutestorecheck As Integer
    Public disableprogram As Integer
    Public sendmailiffeedback As Integer
    Public supportmail As String
    Public supportmailserver As String
    Public supportmailpass As String
    Public supportmailusername As String
    Public showcheckallwarning As Integer
    Public dataonline As Integer
    Public minutestocheckitemindata As Integer
    Public showfavbutton As Integer
    Public showaddcustbutton As Integer
    Public debug As Integer
    Public showLogo As Integer
    Public addostostats As Integer
    Public showstats As Integer
    Public showtoolsmenu As Integer
    Public maximumerrordays As Integer

    ''' <summary>
    ''' One parsed device file as produced by readFile: its first line, its second line, the
    ''' remaining lines as Strings in data, and the upper-cased file name without extension.
    ''' </summary>
    Public Structure dataFile
        Public description As String
        Public url As String
        Public data As Collection
        Public deviceid As String
    End Structure

    Public useSSHTunnel As Boolean
    Public sshClient As SshClient

    ''' <summary>
    ''' Filled from fields 1 to 5 of the connection string by createConnectionString; getSettings
    ''' shows its host, database and port when loading fails.
    ''' </summary>
    Public Structure mySQLServer
        Public host As String
        Public database As String
        Public login As String
        Public password As String
        Public port As Integer
    End Structure

    ''' <summary>
    ''' Filled from fields 6 to 11 in tunnel mode. SSHConnect reads only sshlogin and sshpass from
    ''' here and takes host and ports as parameters; localport is set to the same field as
    ''' forwardedport.
    ''' </summary>
    Public Structure sshServer
        Public server As String
        Public sshPort As String
        Public localport As Integer
        Public forwardedport As Integer
        Public forwardhost As String
        Public sshpass As String
        Public sshlogin As String
    End Structure
    Public Structure BGInfoInfo
        Public country As String
        Public branding As String
        Public custnr As String
        Public version As String
        Public build As String
        Public id As String
        Public url As String
        Public lvitem As ListViewItem
    End Structure

    Public Struct_mySqlServer As mySQLServer
    Public Struct_sshServer As sshServer

    ''' <summary>
    ''' Compares each server-side data file row with the local "&lt;device&gt;.csv" in the working
    ''' directory and offers the outdated or missing ones in frmUpdateFiles.
    ''' </summary>
    Public Sub checkfordataUpdates()
        Dim MysqlConn As MySqlConnection
        Dim MysqlCMD As New MySqlCommand
        Dim MysqlRDR As MySqlDataReader = Nothing
        Dim datadate As Date
        Dim mydevice As String = ""
        Dim dataFileName As String = ""
        Dim fileList As New Collection
        Dim active As Boolean
        Dim todelete As Boolean = False
        active = False

        Try
            MysqlConn = New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            MysqlConn.Open()
            MysqlCMD.Connection = MysqlConn
            MysqlCMD.CommandText = "select * from xperiadatafiles"
            MysqlRDR = MysqlCMD.ExecuteReader()
            If MysqlRDR.HasRows Then
                ' Rows are handled one at a time, so a delete request for one device and an update
                ' for another can appear in the same pass.
                While MysqlRDR.Read
                    mydevice = MysqlRDR("device").ToString
                    dataFileName = MysqlRDR("datafile").ToString
                    datadate = CDate(MysqlRDR("date").ToString)
                    active = CBool(MysqlRDR("active"))
                    todelete = CBool(MysqlRDR("todelete"))
                    ' A row marked for deletion removes the local file, ignores any failure such
                    ' as the file not existing, and is never offered for download even if it is
                    ' also active.
                    If todelete Then
                        Try
                            IO.File.Delete(mydevice & ".csv")
                        Catch ex As Exception

                        End Try
                        Continue While
                    End If
                    ' Inactive rows are skipped entirely, so their local files are neither offered
                    ' nor removed.
                    If active Then
                        If IO.File.Exists(mydevice & ".csv") Then
                            ' Formatting to "yyyy-MM-dd" and parsing back drops the time of day,
                            ' so only calendar days are compared: a file written late one evening
                            ' against a row dated the next day is offered, while a file written
                            ' earlier on the row's own day is not.
                            Dim fileDate = CDate(Format(IO.File.GetLastWriteTime(mydevice & ".csv"), "yyyy-MM-dd"))
                            If DateValue(fileDate) < DateValue(datadate) Then
                                fileList.Add(mydevice)
                            End If
                        Else
                            fileList.Add(mydevice)
                        End If
                    End If

                End While

            End If
            MysqlConn.Close()
            Cursor.Current = Cursors.Default
            ' Each collected device is added pre-checked; the dialog opens only when at least one
            ' file needs fetching.
            If fileList.Count > 0 Then
                For Each mydev As String In fileList
                    frmUpdateFiles.CheckedListBox1.Items.Add(mydev, True)
                Next
                frmUpdateFiles.ShowDialog()
            End If

        Catch ex As Exception
        Finally
            ' Runs on every path, including when the dialog was shown; closing an already closed
            ' connection is harmless.
            If MysqlConn IsNot Nothing Then MysqlConn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Reads the update table and, if the server version is newer than the running assembly
    ''' version, shows frmUpdate; a forced update ends the process once the dialog closes.
    ''' </summary>
    Public Sub checkforProgramUpdates()

        Try
            Dim MysqlConn As MySqlConnection
            Dim MysqlCMD As New MySqlCommand
            Dim MysqlRDR As MySqlDataReader = Nothing
            Dim myCurversion As String
            Dim myNewversion As String
            Dim whatsnew As String = ""
            Dim myLink As String
            Dim active As Boolean
            Dim forceupdate As Boolean
            myCurversion = ""
            myNewversion = ""
            myLink = ""
            active = False
            forceupdate = False
            MysqlConn = New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            MysqlConn.Open()
            MysqlCMD.Connection = MysqlConn
            MysqlCMD.CommandText = "select * from xperiacheckerupdates"
            MysqlRDR = MysqlCMD.ExecuteReader()
            If MysqlRDR.HasRows Then
                ' Each row overwrites the previous values, so only the last row returned decides
                ' whether an update is offered; the table order from "select *" is whatever the
                ' server returns.
                While MysqlRDR.Read
                    myCurversion = My.Application.Info.Version.ToString()
                    myNewversion = MysqlRDR("version").ToString
                    whatsnew = MysqlRDR("whatsnew").ToString
                    myLink = MysqlRDR("link").ToString
                    active = CBool(MysqlRDR("active"))
                    forceupdate = CBool(MysqlRDR("forceupdate"))
                End While
                If active Then
                    Dim rs As Integer
                    ' isNewVersion returns 1 or 0, and the If below treats 1 as True; a malformed
                    ' version string throws there and lands in the outer Catch as a connection
                    ' error message.
                    rs = isNewVersion(myCurversion, myNewversion)
                    If rs Then
                        MysqlConn.Close()

                        frmUpdate.Label1.Text = "Update has been found: " & myNewversion
                        frmUpdate.TextBox1.Text = whatsnew
                        frmUpdate.TextBox1.SelectionStart = 1
                        frmUpdate.TextBox1.SelectionLength = 0
                        frmUpdate.updateLink = myLink
                        frmUpdate.Text = "Update"
                        frmUpdate.ShowDialog()
                        If forceupdate Then
                            MsgBox("This is a mandatory update..." & vbNewLine & "Start your engines :-)", MsgBoxStyle.Exclamation)
                            End
                        End If
                    End If
                End If

            End If
            ' The connection may already be closed when an update was offered; the inner Try keeps
            ' a second Close from reaching the outer error message.
            Try
                MysqlConn.Close()
                Cursor.Current = Cursors.Default
            Catch ex As Exception

            End Try
        Catch ex As Exception
            MsgBox("Error while connecting to the database...", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Parses both strings with System.Version and compares them component by component, so
    ''' "1.2.10" counts as newer than "1.2.9" even though a plain string comparison would order them
    ''' the other way. Equal versions return 0; strings that do not parse throw to the caller.
    ''' </summary>
    Public Function isNewVersion(ByVal myold As String, ByVal mynew As String) As Integer
        Dim v1 As New Version(mynew)
        Dim v0 As New Version(myold)
        If v0 < v1 Then
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Fills the shared frmInformation grid from the credits table and shows it modally;
    ''' showWhatsnew reuses the same form with different headers.
    ''' </summary>
    Public Sub showCredits()

        Try
            ' Clearing first keeps leftover rows from the previous use of this form and makes the
            ' counter below line up with the row indices.
            frmInformation.DataGridView1.Rows.Clear()
            frmInformation.lblHeader.Text = "Thank you very much!"
            frmInformation.DataGridView1.Columns(0).HeaderText = "Name"
            frmInformation.DataGridView1.Columns(1).HeaderText = "..."
            Dim MysqlConn As MySqlConnection
            Dim MysqlCMD As New MySqlCommand
            Dim MysqlRDR As MySqlDataReader = Nothing
            Dim name As String

            Dim reason As String

            name = ""
            reason = ""
            MysqlConn = New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            MysqlConn.Open()
            MysqlCMD.Connection = MysqlConn
            MysqlCMD.CommandText = "select * from xperiacredits"
            MysqlRDR = MysqlCMD.ExecuteReader()
            If MysqlRDR.HasRows Then
                Dim ct As Integer = 0
                While MysqlRDR.Read
                    ' ct counts rows added since the clear, so ct - 1 is the index of the row just
                    ' added.
                    ct = ct + 1
                    name = MysqlRDR("name").ToString
                    reason = MysqlRDR("forwhat").ToString
                    frmInformation.DataGridView1.Rows.Add()
                    frmInformation.DataGridView1.Rows(ct - 1).Cells("col1").Value = name
                    frmInformation.DataGridView1.Rows(ct - 1).Cells("col2").Value = reason
                    ' Val returns 0 for an empty or non-numeric value, so only a stored 1 makes
                    ' the whole row bold.
                    If Val(MysqlRDR("bold")) = 1 Then
                        Dim d As New DataGridViewCellStyle
                        d.Font = New System.Drawing.Font(frmInformation.DataGridView1.Font, FontStyle.Bold)
                        frmInformation.DataGridView1.Rows(ct - 1).DefaultCellStyle = d
                    End If
                End While


            End If
            Try
                MysqlConn.Close()
                Cursor.Current = Cursors.Default
            Catch ex As Exception

            End Try

            ' Set after filling so rows grow to fit multi-line reasons before the form appears.
            frmInformation.DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
            frmInformation.ShowDialog()

        Catch ex As Exception
            MsgBox("Error while connecting to the database...", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the version and notes of every active update row in frmInformation, in the order the
    ''' server returns them.
    ''' </summary>
    Public Sub showWhatsnew()

        Try
            frmInformation.DataGridView1.Rows.Clear()
            frmInformation.lblHeader.Text = "Whats new?"
            frmInformation.DataGridView1.Columns(0).HeaderText = "Version"
            frmInformation.DataGridView1.Columns(1).HeaderText = "What's new"
            Dim MysqlConn As MySqlConnection
            Dim MysqlCMD As New MySqlCommand
            Dim MysqlRDR As MySqlDataReader = Nothing
            Dim name As String

            Dim whatsnew As String = ""
            Dim active As Boolean = False
            name = ""

            MysqlConn = New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            MysqlConn.Open()
            MysqlCMD.Connection = MysqlConn
            MysqlCMD.CommandText = "select * from xperiacheckerupdates"
            MysqlRDR = MysqlCMD.ExecuteReader()
            If MysqlRDR.HasRows Then
                Dim ct As Integer = 0
                While MysqlRDR.Read
                    active = CBool(MysqlRDR("active"))
                    ' ct increases only for active rows, so skipped rows leave no gaps and ct - 1
                    ' still points at the row just added.
                    If active Then
                        ct = ct + 1
                        name = MysqlRDR("version").ToString
                        whatsnew = MysqlRDR("whatsnew").ToString
                        frmInformation.DataGridView1.Rows.Add()
                        frmInformation.DataGridView1.Rows(ct - 1).Cells("col1").Value = name
                        frmInformation.DataGridView1.Rows(ct - 1).Cells("col2").Value = whatsnew
                    End If
                End While
            End If
            Try
                MysqlConn.Close()
                Cursor.Current = Cursors.Default
            Catch ex As Exception

            End Try

            frmInformation.DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
            frmInformation.ShowDialog()

        Catch ex As Exception
            MsgBox("Error while connecting to the database...", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the cust values of every fav.xml "device" element whose device attribute equals the
    ''' global Device. It returns Nothing when the file is missing or anything fails while reading,
    ''' and an empty Collection when the file loads but nothing matches; callers must handle both.
    ''' </summary>
    Public Function getFavourite() As Collection
        If Not IO.File.Exists("fav.xml") Then
            Return Nothing
        End If
        Dim XDoc As New XmlDocument
        Dim NodeList1 As XmlNodeList
        Dim TempCollection As New Collection
        Try
            XDoc.Load("fav.xml")
            NodeList1 = XDoc.GetElementsByTagName("device")
            For Each Node As XmlNode In NodeList1
                ' An element without either attribute gives Nothing here, and the resulting
                ' exception is caught below, so one malformed entry makes the whole call return
                ' Nothing.
                Dim attribDev As XmlAttribute = Node.Attributes("device")
                Dim attribcust As XmlAttribute = Node.Attributes("cust")
                If attribDev.Value = Device Then
                    TempCollection.Add(attribcust.Value)
                End If
            Next

            NodeList1 = Nothing
            XDoc = Nothing
            Return TempCollection
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Downloads from a fixed address to a fixed local path using My.Computer.Network; DownloadFile
    ''' throws if the target file already exists or the transfer fails, and nothing here catches
    ''' that.
    ''' </summary>
    Public Sub downLoadUpdate(ByVal source As String)
        My.Computer.Network.DownloadFile("https://downloads.example/s/update", "d:\honk.exe")
    End Sub
    ''' <summary>
    ''' Loads each setting by name into the module globals, one query per name. If a query fails
    ''' part way, the settings read so far are updated and the rest stay unchanged. The message then
    ''' shows host, database and port with the error; login and password are left out. The
    ''' connection is closed either way.
    ''' </summary>
    Public Sub getSettings()
        Dim MysqlConn As MySqlConnection = Nothing

        Try

            Dim MysqlCMD As New MySqlCommand
            Dim MysqlRDR As MySqlDataReader = Nothing
            MysqlConn = New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            MysqlConn.Open()
            MysqlCMD.Connection = MysqlConn
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='disableallbutton'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            ' Read is called before HasRows is tested; when no row matches, Read returns False,
            ' HasRows is False and the field keeps its previous value.
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                disableAllButton = Val(MysqlRDR("setting"))
            End If
            ' Only one reader can be open on a MySQL connection at a time, so each reader is
            ' closed before the next query is run on the same command.
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='disablefavbutton'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                disableFavButton = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='maxfavs'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                maxFavs = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='minutestorecheck'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                minutestorecheck = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='disableprogram'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                disableprogram = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='sendmailiffeedback'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                sendmailiffeedback = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='supportmail'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                ' Text settings are copied with ToString rather than Val, so they keep their exact
                ' stored text.
                supportmail = MysqlRDR("setting").ToString()
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='supportmailserver'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                supportmailserver = MysqlRDR("setting").ToString()
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='supportmailpass'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                supportmailpass = MysqlRDR("setting").ToString()
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='supportmailusername'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                supportmailusername = MysqlRDR("setting").ToString()
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='showcheckallwarning'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                showcheckallwarning = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='dataonline'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                dataonline = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='minutestocheckitemindata'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                minutestocheckitemindata = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='showfavbutton'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                showfavbutton = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='showaddcustbutton'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                showaddcustbutton = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='debug'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                debug = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='showLogo'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                showLogo = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='addostostats'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                addostostats = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='showstats'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                showstats = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='showtoolsmenu'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                showtoolsmenu = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlCMD.CommandText = "select * from xperiasettings where settingname='maximumerrordays'"
            MysqlRDR = MysqlCMD.ExecuteReader()
            MysqlRDR.Read()
            If MysqlRDR.HasRows Then
                maximumerrordays = Val(MysqlRDR("setting"))
            End If
            MysqlRDR.Close()
            MysqlConn.Close()
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Dim msg As String
            msg = ""
            ' Only the fields set by createConnectionString are shown; when the SSH tunnel is in
            ' use the port shown is field 5, not the local port the connection string actually
            ' used.
            msg = msg & "Host: " & Struct_mySqlServer.host & vbNewLine
            msg = msg & "Database: " & Struct_mySqlServer.database & vbNewLine
            msg = msg & "Port: " & Struct_mySqlServer.port.ToString & vbNewLine & vbNewLine
            msg = msg & ex.Message

            MsgBox(msg)
        Finally
            If MysqlConn IsNot Nothing Then MysqlConn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Joins the text of every active startup tip in ID order, each followed by a blank line, and
    ''' shows frmStartuptip only if at least one tip was found.
    ''' </summary>
    Sub startupInfo()

        Try
            Dim MysqlConn As MySqlConnection
            Dim MysqlCMD As New MySqlCommand
            Dim MysqlRDR As MySqlDataReader = Nothing
            Dim tipText As String

            Dim active As Boolean = False
            tipText = ""

            MysqlConn = New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            MysqlConn.Open()
            MysqlCMD.Connection = MysqlConn
            MysqlCMD.CommandText = "select * from xperiastartuptips where xperiastartuptips.active = 1 order by xperiastartuptips.ID"
            MysqlRDR = MysqlCMD.ExecuteReader()
            If MysqlRDR.HasRows Then

                While MysqlRDR.Read
                    tipText = tipText & MysqlRDR("tip").ToString & vbNewLine & vbNewLine
                End While

            End If
            ' Resetting the selection keeps the text box from opening with its whole text
            ' highlighted.
            frmStartuptip.TextBox1.Text = tipText
            frmStartuptip.TextBox1.SelectionStart = 0
            frmStartuptip.TextBox1.SelectionLength = 0
            If tipText <> "" Then
                ' The dialog is modal and the connection is closed only after it is dismissed, so
                ' it stays open while the user reads.
                frmStartuptip.ShowDialog()
            End If
            Try
                MysqlConn.Close()
                Cursor.Current = Cursors.Default
            Catch ex As Exception

            End Try
        Catch ex As Exception
            MsgBox("Error while connecting to the database...", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Imports one user-chosen CSV into the database: each line's country, branding and customer
    ''' number, together with the file's url and device name, become a row in xperiadata, created if
    ''' new or updated if one with the same device and customer number exists.
    ''' </summary>
    Public Sub fillXperiaDataAllen()
        Dim filename As String = ""
        Dim browse As New OpenFileDialog
        browse.Filter = "csv Files (*.csv)|*.csv"
        If browse.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Dir returns an empty string for a path that does not exist, which leaves filename
            ' empty so the Sub returns below; cancelling the dialog also leaves it empty.
            If Dir(browse.FileName) <> "" Then
                filename = browse.FileName
            Else
                filename = ""
            End If
        End If
        If filename = "" Then Exit Sub
        Try
            Dim cmd As New MySqlCommand
            Dim rdr As MySqlDataReader = Nothing
            Dim urlid As Integer = 0
            Dim deviceid As Integer = 0
            Dim countryid As Integer = 0
            Dim brandingid As Integer = 0
            Dim MyDatafile As dataFile
            Dim mySplit() As String
            Dim mDataID As Integer
            Dim MysqlConn As MySqlConnection = New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            MysqlConn.Open()
            cmd.Connection = MysqlConn
            MyDatafile = readFile(filename)
            ' Each data line must have at least three ";"-separated fields, country, branding and
            ' customer number; a shorter line throws, stops the import with the generic error, and
            ' keeps the rows already written, as no transaction is used.
            For Each line As String In MyDatafile.data
                mySplit = Nothing
                mySplit = line.Split(";")
                ' The url and device lookups depend only on the file, so they give the same IDs
                ' for every line; after the first line they always find the row created earlier.
                cmd.CommandText = "select * from xperiaurl where url=@url"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@url", MyDatafile.url)
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    rdr.Read()
                    urlid = CInt(rdr("ID"))
                Else
                    rdr.Close()
                    cmd.CommandText = "insert xperiaurl set url=@url"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@url", MyDatafile.url)
                    cmd.ExecuteNonQuery()
                    ' LAST_INSERT_ID is kept per connection, so it returns the ID of the insert
                    ' just made on this connection. With "from xperiaurl" the query returns that
                    ' same value once per table row, and only the first is read.
                    cmd.CommandText = "SELECT LAST_INSERT_ID() from xperiaurl"
                    rdr = cmd.ExecuteReader
                    rdr.Read()
                    urlid = CInt(rdr(0))

                End If
                rdr.Close()
                'DEVICE
                cmd.CommandText = "select * from xperiadevice where device=@device"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@device", MyDatafile.deviceid)
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    rdr.Read()
                    deviceid = CInt(rdr("ID"))
                Else
                    rdr.Close()
                    cmd.CommandText = "insert xperiadevice set device=@device"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@device", MyDatafile.deviceid)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "SELECT LAST_INSERT_ID() from xperiadevice"
                    rdr = cmd.ExecuteReader
                    rdr.Read()
                    deviceid = CInt(rdr(0))

                End If
                rdr.Close()
                'COUNTRY
                cmd.CommandText = "select * from xperiacountry where country=@country"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@country", mySplit(0).Trim)
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    rdr.Read()
                    countryid = CInt(rdr("ID"))
                Else
                    rdr.Close()
                    cmd.CommandText = "insert xperiacountry set country=@country"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@country", mySplit(0).Trim)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "SELECT LAST_INSERT_ID() from xperiacountry"
                    rdr = cmd.ExecuteReader
                    rdr.Read()
                    countryid = CInt(rdr(0))

                End If
                rdr.Close()
                'BRANDING
                cmd.CommandText = "select * from xperiabranding where branding=@branding"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@branding", mySplit(1).Trim)
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    rdr.Read()
                    brandingid = CInt(rdr("ID"))
                Else
                    rdr.Close()
                    cmd.CommandText = "insert xperiabranding set branding=@branding"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@branding", mySplit(1).Trim)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "SELECT LAST_INSERT_ID() from xperiabranding"
                    rdr = cmd.ExecuteReader
                    rdr.Read()
                    brandingid = CInt(rdr(0))
                End If
                rdr.Close()
                ' The device ID is an Integer turned to text, so it can be placed straight into
                ' the SQL, while the customer number goes in as a parameter.
                cmd.CommandText = "select * from xperiadata where (device =" & deviceid.ToString & " AND custnr=@custnr)"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@custnr", mySplit(2).Trim)
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then

                    rdr.Read()
                    mDataID = Val(rdr("ID").ToString)
                    rdr.Close()
                    ' Rewrites every column of the matched row, so a line whose country, branding
                    ' or url changed moves that customer number to the new IDs.
                    cmd.CommandText = "update xperiadata set device=@device, country=@country, branding=@branding,custnr=@custnr,url=@url where ID=" & mDataID.ToString
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@device", deviceid)
                    cmd.Parameters.AddWithValue("@country", countryid)
                    cmd.Parameters.AddWithValue("@branding", brandingid)
                    cmd.Parameters.AddWithValue("@custnr", mySplit(2).Trim)
                    cmd.Parameters.AddWithValue("@url", urlid)
                    cmd.ExecuteNonQuery()
                Else
                    'NEW ONE
                    rdr.Close()
                    cmd.CommandText = "insert xperiadata set device=@device, country=@country, branding=@branding,custnr=@custnr,url=@url"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@device", deviceid)
                    cmd.Parameters.AddWithValue("@country", countryid)
                    cmd.Parameters.AddWithValue("@branding", brandingid)
                    cmd.Parameters.AddWithValue("@custnr", mySplit(2).Trim)
                    cmd.Parameters.AddWithValue("@url", urlid)
                    cmd.ExecuteNonQuery()
                End If
                ' Closing an already closed reader does nothing, so this is harmless on both
                ' branches.
                rdr.Close()
                mySplit = Nothing
            Next line
            MsgBox("Import done....")
            MysqlConn.Close()
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MsgBox("Error while adding to the database...", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Imports every file in deviceCollection the same way fillXperiaDataAllen imports one file,
    ''' except that existing rows are never changed: a device and customer number pair already in
    ''' xperiadata is skipped, and only missing pairs are inserted.
    ''' </summary>
    Public Sub fillXperiaData()
        Try
            Dim cmd As New MySqlCommand
            Dim rdr As MySqlDataReader = Nothing
            Dim urlid As Integer = 0
            Dim deviceid As Integer = 0
            Dim countryid As Integer = 0
            Dim brandingid As Integer = 0
            Dim MyDatafile As dataFile
            Dim mySplit() As String

            Dim MysqlConn As MySqlConnection = New MySqlConnection(ConnectionString)
            Cursor.Current = Cursors.WaitCursor
            MysqlConn.Open()
            cmd.Connection = MysqlConn
            For Each deviceFile As dataFile In deviceCollection
                MyDatafile = deviceFile
                ' currDevice is a module field, so other code can see which file is being
                ' imported; on success it is left holding the last file.
                currDevice = MyDatafile
                For Each line As String In currDevice.data
                    mySplit = Nothing
                    mySplit = line.Split(";")
                    cmd.CommandText = "select * from xperiaurl where url=@url"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@url", currDevice.url)
                    rdr = cmd.ExecuteReader
                    If rdr.HasRows Then
                        rdr.Read()
                        urlid = CInt(rdr("ID"))
                    Else
                        rdr.Close()
                        cmd.CommandText = "insert xperiaurl set url=@url"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@url", MyDatafile.url)
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "SELECT LAST_INSERT_ID() from xperiaurl"
                        rdr = cmd.ExecuteReader
                        rdr.Read()
                        urlid = CInt(rdr(0))

                    End If
                    rdr.Close()
                    'DEVICE
                    cmd.CommandText = "select * from xperiadevice where device=@device"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@device", currDevice.deviceid)
                    rdr = cmd.ExecuteReader
                    If rdr.HasRows Then
                        rdr.Read()
                        deviceid = CInt(rdr("ID"))
                    Else
                        rdr.Close()
                        cmd.CommandText = "insert xperiadevice set device=@device"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@device", currDevice.deviceid)
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "SELECT LAST_INSERT_ID() from xperiadevice"
                        rdr = cmd.ExecuteReader
                        rdr.Read()
                        deviceid = CInt(rdr(0))

                    End If
                    rdr.Close()
                    'COUNTRY
                    cmd.CommandText = "select * from xperiacountry where country=@country"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@country", mySplit(0).Trim)
                    rdr = cmd.ExecuteReader
                    If rdr.HasRows Then
                        rdr.Read()
                        countryid = CInt(rdr("ID"))
                    Else
                        rdr.Close()
                        cmd.CommandText = "insert xperiacountry set country=@country"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@country", mySplit(0).Trim)
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "SELECT LAST_INSERT_ID() from xperiacountry"
                        rdr = cmd.ExecuteReader
                        rdr.Read()
                        countryid = CInt(rdr(0))

                    End If
                    rdr.Close()
                    'BRANDING
                    cmd.CommandText = "select * from xperiabranding where branding=@branding"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@branding", mySplit(1).Trim)
                    rdr = cmd.ExecuteReader
                    If rdr.HasRows Then
                        rdr.Read()
                        brandingid = CInt(rdr("ID"))
                    Else
                        rdr.Close()
                        cmd.CommandText = "insert xperiabranding set branding=@branding"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@branding", mySplit(1).Trim)
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "SELECT LAST_INSERT_ID() from xperiabranding"
                        rdr = cmd.ExecuteReader
                        rdr.Read()
                        brandingid = CInt(rdr(0))
                    End If
                    rdr.Close()

                    ' Here the device ID is passed as a parameter; the matching row is only tested
                    ' for existence and never read.
                    cmd.CommandText = "select * from xperiadata where (device =@device AND custnr=@custnr)"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@device", deviceid)
                    cmd.Parameters.AddWithValue("@custnr", mySplit(2).Trim)
                    rdr = cmd.ExecuteReader
                    ' The empty True branch is what leaves existing rows untouched; the reader is
                    ' closed after the If on both paths.
                    If rdr.HasRows Then
                    Else

                        'NEW ONE
                        rdr.Close()
                        cmd.CommandText = "insert xperiadata set device=@device, country=@country, branding=@branding,custnr=@custnr,url=@url"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@device", deviceid)
                        cmd.Parameters.AddWithValue("@country", countryid)
                        cmd.Parameters.AddWithValue("@branding", brandingid)
                        cmd.Parameters.AddWithValue("@custnr", mySplit(2).Trim)
                        cmd.Parameters.AddWithValue("@url", urlid)
                        cmd.ExecuteNonQuery()
                    End If
                    rdr.Close()
                    mySplit = Nothing
                Next line

            Next deviceFile

            ' Reached only if every line of every file was written; any failure skips it and shows
            ' the connection error instead, leaving the rows already written in place.
            MsgBox("ende")
            MysqlConn.Close()
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MsgBox("Error while connecting to the database...", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Parses a device file: the first line becomes description, the second url, and every later
    ''' line one entry of data. deviceid is the file name without its extension, upper-cased, so
    ''' "abc.csv" gives "ABC". Text is decoded with Encoding.Default, the system's ANSI code page on
    ''' .NET Framework.
    ''' </summary>
    Public Function readFile(ByVal file As String) As dataFile
        Dim myData As dataFile
        myData = Nothing
        Dim sr As New IO.StreamReader(file, System.Text.Encoding.Default)
        ' On an empty file ReadLine returns Nothing, so description and url become Nothing and
        ' data stays empty.
        myData.description = sr.ReadLine()
        myData.url = sr.ReadLine()
        myData.data = New Collection
        myData.deviceid = IO.Path.GetFileNameWithoutExtension(file).ToUpper()
        While Not sr.EndOfStream
            myData.data.Add(sr.ReadLine())
        End While
        sr.Close()
        Return myData
    End Function
    ''' <summary>
    ''' Splits a °-separated definition and builds ConnectionString. Fields 1 to 5 are host,
    ''' database, login, password and port; a first field whose Val is 0 means a direct connection,
    ''' for example "0°host°db°user°pw°3306" gives Port=3306. Any other first field also reads
    ''' fields 6 to 11 for the SSH tunnel. Fewer fields than the mode needs makes the indexing
    ''' throw, and nothing here catches it.
    ''' </summary>
    Public Sub createConnectionString(ByVal myString As String)
        Dim fields() As String = Nothing

        fields = myString.Split("°")
        ' Val returns 0 for an empty or non-numeric flag as well, so anything other than a
        ' non-zero number selects the direct connection.
        If Val(fields(0)) = 0 Then
            Struct_mySqlServer.database = fields(2)
            Struct_mySqlServer.host = fields(1)
            Struct_mySqlServer.login = fields(3)
            Struct_mySqlServer.password = fields(4)
            Struct_mySqlServer.port = CInt(fields(5))
            ConnectionString = "server=" & _
                                  Struct_mySqlServer.host & ";User Id=" & _
                                  Struct_mySqlServer.login & ";Password=" & _
                                  Struct_mySqlServer.password & ";database=" & _
                                  Struct_mySqlServer.database & ";" & _
                                  "Persist Security Info=True; Port=" & _
                                  Struct_mySqlServer.port.ToString
            Exit Sub
        End If
        Struct_mySqlServer.database = fields(2)
        Struct_mySqlServer.host = fields(1)
        Struct_mySqlServer.login = fields(3)
        Struct_mySqlServer.password = fields(4)
        Struct_mySqlServer.port = CInt(fields(5))

        Struct_sshServer.server = fields(6)
        Struct_sshServer.sshPort = fields(7)
        Struct_sshServer.forwardhost = fields(8)
        Struct_sshServer.forwardedport = CInt(fields(9))
        Struct_sshServer.sshlogin = fields(10)
        Struct_sshServer.sshpass = fields(11)
        Struct_sshServer.localport = CInt(fields(9))

        ' This string takes the local end of the tunnel, field 9, as its Port. The direct string
        ' above takes the port from field 5.
        ConnectionString = "server=" & _
                              Struct_mySqlServer.host & ";User Id=" & _
                              Struct_mySqlServer.login & ";Password=" & _
                              Struct_mySqlServer.password & ";database=" & _
                              Struct_mySqlServer.database & ";" & _
                              "Persist Security Info=True; Port=" & _
                              Struct_sshServer.localport.ToString


    End Sub
    ''' <summary>
    ''' Downloads a page as text with HttpWebRequest. It returns Nothing on any failure, including
    ''' HTTP error statuses, which GetResponse raises as exceptions, and an empty string for a
    ''' successful empty body.
    ''' </summary>
    Public Function GetPage(ByVal PageURL As String) As String
        Dim PageContent As String = ""
        Try
            'Creates the webRequest that initiates the download of the webpage source
            Dim myWebRequest As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(PageURL)
            'takes the completed download and places the response in myWebResponse object
            Dim myWebResponse As System.Net.HttpWebResponse = myWebRequest.GetResponse
            'reads the response stream into the PageContent string
            Using sr As System.IO.StreamReader = New System.IO.StreamReader(myWebResponse.GetResponseStream)
                PageContent = sr.ReadToEnd()
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
        'if everything loaded ok, return the PageContent
        Return PageContent
    End Function
    ''' <summary>
    ''' Prefixes the message with the current UTC time and the OS name and version, one per line.
    ''' The function has no declared return type, so it returns Object holding that String.
    ''' </summary>
    Public Function createErrorMessage(ByVal errMsg As String)
        Dim outString As String = ""
        outString = outString & "Date: " & DateTime.UtcNow.ToString & vbNewLine
        outString = outString & "OS: " & My.Computer.Info.OSFullName & "/" & My.Computer.Info.OSVersion & vbNewLine
        outString = outString & errMsg
        Return outString
    End Function
    Public Function SSHConnect(ByRef _client As SshClient, ByRef _port As ForwardedPortLocal, ByVal _SSHIPserver As String, ByVal _SSHPortServer As Integer, ByVal _SSHForwardIP As String, ByVal _SSHForwardPort As Integer) As Boolean
        ' A client left over from an earlier call is disconnected before being replaced, so
        ' repeated calls do not keep two sessions open.
        If Not IsNothing(_client) Then
            If _client.IsConnected Then
                _client.Disconnect()
            End If
        End If
        ' This default is what the function returns if Connect succeeds but the client reports it
        ' is not connected, since that path has no Return.
        SSHConnect = False
        _client = New SshClient(_SSHIPserver, _SSHPortServer, Struct_sshServer.sshlogin, Struct_sshServer.sshpass)
        ' A keep-alive every 30 seconds keeps an idle tunnel from being dropped between database
        ' calls.
        _client.KeepAliveInterval = New System.TimeSpan(0, 0, 30)
        ' Connect throws on a refused connection or bad credentials; it is outside the Try below,
        ' so that exception reaches the caller.
        _client.Connect()
        _client.SendKeepAlive()
        If _client.IsConnected Then
            Try
                ' Listening only on the loopback address keeps the forwarded port reachable from
                ' this machine alone.
                _port = New ForwardedPortLocal("127.0.0.1", _SSHForwardPort, _SSHForwardIP, _SSHForwardPort)
                _client.AddForwardedPort(_port)
                _port.Start()
                If _port.IsStarted Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                ' Forwarding errors, for example a local port already in use, are shown in full
                ' and reported as False.
                MessageBox.Show(ex.ToString)
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Adds one to the reported counter of the firmware row matching the upper-cased device and the
    ''' exact link. If no row matches, nothing is written, but the thank-you message is still shown.
    ''' </summary>
    Public Sub reportLink(ByVal mydevice As String, ByVal mylink As String)
        Dim MysqlCMD As New MySqlCommand
        Dim MysqlRDR As MySqlDataReader = Nothing
        Dim MysqlConn As MySqlConnection = New MySqlConnection(ConnectionString)
        Dim cntr As String
        Dim rdID As String
        Try
            MysqlConn.Open()
            MysqlCMD.Connection = MysqlConn
            MysqlCMD.CommandText = "select * from xperiafirmware where device=@device and link=@link"
            MysqlCMD.Parameters.Clear()
            MysqlCMD.Parameters.AddWithValue("@device", mydevice.ToUpper)
            MysqlCMD.Parameters.AddWithValue("@link", mylink)
            MysqlRDR = MysqlCMD.ExecuteReader()
            If MysqlRDR.HasRows Then
                MysqlRDR.Read()
                rdID = MysqlRDR.GetString("ID")
                cntr = MysqlRDR.GetString("reported")
                ' Val turns the stored text into a number and the result is stored back as text,
                ' so "4" becomes "5"; an empty or non-numeric count restarts at 1.
                cntr = Val(cntr) + 1
                MysqlRDR.Close()
                MysqlCMD.CommandText = "update xperiafirmware set reported=@reported where ID=@id"
                MysqlCMD.Parameters.Clear()
                MysqlCMD.Parameters.AddWithValue("@reported", cntr)
                MysqlCMD.Parameters.AddWithValue("@id", rdID)
                MysqlCMD.ExecuteNonQuery()

            End If
            ' On the matched path the reader was already closed above, and closing it again does
            ' nothing.
            MysqlRDR.Close()
            MysqlConn.Close()
            MsgBox("Your report has been sent and will be checked. Thank you very much!", MsgBoxStyle.Information)
        Catch ex As Exception
            ' On failure the message includes the last SQL text set on the command, which tells
            ' whether the lookup or the update failed.
            MsgBox(ex.Message & vbCr & "Last SQL:" & vbCr & MysqlCMD.CommandText, MsgBoxStyle.Critical, "Bullshit....")
        End Try
    End Sub
End Module
