Imports System.Net

''' <summary>
''' Serves a JPEG frame on 127.0.0.1 and records each request's path and Authorization header;
''' with Demand set ("user:password") it answers 401 with a Basic challenge to other credentials.
''' </summary>
Friend Class FakeCamera
    Implements IDisposable
    Public ReadOnly Port As Integer = FreePort()
    Public ReadOnly Requests As New List(Of String)
    Public ReadOnly Authorizations As New List(Of String)
    Public Demand As String
    Private ReadOnly _listener As New HttpListener

    Public Sub New()
        _listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        _listener.Start()
        _listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Shared Function FreePort() As Integer
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    Private Sub Answer(ByVal result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = _listener.EndGetContext(result)
        Catch
            Return
        End Try
        _listener.BeginGetContext(AddressOf Answer, Nothing)
        Dim authorization As String = context.Request.Headers("Authorization")
        SyncLock Requests
            Requests.Add(context.Request.RawUrl)
            Authorizations.Add(authorization)
        End SyncLock
        If Demand IsNot Nothing AndAlso authorization <> "Basic " & Convert.ToBase64String(Text.Encoding.ASCII.GetBytes(Demand)) Then
            context.Response.StatusCode = 401
            context.Response.AddHeader("WWW-Authenticate", "Basic realm=""camera""")
        Else
            Using frame As New Bitmap(32, 24), jpeg As New MemoryStream
                frame.Save(jpeg, Imaging.ImageFormat.Jpeg)
                context.Response.OutputStream.Write(jpeg.ToArray, 0, CInt(jpeg.Length))
            End Using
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
        f.cbAutomatic.Checked = False
        f.edPort.Text = port.ToString
        Return f
    End Function

    ''' <summary>Raises a control's Click as a tap on it would.</summary>
    Private Shared Sub Tap(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub GrabShowsFrameAndCountsErrors()
        Using camera As New FakeCamera, f As fWXP = Open(camera.Port)
            f.edCamNum.SelectedIndex = 1
            Tap(f.pbGo)
            Assert.Equal("/cam_2.jpg", camera.Requests.Single)
            Assert.NotNull(f.picDisplay.Image)
            Assert.Equal("Success : 1 Errors : 0", f.lbStatus.Text)
            Assert.NotEqual("2008/01/01 00:00:00", f.lbLastRun.Text)
            Assert.Equal(Color.Gainsboro, f.picDisplay.BackColor)

            f.edPort.Text = FakeCamera.FreePort().ToString
            Tap(f.pbGo)
            Assert.Equal("Success : 1 Errors : 1", f.lbStatus.Text)
            Assert.Equal(Color.Red, f.picDisplay.BackColor)

            f.edPort.Text = camera.Port.ToString
            Tap(f.pbGo)
            Assert.Equal("Success : 2 Errors : 1", f.lbStatus.Text)
            Assert.Equal(Color.Gainsboro, f.picDisplay.BackColor)
        End Using
    End Sub
End Class
