' The FTP and image jobs, against the server of stubs/ftp-server started with its default folder.
Public Class FtpTests

    ''' <summary>
    ''' Where the stub server stores uploads; a file saved here is what the page refers to as
    ''' SaveToURL plus its file name.
    ''' </summary>
    Private Const Served = "/tmp/ftp-root/editor-vendor.example/www/sample/"
    Private Const SaveToURL = "http://editor-vendor.example/sample/"

    ' A local image file of 5001 bytes: two FTP blocks.
    Private Shared Function Picture() As String
        ' With 4096-byte blocks, the first block carries 4096 bytes and the second the remaining
        ' 905.
        Return TempFile(".gif", New String("x"c, 5001))
    End Function

    <Fact>
    Public Sub SaveToWebserverUploadsImagesThenThePageAsHandleInc()
        Dim image = Picture()
        Dim page As String = Nothing, handle As String = Nothing
        ' "Yes" answers the upload question and "OK" answers the browser message that follows.
        Dim dialogs = Drive(Sub(form)
                                form.AxHTMLed1.DocumentHTML = "<P><IMG src=""" & image & """></P>"
                                form.mnuSaveToWebServer.PerformClick()
                                ' The handle is read inside the job because Drive disposes of the
                                ' form when the job ends, and the page is stored under that
                                ' handle.
                                handle = form.Handle.ToString()
                                page = form.AxHTMLed1.DocumentHTML
                                Assert.Contains("FTP Transfer Progress : 4096 of 5001", form.TextBox1.Text)
                                ' New lines go at the top of TextBox1, so the last event reported
                                ' was the 226 reply.
                                Assert.StartsWith("FTP Event : 226", form.TextBox1.Text)
                            End Sub, "Yes", "OK")
        Assert.Equal("Upload locally referenced images before continuing?", dialogs(0))
        Assert.StartsWith("Cant find your browser exe", dialogs(1))
        ' The stored page has its image src rewritten from the local path to the server URL.
        Assert.Equal("<P><IMG src=""" & SaveToURL & IO.Path.GetFileName(image) & """></P>", IO.File.ReadAllText(Served & handle & ".inc"))
    End Sub

    <Fact>
    Public Sub SaveToWebserverReportsAnFtpFailure()
        Dim dialogs = Drive(Sub(form)
                                ' Pointing the FTP start folder at a folder that does not exist
                                ' makes the transfer fail, and the only dialog is the failure
                                ' message.
                                form.AxHTMLed1.FTPInitDir = "no/such/folder"
                                form.mnuSaveToWebServer.PerformClick()
                                Assert.StartsWith("FTP Error : ", form.TextBox1.Text)
                            End Sub, "OK")
        Assert.Equal({"Could not save to FTP Server"}, dialogs)
    End Sub

    <Fact>
    Public Sub AlwaysUploadImagesMakesTheImageButtonUpload()
        Dim image = Picture()
        Drive(Sub(form)
                  form.mnuOptImgUploadFlag.PerformClick()
                  ' And and Or evaluate both operands, so the menu check and the editor's
                  ' UploadImages property must change together.
                  Assert.True(form.mnuOptImgUploadFlag.Checked And form.AxHTMLed1.UploadImages)
                  form.AxHTMLed1.DocumentHTML = ""
                  ' Toolbar item 5 opens a file dialog that Drive answers with the image path;
                  ' with uploads on, the inserted src is the server URL.
                  ToolBar(form).Items(5).PerformClick()
                  Assert.Equal("<IMG src=""" & SaveToURL & IO.Path.GetFileName(image) & """>", form.AxHTMLed1.DocumentHTML)
                  form.mnuOptImgUploadFlag.PerformClick()
                  Assert.False(form.mnuOptImgUploadFlag.Checked Or form.AxHTMLed1.UploadImages)
              End Sub, image)
        Assert.True(IO.File.Exists(Served & IO.Path.GetFileName(image)))
    End Sub

    <Fact>
    Public Sub InsertAnImageWithNoUploadPutsItsPathAtTheCursor()
        Dim image = Picture()
        Drive(Sub(form)
                  form.AxHTMLed1.DocumentHTML = "ab"
                  ' An empty selection at offset 1 places the cursor between "a" and "b".
                  Editor(form).Select(1, 0)
                  form.mnuOptImgInsertNoFTP.PerformClick()
                  Assert.Equal("a<IMG src=""" & image & """>b", form.AxHTMLed1.DocumentHTML)
              End Sub, image)
        ' With no upload, the image keeps its local path and nothing reaches the server.
        Assert.False(IO.File.Exists(Served & IO.Path.GetFileName(image)))
    End Sub

    <Fact>
    Public Sub UploadAllLocalImagesRewritesTheirSrcOrSaysThereAreNone()
        Dim name = IO.Path.GetFileName(Picture())
        Dim events As New List(Of String)
        Dim dialogs = Drive(Sub(form)
                                ' Run on the starting document, this click gives the message that
                                ' there are no local images.
                                form.mnuOptImgUploadAllLocal.PerformClick()
                                ' The handlers are added after the first click, so the events come
                                ' only from the second click.
                                AddHandler form.AxHTMLed1.BeginImageUpload, Sub() events.Add("begin")
                                AddHandler form.AxHTMLed1.EndImageUpload, Sub() events.Add("end")
                                ' The relative name resolves against the temporary folder where
                                ' Picture wrote the file; the http image is left as it is.
                                form.AxHTMLed1.LocalImageStore = IO.Path.GetTempPath()
                                form.AxHTMLed1.DocumentHTML = "<IMG src=""" & name & """><IMG src=http://editor-vendor.example/a.gif>"
                                form.mnuOptImgUploadAllLocal.PerformClick()
                                Assert.Equal("<IMG src=""" & SaveToURL & name & """><IMG src=http://editor-vendor.example/a.gif>", form.AxHTMLed1.DocumentHTML)
                            End Sub, "OK")
        Assert.Equal({"There are no local images to upload!"}, dialogs)
        Assert.Equal({"begin", "end"}, events)
        ' A length of 5001 shows both blocks arrived.
        Assert.Equal(5001, New IO.FileInfo(Served & name).Length)
    End Sub

End Class
