<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' One test a job of Form1, through its menu and the editor's toolbar.
Public Class Form1Tests

    ''' <summary>
    ''' Passes only if setLicenceKey reports its refusal through the Error event, since the test
    ''' reads the message from that event.
    ''' </summary>
    <Fact>
    Public Sub StartShowsTheSampleAndRefusesTheLicenceKey()
        Drive(Sub(form)
                  ' Assert.Equal on sequences compares element by element, so an added, missing or
                  ' reordered top-level menu fails the test.
                  Assert.Equal({"File", "Edit", "Options", "Selection"}, form.Menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
                  Assert.StartsWith("<DIV class=HeadCell align=center><FONT SIZE=4>", Editor(form).Text)
                  Assert.Equal("TextBox1", form.TextBox1.Text)
                  Dim refusal As String = Nothing
                  ' The handler is attached before the call so that it catches the refusal; if no
                  ' Error is raised, refusal stays Nothing and Assert.Contains fails.
                  AddHandler form.AxHTMLed1.Error, Sub(s, e) refusal = e.errDesc
                  form.AxHTMLed1.setLicenceKey("licenceKey")
                  Assert.Contains("licence", refusal)
              End Sub)
    End Sub

    <Fact>
    Public Sub OpenSegmentLoadsTheChosenFileAndCancelLeavesIt()
        ' Drive gives this path to the first open dialog and "Cancel" to the second.
        Dim path = TempFile(".html", "<P>opened</P>")
        Dim dialogs = Drive(Sub(form)
                                form.mnuOpenSegment.PerformClick()
                                Assert.Equal("<P>opened</P>", form.AxHTMLed1.DocumentHTML)
                                ' This dialog is cancelled, so the document must still hold the
                                ' content loaded by the first click.
                                form.mnuOpenSegment.PerformClick()
                                Assert.Equal("<P>opened</P>", form.AxHTMLed1.DocumentHTML)
                            End Sub, path, "Cancel")
        ' Drive records one entry for each dialog it answers, so a count of 2 shows that each
        ' click opened a dialog.
        Assert.Equal(2, dialogs.Count)
    End Sub

    <Fact>
    Public Sub SaveToFileWritesTheDocumentAndReportsAFailure()
        ' The file starts with other text, so the equality below holds only if the save replaces
        ' the whole file.
        Dim path = TempFile(".html", "old content")
        ' The replies go in order to the dialogs as they open: the path, then "OK", then a path
        ' under /proc where no folder can be created.
        Drive(Sub(form)
                  form.mnuSaveToFile.PerformClick()
                  Assert.Equal(form.AxHTMLed1.DocumentHTML, IO.File.ReadAllText(path))
                  Dim failure As String = Nothing
                  AddHandler form.AxHTMLed1.Error, Sub(s, e) failure = e.errDesc
                  form.mnuSaveToFile.PerformClick()
                  ' Only checks that some Error was raised, not its text.
                  Assert.NotNull(failure)
              End Sub, path, "OK", "/proc/no-such-dir/page.html")
    End Sub

    <Fact>
    Public Sub ExitEndsTheProcess()
        ' Runs this test assembly as its own program under mono, so ExitProbe.Main runs in a
        ' separate process and End cannot stop the test runner; CodeBase is a URI, so it is turned
        ' into a local path first.
        Dim probe = Process.Start(New ProcessStartInfo("mono", New Uri(GetType(ExitProbe).Assembly.CodeBase).LocalPath) With {.UseShellExecute = False})
        Assert.True(probe.WaitForExit(60000))
        ' An exit code of 0 rather than 3 shows the process ended before Main could return.
        Assert.Equal(0, probe.ExitCode)
    End Sub

    <Fact>
    Public Sub EditMenuCutsCopiesPastesUndoesAndRedoes()
        Drive(Sub(form)
                  Dim text = Editor(form)
                  ' The editor's text shows the raw markup, so the offsets below count tag
                  ' characters: "<B>one</B>" is the first 10 of 14 characters.
                  form.AxHTMLed1.DocumentHTML = "<B>one</B> two"
                  text.Select(0, 10)
                  form.mnuEditCut.PerformClick()
                  Assert.Equal(" two", text.Text)
                  ' " two" has length 4, so this places the caret at the end.
                  text.Select(4, 0)
                  form.mnuEditPaste.PerformClick()
                  Assert.Equal(" two<B>one</B>", text.Text)
                  ' Copies " two" and pastes it at position 0, which gives " two two<B>one</B>".
                  text.Select(0, 4)
                  form.mnuEditCopy.PerformClick()
                  text.Select(0, 0)
                  form.mnuEditPaste.PerformClick()
                  Assert.Equal(" two two<B>one</B>", text.Text)
                  ' Undo takes back only the last paste, and Redo applies it again.
                  form.mnuEditUndo.PerformClick()
                  Assert.Equal(" two<B>one</B>", text.Text)
                  form.mnuEditRedo.PerformClick()
                  Assert.Equal(" two two<B>one</B>", text.Text)
              End Sub)
    End Sub

    <Fact>
    Public Sub LockTogglesEditingAndTheCheck()
        Drive(Sub(form)
                  ' A single click sets three things at once, and the second click below must
                  ' reverse all of them.
                  form.mnuOptLock.PerformClick()
                  Assert.True(form.mnuOptLock.Checked)
                  Assert.True(Editor(form).ReadOnly)
                  Assert.False(ToolBar(form).Visible)
                  form.mnuOptLock.PerformClick()
                  Assert.False(form.mnuOptLock.Checked)
                  Assert.False(Editor(form).ReadOnly)
                  Assert.True(ToolBar(form).Visible)
              End Sub)
    End Sub

    <Fact>
    Public Sub SpellCheckListsUnknownWordsAndReportsOkAndCancel()
        ' The first click is answered "OK" and the second "Cancel".
        Dim dialogs = Drive(Sub(form)
                                form.mnuOptSpellCheck.PerformClick()
                                form.mnuOptSpellCheck.PerformClick()
                                ' The line from the second, cancelled run comes first, so each new
                                ' line is put at the top of TextBox1.
                                Assert.StartsWith("Spell Check Completed : User Clicked Cancel" & vbCrLf & "Spell Check Completed : User did not Cancel" & vbCrLf, form.TextBox1.Text)
                            End Sub, "OK", "Cancel")
        ' dialogs(0) is the text of the first dialog, which lists the words the checker does not
        ' know.
        Assert.Contains("rennoNex", dialogs(0))
        Assert.Contains("editting", dialogs(0))
        Assert.DoesNotContain("Features", dialogs(0))
        Assert.DoesNotContain("relativeFull", dialogs(0))
    End Sub

    <Fact>
    Public Sub SelectionAsTextAndAsHtml()
        Dim dialogs = Drive(Sub(form)
                                ' Select(3, 23) skips "<P>" and covers "<B>fish &amp; chips</B>":
                                ' 3 + 5 + 5 + 6 + 4 = 23 characters.
                                form.AxHTMLed1.DocumentHTML = "<P><B>fish &amp; chips</B></P>"
                                Editor(form).Select(3, 23)
                                form.mnuSelAsText.PerformClick()
                                form.mnuSelAsHTML.PerformClick()
                                Editor(form).Select(0, 0)
                                form.mnuSelAsText.PerformClick()
                            End Sub, "OK", "OK", "OK")
        ' As text, tags are dropped and "&amp;" is decoded; as HTML, the markup is kept; an empty
        ' selection gives an empty string.
        Assert.Equal({"fish & chips", "<B>fish &amp; chips</B>", ""}, dialogs)
    End Sub

    <Fact>
    Public Sub InsertHtmlReplacesPrecedesOrFollowsTheSelection()
        ' The HTML that each of the three insert items adds.
        Const Field = "<A href="""" style=""color:BLUE"">MAILMERGEFIELD</A>"
        Drive(Sub(form)
                  Dim text = Editor(form)
                  Dim results As New List(Of String)
                  For Each item In {form.mnuSelInsReplace, form.mnuSelInsBefore, form.mnuSelInsAfter}
                      ' The document is reset on every pass, so each item acts on the same "a[b]c"
                      ' with "[b]" (offset 1, length 3) selected.
                      form.AxHTMLed1.DocumentHTML = "a[b]c"
                      text.Select(1, 3)
                      item.PerformClick()
                      results.Add(text.Text)
                  Next
                  Assert.Equal({"a" & Field & "c", "a" & Field & "[b]c", "a[b]" & Field & "c"}, results)
              End Sub)
    End Sub

    <Fact>
    Public Sub FormatSelectionWrapsItInTheGreenSpan()
        Drive(Sub(form)
                  form.AxHTMLed1.DocumentHTML = "a[b]c"
                  Editor(form).Select(1, 3)
                  form.mnuSelFormatSpan.PerformClick()
                  ' The span wraps the selected markup exactly and leaves the text around it
                  ' unchanged.
                  Assert.Equal("a<SPAN style=""color:green"">[b]</SPAN>c", form.AxHTMLed1.DocumentHTML)
              End Sub)
    End Sub

    <Fact>
    Public Sub ToolbarClickIsShownAndActsUnlessCancelled()
        Drive(Sub(form)
                  form.AxHTMLed1.DocumentHTML = "one two"
                  ' Selects "one " so that the Cut button (item 0) leaves "two".
                  Editor(form).Select(0, 4)
                  ToolBar(form).Items(0).PerformClick()
                  Assert.Equal("two", form.AxHTMLed1.DocumentHTML)
                  Assert.StartsWith("Toolbar button Clicked : Cut" & vbCrLf, form.TextBox1.Text)
                  ' Setting cancel in a ToolButtonClick handler must stop the button's action, so
                  ' the document stays "two".
                  AddHandler form.AxHTMLed1.ToolButtonClick, Sub(s, e) e.cancel = True
                  ToolBar(form).Items(4).PerformClick()
                  Assert.Equal("two", form.AxHTMLed1.DocumentHTML)
              End Sub)
    End Sub

    <Fact>
    Public Sub TypedKeyIsRelayedAsASCIIKeyPress()
        Drive(Sub(form)
                  Dim key = 0
                  AddHandler form.AxHTMLed1.ASCIIKeyPress, Sub(s, e) key = e.keyCode
                  ' What typing "x" in the editor raises; Mono's SendKeys finds no active window under Xvfb.
                  GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Editor(form), {New KeyPressEventArgs("x"c)})
                  ' AscW("x"c) is 120, the value the editor must relay as keyCode.
                  Assert.Equal(AscW("x"c), key)
              End Sub)
    End Sub

End Class

' The exit job's probe: the test runs this assembly as a program that opens Form1 and clicks
' File > Exit; End must stop the process before Main returns 3.
Public Module ExitProbe
    Public Function Main() As Integer
        Dim form As New Form1
        form.Show()
        ' Lets the shown form handle its pending messages before the menu item is clicked.
        Application.DoEvents()
        form.mnuFileExit.PerformClick()
        Return 3
    End Function
End Module
