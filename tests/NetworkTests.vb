Imports System.Net

''' <summary>
''' Serves a JPEG frame on 127.0.0.1 and records each request's path and Authorization header;
''' with Demand set ("user:password") it answers 401 with a Basic challenge to other credentials.
''' </summary>
Friend Class FakeCamera
    Implements IDisposable
    ''' <summary>
    ''' Field initializers run before the constructor body, so Port already holds the probed free
    ''' port when New adds the listener prefix.
    ''' </summary>
    Public ReadOnly Port As Integer = FreePort()
    ''' <summary>
    ''' Requests and Authorizations grow together under the lock on Requests, one entry each per
    ''' request, so equal indexes belong to the same request; a missing header is stored as Nothing.
    ''' </summary>
    Public ReadOnly Requests As New List(Of String)
    Public ReadOnly Authorizations As New List(Of String)
    Public Demand As String
    ''' <summary>
    ''' Tests may replace the body before a request, as the full-disk case does with 10000 zero
    ''' bytes.
    ''' </summary>
    Public Frame As Byte() = NewFrame()
    Private ReadOnly _listener As New HttpListener

    Public Sub New()
        _listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        _listener.Start()
        _listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Shared Function FreePort() As Integer
        ' Binding port 0 lets the system pick an unused port, and the probe stops at once, so the
        ' port is left with nothing listening until someone binds it.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    Private Shared Function NewFrame() As Byte()
        Using frame As New Bitmap(32, 24), jpeg As New MemoryStream
            frame.Save(jpeg, Imaging.ImageFormat.Jpeg)
            NewFrame = jpeg.ToArray
        End Using
    End Function

    Private Sub Answer(ByVal result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            ' Once Dispose closes the listener, EndGetContext throws, and returning here ends the
            ' chain of callbacks.
            context = _listener.EndGetContext(result)
        Catch
            Return
        End Try
        ' The next accept is armed before this request is answered, so only one accept is pending
        ' at any time.
        _listener.BeginGetContext(AddressOf Answer, Nothing)
        Dim authorization As String = context.Request.Headers("Authorization")
        SyncLock Requests
            Requests.Add(context.Request.RawUrl)
            Authorizations.Add(authorization)
        End SyncLock
        ' With Demand Nothing every request gets the frame; otherwise only a header equal to Basic
        ' plus the Base64 of Demand's ASCII bytes does.
        If Demand IsNot Nothing AndAlso authorization <> "Basic " & Convert.ToBase64String(Text.Encoding.ASCII.GetBytes(Demand)) Then
            context.Response.StatusCode = 401
            context.Response.AddHeader("WWW-Authenticate", "Basic realm=""camera""")
        Else
            context.Response.OutputStream.Write(Frame, 0, Frame.Length)
        End If
        context.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Close()
    End Sub
End Class

Public Class NetworkTests
    Private Shared Function Open(ByVal port As Integer) As fWXP
        Dim f As New fWXP
        f.Show()
        ' Unchecked so that a grab does not re-arm tmRefresher, which
        ' AutoCaptureRearmsTheTimerUntilUnchecked shows it would.
        f.cbAutomatic.Checked = False
        f.edPort.Text = port.ToString
        Return f
    End Function

    ''' <summary>Raises a control's Click as a tap on it would.</summary>
    Private Shared Sub Tap(ByVal c As Control)
        ' OnClick is protected, so it is invoked by reflection; a PictureBox offers no
        ' PerformClick.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub GrabShowsFrameAndCountsErrors()
        Using camera As New FakeCamera, f As fWXP = Open(camera.Port)
            ' Index 1 holds the item 2, so the frame path is /cam_2.jpg.
            f.edCamNum.SelectedIndex = 1
            Tap(f.pbGo)
            Assert.Equal("/cam_2.jpg", camera.Requests.Single)
            Assert.NotNull(f.picDisplay.Image)
            Assert.Equal("Success : 1 Errors : 0", f.lbStatus.Text)
            Assert.NotEqual("2008/01/01 00:00:00", f.lbLastRun.Text)
            Assert.Equal(Color.Gainsboro, f.picDisplay.BackColor)
            Dim first As Image = f.picDisplay.Image

            ' A freshly probed port has no listener, so this grab fails: Errors goes to 1 and the
            ' picture background turns red.
            f.edPort.Text = FakeCamera.FreePort().ToString
            Tap(f.pbGo)
            Assert.Equal("Success : 1 Errors : 1", f.lbStatus.Text)
            Assert.Equal(Color.Red, f.picDisplay.BackColor)

            f.edPort.Text = camera.Port.ToString
            Tap(f.pbGo)
            Assert.Equal("Success : 2 Errors : 1", f.lbStatus.Text)
            Assert.Equal(Color.Gainsboro, f.picDisplay.BackColor)
            ' Reading Width on the first image throws, so the form disposed that image when it
            ' replaced it.
            Assert.ThrowsAny(Of ArgumentException)(Function() first.Width)

            ' A temp file that cannot be created or written is counted as an error, not a crash.
            Dim temp As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "temp.jpg")
            Dim url As String = "http://127.0.0.1:" & camera.Port & "/cam_1.jpg"
            ' A directory at the temp file's path keeps the file from being created.
            Directory.CreateDirectory(temp)
            Try
                Assert.False(f.downloadFile(url))
            Finally
                Directory.Delete(temp)
            End Try
            ' On a full disk a small frame fails at its flush, a large one in the loop, whose message
            ' box the timer closes; neither keeps its connection, so the next grab still gets one.
            Process.Start("ln", "-s /dev/full " & temp).WaitForExit()
            Using closer As New Timer With {.Interval = 50, .Enabled = True}
                ' Every 50 ms any open form other than f is closed, so a message box from a failed
                ' download cannot block the test.
                AddHandler closer.Tick, Sub() Application.OpenForms.OfType(Of Form).Where(Function(o) o IsNot f).ToList.ForEach(Sub(o) o.Close())
                Assert.False(f.downloadFile(url))
                camera.Frame = New Byte(9999) {}
                Assert.False(f.downloadFile(url))
                Assert.False(f.downloadFile(url))
            End Using
            ' Deleting the link removes only the link, so the next grab writes an ordinary file.
            File.Delete(temp)
            Tap(f.pbGo)
            ' Two successes plus this grab make 3; the errors are the refused port, the directory
            ' and three full-disk downloads, 1 + 1 + 3 = 5.
            Assert.Equal("Success : 3 Errors : 5", f.lbStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PanTiltZoomSendCommandsForTheSelectedCamera()
        Using camera As New FakeCamera, f As fWXP = Open(camera.Port)
            f.edCamNum.SelectedIndex = 2
            For Each picture As PictureBox In {f.pbRight, f.pbLeft, f.pbBottom, f.pbTop, f.pbPlus, f.pbMinus}
                Tap(picture)
            Next
            ' Index 2 is camera 3, so every command carries source=3; right and left send movex 1
            ' and -1, bottom and top movey, plus and minus zoom, and each answered command counts
            ' as a success.
            Assert.Equal({"/ptz?movex=1&source=3", "/ptz?movex=-1&source=3", "/ptz?movey=1&source=3",
                          "/ptz?movey=-1&source=3", "/ptz?zoom=1&source=3", "/ptz?zoom=-1&source=3"}, camera.Requests)
            Assert.Equal("Success : 6 Errors : 0", f.lbStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AutoCaptureRearmsTheTimerUntilUnchecked()
        Using camera As New FakeCamera, f As fWXP = Open(camera.Port)
            f.cbAutomatic.Checked = True
            Tap(f.pbGo)
            Assert.True(f.tmRefresher.Enabled)
            ' With the timer stopped by hand, PerformClick turns the check box off, and the next
            ' grab must then leave the timer stopped.
            f.tmRefresher.Enabled = False
            f.cbAutomatic.PerformClick()
            Assert.False(f.cbAutomatic.Checked)
            Tap(f.pbGo)
            Assert.False(f.tmRefresher.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CredentialsSetInTheDialogAreSentOnlyWithAuthOn()
        Using camera As New FakeCamera, f As fWXP = Open(camera.Port)
            camera.Demand = "cam:pw"
            Tap(f.pbGo)
            ' No credentials are sent before the dialog sets them, so the 401 counts as an error
            ' and the recorded header is Nothing.
            Assert.Equal("Success : 0 Errors : 1", f.lbStatus.Text)
            Assert.Null(camera.Authorizations.Single)

            Using dialog As New fAuth
                dialog.Show()
                dialog.cbAuth.Checked = True
                dialog.tbUsername.Text = "cam"
                dialog.tbPassword.Text = "pw"
                dialog.btOK.PerformClick()
            End Using
            ' OK stores the check box and both fields as strings in the shared settings table.
            Assert.Equal(New Object() {"True", "cam", "pw"}, {fWXP._settings("doAuth"), fWXP._settings("authUsername"), fWXP._settings("authPassword")})
            Tap(f.pbGo)
            Assert.Equal("Success : 1 Errors : 1", f.lbStatus.Text)
            Assert.Equal("Basic " & Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("cam:pw")), camera.Authorizations.Last)

            Using dialog As New fAuth
                dialog.Show()
                dialog.cbAuth.Checked = False
                dialog.tbUsername.Text = "other"
                dialog.btCancel.PerformClick()
            End Using
            ' Cancel leaves the stored settings as they were, dropping the unchecked box and the
            ' new username.
            Assert.Equal(New Object() {"True", "cam"}, {fWXP._settings("doAuth"), fWXP._settings("authUsername")})
            ' The value 1 turns authentication on as well as True, because the grab succeeds only
            ' while cam:pw is still sent.
            fWXP._settings("doAuth") = "1"
            Tap(f.pbGo)
            Assert.Equal("Success : 2 Errors : 1", f.lbStatus.Text)
        End Using
    End Sub
End Class
