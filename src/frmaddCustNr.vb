' Registers a customization number for the current device. The add button checks the inputs, then
' downloads the update XML from the entered URL to a temp file and reads its first swVersion
' element to show that the combination yields a version. It then opens one MySQL connection and,
' for URL, device, country and branding in turn, finds the row's ID or inserts a new row and takes
' its generated ID. Finally it inserts an xperiadata row linking those four IDs, unless an active
' entry for this device and number already exists. The Added property tells the caller whether a
' row was written.
Imports MySql.Data.MySqlClient
Imports System.Xml

Public Class frmaddCustNr
    Private Sub txtBranding_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBranding.TextChanged

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim mySQlComm As New MySql.Data.MySqlClient.MySqlCommand
        Dim myReader As MySql.Data.MySqlClient.MySqlDataReader = Nothing
        Dim mySQLConn As MySqlConnection
        Dim custnr As String
        Dim urlid, deviceid, countryid, brandingid As Integer
        Dim version As String


        If txtBranding.Text = "" Then
            MsgBox("Please enter a valid branding!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If txtCountry.Text = "" Then
            MsgBox("Please enter a valid country!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If txtUrl.Text = "" Then
            MsgBox("Please enter a valid url!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The masked box reports MaskCompleted only when every required mask position is filled,
        ' so a partly typed number stops here before any download or database work.
        If txtCustnr.MaskCompleted = False Then
            MsgBox("Please enter a valid customization number!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Reset first so that every early exit below, including download and database failures,
        ' leaves Added False for the caller.
        Added = False

        urlid = 0
        deviceid = 0
        countryid = 0
        brandingid = 0
        Dim url As String
        url = txtUrl.Text.Trim
        custnr = txtCustnr.Text.Trim
        'Check if this combination results in a valid version!

        Try

            Dim xmlDoc As New XmlDocument

            ' DownloadFile's two-argument form does not overwrite, so a file left by an earlier
            ' run would make it throw. The path is relative, so it resolves against the current
            ' working directory.
            If System.IO.File.Exists("tempfile.xml") = True Then
                System.IO.File.Delete("tempfile.xml")
            End If

            ' The match ignores case. A URL ending in "&cdfid=" with custnr "1234" downloads
            ' "...&cdfid=1234". Any other URL is fetched as typed and custnr plays no part in the
            ' check.
            If url.ToUpper.EndsWith("&CDFID=") = True Then
                My.Computer.Network.DownloadFile(url & custnr, "tempfile.xml")
            Else
                My.Computer.Network.DownloadFile(url, "tempfile.xml")
            End If

            xmlDoc.Load("tempfile.xml")
            ' Only the first swVersion element is read. If there is none, Item(0) gives Nothing
            ' and InnerText throws, which the Catch reports as bad input. The version is shown to
            ' the user but not stored.
            Dim xmlNodes As XmlNodeList = xmlDoc.GetElementsByTagName("swVersion")

            version = xmlNodes.Item(0).InnerText

            MsgBox("The following version has been detected: " & version, MsgBoxStyle.Information)

        Catch ex As Exception
            MsgBox("There was an error while getting the version information of your device" & vbCr & "Please correct your input!", MsgBoxStyle.Critical)
            Exit Sub
        End Try

        ' The connection is opened once and reused by every command below. LAST_INSERT_ID is per
        ' connection in MySQL, so each lookup returns the ID from the insert just made.
        mySQLConn = New MySqlConnection(modMain.ConnectionString)
        Try
            Cursor.Current = Cursors.WaitCursor
            mySQLConn.Open()
            mySQlComm.Connection = mySQLConn

            ' The lookup-or-insert pattern repeats for all four tables. The reader must be closed
            ' before the insert, because a MySQL connection allows only one open reader at a time.
            mySQlComm.CommandText = "select * from xperiaurl where url=@url"
            mySQlComm.Parameters.Clear()
            mySQlComm.Parameters.AddWithValue("@url", url)
            myReader = mySQlComm.ExecuteReader
            If myReader.HasRows = True Then
                myReader.Read()
                urlid = CInt(myReader.Item("ID"))
            Else
                myReader.Close()
                mySQlComm.CommandText = "insert xperiaurl set url=@url,useradded=@useradded"
                mySQlComm.Parameters.Clear()
                mySQlComm.Parameters.AddWithValue("@url", txtUrl.Text.Trim)
                mySQlComm.Parameters.AddWithValue("@useradded", 1)
                mySQlComm.ExecuteNonQuery()
                ' The query yields one row per table row, all with the same value, so reading just
                ' the first row is enough.
                mySQlComm.CommandText = "SELECT LAST_INSERT_ID() from xperiaurl"
                myReader = mySQlComm.ExecuteReader
                myReader.Read()
                urlid = CInt(myReader.Item(0))
            End If
            myReader.Close()


            ' The device table is keyed by the text of currDevice.deviceid, while xperiadata
            ' stores this table's numeric ID.
            mySQlComm.CommandText = "select * from xperiadevice where device=@device"
            mySQlComm.Parameters.Clear()
            mySQlComm.Parameters.AddWithValue("@device", currDevice.deviceid)
            myReader = mySQlComm.ExecuteReader
            If myReader.HasRows = True Then
                myReader.Read()
                deviceid = CInt(myReader.Item("ID"))
            Else
                myReader.Close()
                mySQlComm.CommandText = "insert xperiadevice set device=@device"
                mySQlComm.Parameters.Clear()
                mySQlComm.Parameters.AddWithValue("@device", currDevice.deviceid)
                mySQlComm.ExecuteNonQuery()
                mySQlComm.CommandText = "SELECT LAST_INSERT_ID() from xperiadevice"
                myReader = mySQlComm.ExecuteReader
                myReader.Read()
                deviceid = CInt(myReader.Item(0))
            End If
            myReader.Close()


            mySQlComm.CommandText = "select * from xperiacountry where country=@country"
            mySQlComm.Parameters.Clear()
            mySQlComm.Parameters.AddWithValue("@country", txtCountry.Text.Trim)
            myReader = mySQlComm.ExecuteReader
            If myReader.HasRows = True Then
                myReader.Read()
                countryid = CInt(myReader.Item("ID"))
            Else
                myReader.Close()
                mySQlComm.CommandText = "insert xperiacountry set country=@country"
                mySQlComm.Parameters.Clear()
                mySQlComm.Parameters.AddWithValue("@country", txtCountry.Text.Trim)
                mySQlComm.ExecuteNonQuery()
                mySQlComm.CommandText = "SELECT LAST_INSERT_ID() from xperiacountry"
                myReader = mySQlComm.ExecuteReader
                myReader.Read()
                countryid = CInt(myReader.Item(0))
            End If
            myReader.Close()

            mySQlComm.CommandText = "select * from xperiabranding where branding=@branding"
            mySQlComm.Parameters.Clear()
            mySQlComm.Parameters.AddWithValue("@branding", txtBranding.Text.Trim)
            myReader = mySQlComm.ExecuteReader
            If myReader.HasRows = True Then
                myReader.Read()
                brandingid = CInt(myReader.Item("ID"))
            Else
                myReader.Close()
                mySQlComm.CommandText = "insert xperiabranding set branding=@branding"
                mySQlComm.Parameters.Clear()
                mySQlComm.Parameters.AddWithValue("@branding", txtBranding.Text.Trim)
                mySQlComm.ExecuteNonQuery()
                mySQlComm.CommandText = "SELECT LAST_INSERT_ID() from xperiabranding"
                myReader = mySQlComm.ExecuteReader
                myReader.Read()
                brandingid = CInt(myReader.Item(0))
            End If
            myReader.Close()

            ' The join resolves the stored device ID back to the device text. Only rows with
            ' active=1 count, so an inactive entry with the same number does not block a new one.
            mySQlComm.CommandText = "select * from xperiadata inner join xperiadevice on xperiadata.device = xperiadevice.id where (xperiadevice.device =@device AND custnr=@custnr AND active=1)"
            mySQlComm.Parameters.Clear()
            mySQlComm.Parameters.AddWithValue("@device", currDevice.deviceid)
            mySQlComm.Parameters.AddWithValue("@custnr", txtCustnr.Text)
            myReader = mySQlComm.ExecuteReader
            If myReader.HasRows = True Then
                MsgBox("Customization number already exists...", MsgBoxStyle.Information)
                ' The form still closes below with Added False, so the caller sees no row was
                ' written.
                Added = False
            Else
                myReader.Close()
                ' The url column receives urlid, the xperiaurl key, not the URL text. useradded=1
                ' marks rows entered through this dialog, as in the URL insert above.
                mySQlComm.CommandText = "insert xperiadata set device=@device, country=@country, branding=@branding,custnr=@custnr,url=@url, useradded=@useradded"
                mySQlComm.Parameters.Clear()
                mySQlComm.Parameters.AddWithValue("@device", deviceid)
                mySQlComm.Parameters.AddWithValue("@country", countryid)
                mySQlComm.Parameters.AddWithValue("@branding", brandingid)
                mySQlComm.Parameters.AddWithValue("@custnr", txtCustnr.Text.Trim)
                mySQlComm.Parameters.AddWithValue("@url", urlid)
                mySQlComm.Parameters.AddWithValue("@useradded", 1)
                mySQlComm.ExecuteNonQuery()
                Added = True
            End If
            myReader.Close()
            mySQLConn.Close()
            ' Closing a modal dialog keeps the form instance, so the caller can still read Added. Hide
            ' would leave the main window disabled under Mono.
            Me.Close()
        Catch ex As Exception
            ' The form stays open with its input; Added stays False.
            MsgBox("Error while adding to the database...", MsgBoxStyle.Critical)
        Finally
            ' Closing the connection closes a reader left open by the failure too.
            mySQLConn.Close()
        End Try
    End Sub


    ''' <summary>
    ''' The caller reads this after the dialog returns. It is True only when the xperiadata insert
    ''' ran without error.
    ''' </summary>
    Public Property Added As Boolean
        Get
            Return mvarAdded
        End Get
        Set(ByVal value As Boolean)
            mvarAdded = value
        End Set
    End Property
    Private mvarAdded As Boolean

    Private Sub frmaddCustNr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Prefills the box with the device's known checking URL so the user usually only has to
        ' supply country, branding and number.
        txtUrl.Text = currDevice.url
    End Sub

    ''' <summary>
    ''' Shows step-by-step instructions for capturing the checking URL with a USB traffic sniffer
    ''' when the device has none on file. The text is built line by line with CRLF breaks and shown
    ''' in a single message box.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim mytext As String
        mytext = "If no checking-URL is specified for your device, please do the following:" & vbCrLf & vbCrLf
        mytext = mytext & "Downlod this tool http://www.nirsoft.net/utils/smsniff.html." & vbCrLf
        mytext = mytext & "Connect your mobile via usb." & vbCrLf
        mytext = mytext & "Start the tool, start the sniffing (green arrow)." & vbCrLf
        mytext = mytext & "Start PC Companion and wait until it has checked for updates." & vbCrLf
        mytext = mytext & "Stop the sniffing (red arrow)" & vbCrLf
        mytext = mytext & "Press CTRL+F4" & vbCrLf
        mytext = mytext & "Scroll down the list until you find something like this un the lower window: " & vbCrLf
        mytext = mytext & "http://fuas.sonymobile.com/fuas/serv...&channel=cable" & vbCrLf
        mytext = mytext & "Enter this line into the textbox." & vbCrLf
        MsgBox(mytext, MsgBoxStyle.Information)
    End Sub
End Class
