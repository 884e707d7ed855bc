Imports System.Net.Sockets

''' <summary>
''' Returns silently when the deadline passes, so the caller's next assertion reports the timeout.
''' DoEvents lets callbacks marshalled to this thread run in the meantime, such as the Answering
''' timer's ticks.
''' </summary>
Public Class HelperClassTests
    Inherits UiTest

    ''' <summary>
    ''' Pumps the test thread's messages until done, for at most ten seconds.
    ''' </summary>
    Private Shared Sub WaitUntil(done As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(10)
        While Not done() AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        End While
    End Sub

    Private Shared Function WaitFor(file As String) As String
        ' Waits for content as well as existence, since the file can be seen between its creation
        ' and the write. After ten seconds ReadAllText throws if the file never appeared.
        WaitUntil(Function() IO.File.Exists(file) AndAlso New FileInfo(file).Length > 0)
        Return IO.File.ReadAllText(file)
    End Function

    <Fact>
    Sub DocumentManagerSavesNewRtfFilesAndOpensTheChosenOne()
        Dim manager As New DocumentManager()
        manager.Save("{\rtf1 one}")
        ' The pause and the ordering by name expect the two saved files to get distinct names that
        ' sort in save order.
        Threading.Thread.Sleep(1)
        manager.Save("{\rtf1 two}")
        Assert.Equal({"{\rtf1 one}", "{\rtf1 two}"}, Directory.GetFiles("Data/Documents", "doc_*.rtf").OrderBy(Function(f) f).Select(AddressOf File.ReadAllText))

        File.WriteAllText(Path.Combine(Folder, "c.rtf"), "{\rtf1 chosen}")
        Dim text As String = Nothing
        Answering(Sub() text = manager.Open(), Pick("c.rtf"))
        Assert.Equal("{\rtf1 chosen}", text)
        ' Cancel in the file dialog makes Open return an empty string rather than Nothing.
        Answering(Sub() text = manager.Open(), Click("Cancel"))
        Assert.Equal("", text)
    End Sub

    <Fact>
    Sub AutoSaveWritesTheEditorsRtfEveryFiveSecondsOnItsThread()
        Dim engine As New AutoSaveEngine()
        Using rtb As New RichTextBox With {.Text = "autosaved"}
            ' The handle is created first because marshalling a call to a control's thread needs
            ' one.
            rtb.CreateControl()
            engine.Start(rtb)
            ' The private timer is read by reflection to see which thread raises Elapsed. Seeing
            ' the test thread means the ticks are marshalled to the editor's thread and run while
            ' WaitFor pumps messages.
            Dim timer = DirectCast(GetType(AutoSaveEngine).GetField("saveTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(engine), Timers.Timer)
            Dim elapsedOn As Threading.Thread = Nothing
            AddHandler timer.Elapsed, Sub() elapsedOn = Threading.Thread.CurrentThread
            Try
                Assert.Contains("autosaved", WaitFor("Data/Temp/autosave.rtf"))
                Assert.Same(Threading.Thread.CurrentThread, elapsedOn)
            Finally
                ' Disposed explicitly so the timer stops before UiTest deletes the folder it
                ' writes into.
                timer.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Sub EncryptionEngineGivesBase64AesDependingOnKeyAndText()
        Dim engine As New EncryptionEngine()
        Dim cipher = engine.Encrypt("text", "key")
        ' Four UTF-8 bytes pad to one 16-byte AES block, and the equal second result shows that no
        ' random IV or salt is mixed in.
        Assert.Equal(16, Convert.FromBase64String(cipher).Length)
        Assert.Equal(cipher, engine.Encrypt("text", "key"))
        Assert.NotEqual(cipher, engine.Encrypt("text", "other key"))
        Assert.NotEqual(cipher, engine.Encrypt("next", "key"))
    End Sub

    <Fact>
    Sub FormattingSetsTheSelectionFontAndExporterWritesEncodedHtml()
        Using rtb As New RichTextBox With {.Text = "a <b> & c"}
            rtb.Select(2, 3)
            Formatting.ApplyFont(rtb, FontFamily.GenericSerif.Name, 20, "Bold Italic")
            Assert.Equal(New Font(FontFamily.GenericSerif, 20, FontStyle.Bold Or FontStyle.Italic), rtb.SelectionFont)
            ' A style name the code doesn't know falls back to Regular.
            Formatting.ApplyFont(rtb, FontFamily.GenericSerif.Name, 20, "Heavy")
            Assert.Equal(FontStyle.Regular, rtb.SelectionFont.Style)

            Exporter.ExportToHtml(rtb, "out.html")
            Assert.Equal("<html><body><pre>a &lt;b&gt; &amp; c</pre></body></html>", File.ReadAllText("out.html"))
        End Using
    End Sub

    <Fact>
    Sub CloudSyncPostsTheContentToTheUploadAddressAndTellsAFailure()
        ' Binding port 0 makes the system pick a free loopback port, which is released at once for
        ' the stub to take.
        Dim free As New TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port = DirectCast(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        Dim stub = UploadStub.Start(port, "uploads")
        Try
            Global.RenteNor.My.MySettings.Default.CloudUploadUrl = "http://127.0.0.1:" & port & "/upload"
            Call New CloudSyncService().Upload("{""doc"":""hello""}")
            ' The stub numbers bodies from 1, so the first upload lands in upload-1.json.
            Assert.Equal("{""doc"":""hello""}", WaitFor("uploads/upload-1.json"))
        Finally
            stub.Stop()
        End Try

        ' Nothing listens now, then the server answers with an error status: each is told.
        Dim uploadFailing = Sub() Answering(Sub()
                                                ' Upload reports its failure after it returns, so
                                                ' the test waits until one more dialog has been
                                                ' answered.
                                                Dim told = Seen.Count + 1
                                                Call New CloudSyncService().Upload("{}")
                                                WaitUntil(Function() Seen.Count >= told)
                                            End Sub, Click("OK"))
        ' First failure: the stub is stopped, so nothing answers on the port.
        uploadFailing()
        Dim server As New Net.HttpListener()
        server.Prefixes.Add("http://127.0.0.1:" & port & "/")
        server.Start()
        ' Second failure: a one-shot server answers the next request with status 500.
        server.BeginGetContext(Sub(r)
                                   Dim response = server.EndGetContext(r).Response
                                   response.StatusCode = 500
                                   response.Close()
                               End Sub, Nothing)
        Try
            uploadFailing()
        Finally
            server.Stop()
        End Try
        Assert.Equal(2, Seen.Where(Function(s) s.StartsWith("Upload failed: ")).Count())
    End Sub

End Class
