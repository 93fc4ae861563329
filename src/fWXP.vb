' Fetches JPEG frames over HTTP from a camera server at host:port/cam_N.jpg, shows them in a
' picture box, and sends pan, tilt and zoom requests to the same server's /ptz path. The shared
' _settings table is filled from an XML file beside the executable on form load, is read by both
' HTTP methods for credentials, and is written back on quit with the current host, port and camera
' number. A grab downloads on a worker thread into a temp file while the UI thread pumps messages,
' then loads, shows and deletes that file. In automatic mode the refresh timer is turned off on
' each tick and turned back on only after the grab ends.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Threading
Imports OpenNETCF.Windows.Forms
Imports OpenNETCF.Threading


Public Class fWXP

    ''' <summary>
    ''' Both paths are appended to the executable's folder set in fWXP_Load.
    ''' </summary>
    Private Const _XmlFile As String = "/Settings.xml"
    ''' <summary>
    ''' Reused on every grab: each download overwrites it and GrabNewImage deletes it after loading.
    ''' </summary>
    Private Const _physicalFile As String = "/temp.jpg"
    Private _AppPath As String
    Private _frameUrl As String = ""
    ''' <summary>
    ''' Both counters are shared by frame downloads and commands and are shown together in lbStatus.
    ''' </summary>
    Private _success As Integer = 0
    Private _error As Integer = 0
    ''' <summary>
    ''' GrabNewImage's wait loop sets this back to Nothing once the thread has ended; that is what
    ''' ends the loop.
    ''' </summary>
    Private _downloadThread As Thread2
    ''' <summary>
    ''' Keys used here are Host, Port, CamNum, doAuth, authUsername and authPassword;
    ''' LoadSettingsFromXML replaces the whole table.
    ''' </summary>
    Public Shared _settings As New System.Collections.Hashtable

    ''' <summary>
    ''' Returns True only after the whole body is copied; any exception is counted in _error and the
    ''' function ends without a Return, so it yields False.
    ''' </summary>
    Public Function downloadFile(ByVal url As String) As Boolean
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse = Nothing
        Dim tempFile As FileStream = Nothing
        ' New Byte(1024) has 1025 elements, but each read asks for at most 1024.
        Dim buffer As Byte() = New Byte(1024) {}
        Dim read As Integer = -1
        Dim byteCount As Integer = 0

        Try
            ' The file is created or truncated before the request is made, so a failed request
            ' leaves an empty or partial file behind.
            tempFile = New FileStream(_AppPath & _physicalFile, FileMode.Create)
            request = HttpWebRequest.Create(url)
            ' Credentials are attached when doAuth is "1" or "true" in any letter case.
            If (_settings("doAuth").ToString() = "1" Or _settings("doAuth").ToString().ToLower = "true") Then
                Dim credCache As New System.Net.NetworkCredential(CStr(_settings("authUsername")), CStr(_settings("authPassword")))
                request.Credentials = credCache
            End If
            request.Timeout = 6500
            response = request.GetResponse
            Dim reader = New System.IO.BinaryReader(response.GetResponseStream)
            ' read starts at -1 so the loop is entered; it stops when Read returns 0 at end of
            ' stream.
            While read <> 0
                read = reader.Read(buffer, 0, 1024)
                If read > 0 Then
                    Try
                        tempFile.Write(buffer, 0, read)
                        byteCount = byteCount + read
                    Catch ex As Exception
                        ' Reports how many bytes were written before the failing write, then
                        ' rethrows so the outer handler counts the error.
                        MessageBox.Show(String.Format("error @ {0} bytes...", byteCount.ToString))
                        Throw
                    End Try
                End If
            End While
            tempFile.Flush()
            reader.Close()
            _success = _success + 1
            Return True
        Catch ex As Exception
            _error = _error + 1
        Finally
            ' A failed flush on close still releases the file; the error was counted above.
            Try
                If tempFile IsNot Nothing Then tempFile.Close()
            Catch
            End Try
            If response IsNot Nothing Then response.Close()
            response = Nothing
            request = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the response was received and read to its end; the body is discarded. Uses
    ''' a shorter timeout than frame downloads and refreshes the status label on either result.
    ''' </summary>
    Public Function SendCommand(ByVal pathAndQuery As String) As Boolean
        Dim buffer As Byte() = New Byte(1024) {}
        Dim read As Integer = -1
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse = Nothing
        Dim byteCount As Integer = 0
        Dim state As Boolean = False

        Cursor.Current = Cursors.WaitCursor
        Try
            request = HttpWebRequest.Create("http://" & Me.edHost.Text & ":" & Me.edPort.Text & pathAndQuery)
            If (_settings("doAuth").ToString() = "1" Or _settings("doAuth").ToString().ToLower = "true") Then
                Dim credCache As New System.Net.NetworkCredential(CStr(_settings("authUsername")), CStr(_settings("authPassword")))
                request.Credentials = credCache
            End If
            request.Timeout = 2500
            response = request.GetResponse
            Dim reader = New System.IO.BinaryReader(response.GetResponseStream)
            ' The body is read only so the response is consumed; its bytes are counted but never
            ' stored.
            While read <> 0
                read = reader.Read(buffer, 0, 1024)
                If read > 0 Then
                    Try
                        byteCount = byteCount + read
                    Catch ex As Exception
                        MessageBox.Show(String.Format("error @ {0} bytes...", byteCount.ToString))
                    End Try
                End If
            End While
            reader.Close()
            _success = _success + 1
            state = True
        Catch ex As Exception
            _error = _error + 1
        Finally
            If response IsNot Nothing Then response.Close()
            response = Nothing
            request = Nothing
        End Try
        ' Reached on success and on failure, since the handler swallows the exception.
        Cursor.Current = Cursors.Default
        Me.lbStatus.Text = String.Format("Success : {0} Errors : {1}", _success, _error)
        Application2.DoEvents()
        Return state
    End Function

    Private Sub GrabNewImage()
        ' Camera 2 gives a URL ending in "/cam_2.jpg"; ThreadedDownload reads this field.
        _frameUrl = "http://" & Me.edHost.Text & ":" & Me.edPort.Text & "/cam_" & Me.edCamNum.Text & ".jpg"
        _downloadThread = New Thread2(AddressOf ThreadedDownload)
        _downloadThread.Start()
        ' Polls every 10 ms and pumps messages so the form stays responsive while the worker runs.
        While _downloadThread IsNot Nothing
            If _downloadThread.IsAlive Then
                Application2.DoEvents()
                Thread.Sleep(10)
            Else
                _downloadThread = Nothing
            End If
        End While
        If File.Exists(_AppPath & _physicalFile) Then
            Try
                ' The old bitmap is disposed only after the new one is assigned, so the box never
                ' holds a disposed image.
                Dim previous As Image = picDisplay.Image
                picDisplay.Image = New Bitmap(_AppPath & _physicalFile)
                If previous IsNot Nothing Then previous.Dispose()
                ' A good grab turns a failed grab's red back to Gainsboro.
                If picDisplay.BackColor = Color.Red Then
                    picDisplay.BackColor = Color.Gainsboro
                End If
            Catch

                ' A load failure, such as an empty file from a failed request, turns the box red
                ' only from Gainsboro, so any other colour is left alone.
                If picDisplay.BackColor = Color.Gainsboro Then
                    picDisplay.BackColor = Color.Red
                End If
            End Try
            Try
                ' Deleting means a later grab whose download could not even create the file skips
                ' this display step.
                File.Delete(_AppPath & _physicalFile)
            Catch
            End Try
        End If
        lbLastRun.Text = DateTime.Now.ToString
        lbStatus.Text = String.Format("Success : {0} Errors : {1}", _success, _error)
        Application2.DoEvents()
        ' Re-arming here, after the grab, together with the tick handler disabling the timer,
        ' keeps grabs from overlapping.
        If cbAutomatic.Checked Then tmRefresher.Enabled = True
    End Sub

    Private Sub ThreadedDownload()
        ' Locks the form so two downloads never write the temp file at the same time.
        SyncLock Me
            downloadFile(_frameUrl)
        End SyncLock
    End Sub

    Private Sub tmRefresher_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmRefresher.Tick
        tmRefresher.Enabled = False
        GrabNewImage()
    End Sub

    Private Sub cbAutomatic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAutomatic.Click
        cbAutomatic.Checked = Not cbAutomatic.Checked
    End Sub

    ''' <summary>
    ''' The edit fields are copied into _settings first so that SaveSettingsToXML writes their
    ''' current values.
    ''' </summary>
    Private Sub mQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mQuit.Click
        _settings("Host") = Me.edHost.Text
        _settings("Port") = Me.edPort.Text
        _settings("CamNum") = Me.edCamNum.Text
        Me.SaveSettingsToXML(_AppPath & _XmlFile)
        Me.cbAutomatic.Checked = False
        Application.Exit()
    End Sub

    Private Sub fWXP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim index As Integer
        Me.edCamNum.Items.Clear()
        ' Offers camera numbers 1 to 10; index 0 selects "1" until the saved CamNum replaces it
        ' below.
        For index = 1 To 10
            Me.edCamNum.Items.Add(index.ToString)
        Next
        Me.edCamNum.SelectedIndex = 0

        ' Settings.xml and temp.jpg both live in this folder.
        _AppPath = New FileInfo(Application2.ExecutablePath).DirectoryName

        ' Must run before the reads below and before any request, since both depend on _settings.
        LoadSettingsFromXML(_AppPath & _XmlFile)
        Me.edHost.Text = _settings("Host").ToString
        Me.edPort.Text = _settings("Port").ToString
        Me.edCamNum.Text = _settings("CamNum").ToString
    End Sub

    ''' <summary>
    ''' A missing file or malformed XML is swallowed and leaves the table empty. No appsettings
    ''' element, or more than one, throws an exception that is not caught here. Each child needs
    ''' name and value attributes, and a repeated name makes Hashtable.Add throw.
    ''' </summary>
    Public Shared Sub LoadSettingsFromXML(ByVal filePath As String)
        _settings = New Hashtable()
        Dim doc As New XmlDocument
        Dim nodeList As XmlNodeList
        Dim settingNodes As XmlNodeList
        Dim node As XmlNode

        Try
            doc.Load(filePath)
            nodeList = doc.GetElementsByTagName("appsettings")
            If (nodeList IsNot Nothing) Then
                If (nodeList.Count = 0) Then
                    Throw New System.Exception("Configuration file does not contain the 'appsettings' section.")
                End If
                If (nodeList.Count > 1) Then
                    Throw New System.Exception("Configuration file cannot contain more than one 'appsettings' section.")
                End If

                settingNodes = nodeList.Item(0).ChildNodes
                If (settingNodes.Count > 0) Then
                    For Each node In settingNodes
                        _settings.Add(node.Attributes("name").Value, node.Attributes("value").Value)
                    Next
                End If
            End If
        Catch ex As FileNotFoundException
        Catch ex As XmlException
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the document from scratch in the layout the loader reads and overwrites the file,
    ''' writing one setting element per key in the table's enumeration order.
    ''' </summary>
    Public Sub SaveSettingsToXML(ByVal filePath As String)
        Dim appSettings As XmlElement
        Dim configuration As XmlElement
        Dim doc As New XmlDocument

        configuration = doc.CreateElement("configuration")
        doc.AppendChild(configuration)
        appSettings = doc.CreateElement("appsettings")
        configuration.AppendChild(appSettings)

        Dim setting As XmlElement
        Dim attributeValue As String
        For Each key As String In _settings.Keys
            attributeValue = _settings(key).ToString

            setting = doc.CreateElement("setting")
            setting.Attributes.Append(doc.CreateAttribute("name"))
            setting.Attributes("name").Value = key
            setting.Attributes.Append(doc.CreateAttribute("value"))
            setting.Attributes("value").Value = attributeValue
            appSettings.AppendChild(setting)
        Next
        doc.Save(filePath)
    End Sub

#Region "COMMANDS"

    Private Sub pbGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbGo.Click
        GrabNewImage()
    End Sub

    Private Sub pbRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRight.Click
        ' Right and left send movex 1 and -1, bottom and top send movey 1 and -1, plus and minus
        ' send zoom 1 and -1, each for the selected camera.
        SendCommand("/ptz?movex=1&source=" & edCamNum.Text)
    End Sub

    Private Sub pbLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLeft.Click
        SendCommand("/ptz?movex=-1&source=" & edCamNum.Text)
    End Sub

    Private Sub pbBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBottom.Click
        SendCommand("/ptz?movey=1&source=" & edCamNum.Text)
    End Sub

    Private Sub pbTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbTop.Click
        SendCommand("/ptz?movey=-1&source=" & edCamNum.Text)
    End Sub

    Private Sub pbPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPlus.Click
        SendCommand("/ptz?zoom=1&source=" & edCamNum.Text)
    End Sub

    Private Sub pbMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbMinus.Click
        SendCommand("/ptz?zoom=-1&source=" & edCamNum.Text)
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        fAuth.ShowDialog()
    End Sub

#End Region

End Class
