<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    <Fact>
    Public Sub StartFillsCamerasAndReadsSettings()
        Using f As New fWXP
            f.Show()
            ' Camera choices are the strings 1 to 10, and the start fills host, port and camera
            ' from the settings it reads.
            Assert.Equal(Enumerable.Range(1, 10).Select(Function(i) i.ToString), f.edCamNum.Items.Cast(Of String))
            Assert.Equal("127.0.0.1", f.edHost.Text)
            Assert.Equal("8080", f.edPort.Text)
            Assert.Equal("1", f.edCamNum.Text)
        End Using
    End Sub

    <Fact>
    Public Sub QuitSavesWhereTheStartReads()
        Dim path As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings.xml")
        ' The shipped file is kept here and written back in Finally, so the values saved by Quit
        ' do not reach other tests.
        Dim shipped As String = File.ReadAllText(path)
        Try
            Using f As New fWXP
                f.Show()
                f.edHost.Text = "localhost"
                f.edPort.Text = "8081"
                f.edCamNum.Text = "3"
                ' Quit saves the three fields, and the second form must read them back.
                f.mQuit.PerformClick()
            End Using
            Using f As New fWXP
                f.Show()
                Assert.Equal({"localhost", "8081", "3"}, {f.edHost.Text, f.edPort.Text, f.edCamNum.Text})
            End Using
        Finally
            File.WriteAllText(path, shipped)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsRules()
        ' GetTempFileName creates the file, and Finally deletes it.
        Dim path As String = IO.Path.GetTempFileName()
        Try
            ' _settings is Shared, which is why the assembly runs its tests one at a time.
            fWXP._settings = New Hashtable From {{"Host", "cam.local"}, {"doAuth", "True"}}
            Call New fWXP().SaveSettingsToXML(path)
            fWXP.LoadSettingsFromXML(path)
            ' A save followed by a load keeps exactly the two entries, with their values as
            ' strings.
            Assert.Equal(2, fWXP._settings.Count)
            Assert.Equal("cam.local", fWXP._settings("Host"))
            Assert.Equal("True", fWXP._settings("doAuth"))

            File.WriteAllText(path, "<configuration><appsettings>")
            ' An unclosed appsettings element and a missing file both leave the table empty rather
            ' than throwing.
            fWXP.LoadSettingsFromXML(path)
            Assert.Empty(fWXP._settings)
            fWXP.LoadSettingsFromXML(path & ".missing")
            Assert.Empty(fWXP._settings)

            File.WriteAllText(path, "<configuration/>")
            ' A well-formed file with no appsettings element, or with two of them, throws instead.
            Assert.ThrowsAny(Of Exception)(Sub() fWXP.LoadSettingsFromXML(path))
            File.WriteAllText(path, "<configuration><appsettings/><appsettings/></configuration>")
            Assert.ThrowsAny(Of Exception)(Sub() fWXP.LoadSettingsFromXML(path))
        Finally
            File.Delete(path)
        End Try
    End Sub
End Class
