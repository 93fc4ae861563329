' Stand-in for the network camera server, which can't be had here. Listens on
' http://127.0.0.1:PORT/ and answers the program's calls:
'   GET /cam_N.jpg                           a JPEG frame drawn from camera N's pan, tilt and zoom
'   GET /ptz?movex|movey|zoom=STEP&source=N  moves camera N by STEP; 400 when STEP is no whole number
' Any other path answers 404. Started as "CamServer PORT [USER PASSWORD]"; with a user name and
' password every request needs them as HTTP Basic credentials, else 401 with a Basic challenge.

Module CamServer
    ' Pan, tilt and zoom of each camera, by its number.
    Private ReadOnly _cameras As New Dictionary(Of String, Integer())
    Private _authorization As String

    Sub Main(ByVal args As String())
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        If args.Length > 2 Then
            _authorization = "Basic " & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(args(1) & ":" & args(2)))
        End If
        listener.Start()
        Console.WriteLine("Camera server stand-in listening on http://127.0.0.1:" & args(0) & "/")
        While True
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context.Request, context.Response)
            Catch ex As Exception
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        End While
    End Sub

    Private Function Camera(ByVal number As String) As Integer()
        If Not _cameras.ContainsKey(number) Then _cameras(number) = New Integer() {0, 0, 0}
        Return _cameras(number)
    End Function

    Private Sub Answer(ByVal request As HttpListenerRequest, ByVal response As HttpListenerResponse)
        If _authorization IsNot Nothing AndAlso request.Headers("Authorization") <> _authorization Then
            response.StatusCode = 401
            response.AddHeader("WWW-Authenticate", "Basic realm=""camera""")
            Return
        End If
        Dim path As String = request.Url.AbsolutePath
        Dim frame As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(path, "^/cam_(\d+)\.jpg$")
        If frame.Success Then
            response.ContentType = "image/jpeg"
            Dim jpeg As Byte() = Draw(frame.Groups(1).Value)
            response.OutputStream.Write(jpeg, 0, jpeg.Length)
        ElseIf path = "/ptz" Then
            Dim state As Integer() = Camera(request.QueryString("source"))
            Dim axes As String() = {"movex", "movey", "zoom"}
            For axis As Integer = 0 To 2
                Dim value As String = request.QueryString(axes(axis))
                Dim stepBy As Integer
                If value Is Nothing Then Continue For
                If Not Integer.TryParse(value, stepBy) Then
                    response.StatusCode = 400
                    Return
                End If
                state(axis) += stepBy
            Next
        Else
            response.StatusCode = 404
        End If
    End Sub

    ' A target that pan and tilt move and zoom grows, with the camera's number and state written on it.
    Private Function Draw(ByVal number As String) As Byte()
        Dim state As Integer() = Camera(number)
        Using picture As New Bitmap(320, 240), g As Graphics = Graphics.FromImage(picture), jpeg As New IO.MemoryStream
            g.Clear(Color.DarkSlateBlue)
            Dim radius As Integer = Math.Max(4, 30 + 6 * state(2))
            g.FillEllipse(Brushes.Orange, 160 + 12 * state(0) - radius, 120 + 12 * state(1) - radius, 2 * radius, 2 * radius)
            Using font As New Font(FontFamily.GenericSansSerif, 14)
                g.DrawString(String.Format("Camera {0}  pan {1} tilt {2} zoom {3}", number, state(0), state(1), state(2)), font, Brushes.White, 8, 8)
            End Using
            picture.Save(jpeg, Imaging.ImageFormat.Jpeg)
            Return jpeg.ToArray()
        End Using
    End Function
End Module
