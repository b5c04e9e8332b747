' Drives Form1 as Main does: on an STA thread the form is created and shown, then the job
' clicks its menu items. Modal dialogs are answered from a timer that finds them in
' Application.OpenForms; a reply is a button's text, or a file name for a file dialog.
Public Module FormDriver

    Private pending As Queue(Of String)
    Private messages As List(Of String)
    Private timer As Timer

    ' Returns the texts of the message boxes and the titles of the other dialogs, in order.
    Public Function Drive(job As Action(Of Form1), ParamArray replies() As String) As List(Of String)
        pending = New Queue(Of String)(replies)
        messages = New List(Of String)
        Dim failure As Exception = Nothing
        Dim thread As New Threading.Thread(
            Sub()
                Dim form As New Form1
                Try
                    form.Show()
                    Application.DoEvents()
                    Arm()
                    job(form)
                Catch ex As Exception
                    failure = ex
                Finally
                    timer.Dispose()
                    form.Dispose()
                End Try
            End Sub)
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        Assert.True(thread.Join(60000), "the job did not end")
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.Empty(pending)
        Return messages
    End Function

    ' A click may open the next dialog in a modal loop of its own, in which Mono fires no timer
    ' whose Tick is still running: each reply hands on to a new timer before it clicks.
    Private Sub Arm()
        timer = New Timer With {.Interval = 100}
        AddHandler timer.Tick, AddressOf Reply
        timer.Start()
    End Sub

    Private Sub Reply(sender As Object, e As EventArgs)
        Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
        If dialog Is Nothing Then Return
        Dim reply = If(pending.Count = 0, "", pending.Peek())
        Dim button = dialog.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = reply)
        Dim fileName = dialog.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        If button Is Nothing AndAlso fileName Is Nothing AndAlso pending.Count > 0 Then Return
        ' Mono's message box draws its text, kept in a field of its own; other dialogs give their title.
        Dim text = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        messages.Add(If(text Is Nothing, dialog.Text, CStr(text.GetValue(dialog))))
        If pending.Count = 0 Then
            dialog.Close()
            Return
        End If
        pending.Dequeue()
        If button Is Nothing Then
            fileName.Text = reply
            button = dialog.AcceptButton
        End If
        timer.Dispose()
        Arm()
        button.PerformClick()
    End Sub

    ' A new file of that content in the temporary folder, its name ending in the given suffix.
    Public Function TempFile(suffix As String, content As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & suffix)
        IO.File.WriteAllText(path, content)
        Return path
    End Function

    ' The editor's text box and toolbar inside the wrapper, as the user sees them.
    Public Function Editor(form As Form1) As RichTextBox
        Return form.AxHTMLed1.Controls(0).Controls.OfType(Of RichTextBox)().Single()
    End Function

    Public Function ToolBar(form As Form1) As ToolStrip
        Return form.AxHTMLed1.Controls(0).Controls.OfType(Of ToolStrip)().Single()
    End Function

End Module
