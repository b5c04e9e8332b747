' A Windows Forms host for an ActiveX HTML editor control. On load it fills the control with
' sample HTML and sets up its image store, stylesheet, base URL and FTP settings. Menu handlers
' pass straight through to the control's file, edit, selection, image and spell-check commands.
' Control events for FTP errors, success, progress, toolbar clicks and spell-check completion go
' through addMessage into TextBox1, newest entry on top. The FTP user and password are read from
' application settings only in Form1_Load, so every FTP-using menu relies on that handler having
' already run.
Partial Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' ActiveX controls and Windows Forms need a single-threaded apartment, so Main is marked
    ''' STAThread. Application.Run then pumps messages until Form1 closes.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    ''' <summary>
    ''' Receives the control's Error event but does nothing with it, so these errors never reach the
    ''' TextBox1 log the way FTP errors do.
    ''' </summary>
    Private Sub AxHTMLed1_Error(ByVal sender As Object, ByVal e As AxlorbeVia.__HTMLed_ErrorEvent) Handles AxHTMLed1.Error

    End Sub

    ''' <summary>
    ''' Puts each message in front of the existing text, so the newest appears first. For example,
    ''' adding "A" and then "B" leaves "B", a line break, then "A".
    ''' </summary>
    Private Sub addMessage(ByVal strMessage As String)

        TextBox1.Text = strMessage & vbCrLf & TextBox1.Text

    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim str As String

        ' Empties the control first. The sample markup built in str is assigned only after the
        ' image store, licence, upload flag, stylesheet and base URL have been set.
        AxHTMLed1.DocumentHTML = ""

        str = "<DIV class=HeadCell align=center><FONT SIZE=4>rennoNex HTML Editor 2.5</FONT></DIV>"
        str += "<TABLE cellSpacing=0 cellPadding=0>"
        str += "<TR>"
        str += "<TD width=200><A href=""http://editor-vendor.example/vpages.aspx?ID=HTML Editor OCX""><IMG height=138 alt=""HTML Editor Control 2.5"" src=""http://editor-vendor.example/contentImages/editor6.jpg"" width=200 border=0></A></TD>"
        str += "<TD vAlign=top><BR><BR>New Features : <BR>"
        str += "<UL>"
        str += "<LI>Links and images paths may be made relative"
        str += "<LI>Full support for Microsoft Access"
        str += "<LI>Images may be inserted and referenced in your HTML as local files and batch uploaded"
        str += "<LI>Localization of tool tips and Context menus via an editable language file"
        str += "<LI>Selection Highlighting for Cells, Tables and other HTML elements"
        str += "<LI>Fully customizable toolbars"
        str += "<LI>FTP Image Library Browsing"
        str += "<LI>Spell Checking</span>"
        str += "<BR><A href=""http://editor-vendor.example/download/setupHTMLEdit.exe""><IMG height=21 alt=""Click to download an evaluation version of the HTML Editor ActiveX control"" src=""http://editor-vendor.example/contentImages/download.gif"" width=81 border=0></A></LI></UL></TD></TR>"
        str += "<TR>"
        str += "<TD class=paddedCell colSpan=2>"
        str += "A data bindable HTML WYSIWYG Designer ActiveX Control for Website CMS designers. " & _
            "Features table editting, CSS support via a CSS file or string. The embedded FTP class " & _
            "can upload images to a webserver automatically or, can be used independently to " & _
            "manage other website content. <BR><BR>HTML DOM branch status bar allows manipulation " & _
            "of tags, object properties and CSS classes of any HTML node. The CSS class of any " & _
            "HTML element can be altered with a single mouse click. Images may be resized proportionally or&nbsp;by " & _
            "'click-and-drag'. <BR><BR>The editing features of the control can be disabled "
        str += "( which hides all the UI controls, and prevents&nbsp; the control from reacting to " & _
            "mouse and keyboard events in the displayed HTML ).&nbsp; <BR><BR><BR><A href=""http://editor-vendor.example/vpages.aspx?ID=HTML Editor OCX"">more&nbsp;info&nbsp;....&nbsp;</A></TD></TR></TABLE>"
        ' Locally inserted images are kept under the folder the executable started from.
        AxHTMLed1.LocalImageStore = Application.StartupPath

        AxHTMLed1.setLicenceKey("licenceKey")

        ' Automatic image upload starts off. mnuOptImgUploadFlag_Click toggles it later.
        AxHTMLed1.UploadImages = False

        AxHTMLed1.CSSText = "http://editor-vendor.example/css/stylesEG.css"

        AxHTMLed1.BaseURL = "http://editor-vendor.example/"

        AxHTMLed1.DocumentHTML = str

        ' These settings serve PutFileFTP and UploadAllImages in the menu handlers below.
        ' AppSettings returns Nothing for a key missing from the configuration file.
        AxHTMLed1.FTPHost = "editor-vendor.example"
        AxHTMLed1.FTPInitDir = "editor-vendor.example/www/sample"
        AxHTMLed1.FTPPassive = True
        AxHTMLed1.FTPPassword = System.Configuration.ConfigurationManager.AppSettings("FTPPassword")
        AxHTMLed1.FTPSaveToURL = "http://editor-vendor.example/sample/"
        AxHTMLed1.FTPTransferType = lorbeVia.ed_FTPTransferType.ed_FTP_Image
        AxHTMLed1.FTPUser = System.Configuration.ConfigurationManager.AppSettings("FTPUser")

        ' The control's own FTP dialog is switched off. Transfer feedback comes only through the
        ' FTP events logged at the end of this class.
        AxHTMLed1.ShowFTPDialog = False

    End Sub

    Private Sub mnuOpenSegment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenSegment.Click
        AxHTMLed1.Open_document()
    End Sub

    Private Sub mnuSaveToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveToFile.Click
        AxHTMLed1.Save_document()
    End Sub

    Private Sub mnuSaveToWebServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveToWebServer.Click

        ' Kill raises an error when the file does not exist yet. Resume Next ignores that error,
        ' and GoTo 0 brings back normal error raising before the steps that matter.
        On Error Resume Next
        Kill("C:\temp.inc")
        On Error GoTo 0

        ' The user is asked about uploading only when the document actually references local
        ' images. Answering No still saves and sends the page.
        If AxHTMLed1.CountLocalImages() > 0 Then
            If MsgBox("Upload locally referenced images before continuing?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                AxHTMLed1.UploadAllImages()
            End If
        End If

        ' Writes the current document to the temporary file that PutFileFTP sends next.
        AxHTMLed1.Save_document("C:\temp.inc", False)

        ' The remote name comes from the window handle, so each running window gets its own file.
        ' For example, handle 1049 gives "1049.inc", and the same name is appended to the viewer
        ' address below.
        If AxHTMLed1.PutFileFTP("C:\temp.inc", Me.Handle.ToString() & ".inc") Then

            ' Dir returns an empty string when the path does not exist, so the browser is started
            ' only if its executable is found.
            If Dir("C:\Program Files\Internet Explorer\IEXPLORE.EXE") <> "" Then
                Shell("C:\Program Files\Internet Explorer\IEXPLORE.EXE http://editor-vendor.example/showcontent.asp?pagetodisplay=sample/" & Me.Handle.ToString() & ".inc", AppWinStyle.NormalFocus)
            Else
                MsgBox("Cant find your browser exe .. please edit the line of code before this one!!!", MsgBoxStyle.Information)
            End If
        Else
            MsgBox("Could not save to FTP Server", MsgBoxStyle.Information, "HTML Editor VB.NET Example")
        End If

    End Sub

    ''' <summary>
    ''' End stops the process at once, without the form's usual closing sequence.
    ''' </summary>
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        End
    End Sub

    Private Sub mnuEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCut.Click
        AxHTMLed1.cut_document()
    End Sub

    Private Sub mnuEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCopy.Click
        AxHTMLed1.copy_document()
    End Sub

    Private Sub mnuEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditPaste.Click
        AxHTMLed1.paste_document()
    End Sub

    Private Sub mnuEditUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditUndo.Click
        AxHTMLed1.undo_document()
    End Sub

    Private Sub mnuEditRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRedo.Click
        AxHTMLed1.redo_document()
    End Sub

    Private Sub mnuOptLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptLock.Click
        ' The check mark is the inverse of EditorEnabled, so a checked Lock item means editing is
        ' disabled. The upload flag at mnuOptImgUploadFlag_Click works the other way: its check
        ' mirrors the flag directly.
        AxHTMLed1.EditorEnabled = Not AxHTMLed1.EditorEnabled
        mnuOptLock.Checked = Not AxHTMLed1.EditorEnabled
    End Sub

    Private Sub mnuOptSpellCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptSpellCheck.Click
        AxHTMLed1.SpellCheck()
    End Sub

    Private Sub mnuOptImgUploadFlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptImgUploadFlag.Click
        AxHTMLed1.UploadImages = Not AxHTMLed1.UploadImages
        mnuOptImgUploadFlag.Checked = AxHTMLed1.UploadImages
    End Sub

    Private Sub mnuOptImgInsertNoFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptImgInsertNoFTP.Click
        AxHTMLed1.Insert_Image_NoFTP()
    End Sub

    Private Sub mnuOptImgUploadAllLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptImgUploadAllLocal.Click

        ' Counting first lets the user see a message instead of starting an upload with nothing to
        ' send.
        If AxHTMLed1.CountLocalImages() > 0 Then
            AxHTMLed1.UploadAllImages()
        Else
            MsgBox("There are no local images to upload!", MsgBoxStyle.Information, "HTML Editor Example")
        End If
    End Sub

    Private Sub mnuSelAsText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelAsText.Click
        ' The Boolean argument picks the form of the selection that is shown. False here and True
        ' in mnuSelAsHTML_Click are the only difference between the two handlers.
        MsgBox(AxHTMLed1.GetCurrentSelection(False))
    End Sub

    Private Sub mnuSelAsHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelAsHTML.Click
        MsgBox(AxHTMLed1.GetCurrentSelection(True))
    End Sub

    Private Sub mnuSelInsReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelInsReplace.Click
        ' The three insert handlers send the same placeholder link and differ only in the insert
        ' type: replace the selection, go before it, or go after it.
        AxHTMLed1.InsertAtCursor("<A href="""" style=""color:BLUE"">MAILMERGEFIELD</A>", lorbeVia.ed_InsertType.ed_Replace_Selection)
    End Sub

    Private Sub mnuSelInsBefore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelInsBefore.Click
        AxHTMLed1.InsertAtCursor("<A href="""" style=""color:BLUE"">MAILMERGEFIELD</A>", lorbeVia.ed_InsertType.ed_Insert_before_Selection)
    End Sub

    Private Sub mnuSelInsAfter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelInsAfter.Click
        AxHTMLed1.InsertAtCursor("<A href="""" style=""color:BLUE"">MAILMERGEFIELD</A>", lorbeVia.ed_InsertType.ed_Insert_after_Selection)
    End Sub

    Private Sub mnuSelFormatSpan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelFormatSpan.Click
        ' The selection is wrapped between the given opening and closing tag strings.
        AxHTMLed1.FormatSelection("<SPAN style=""color:green"">", "</SPAN>")
    End Sub

    Private Sub AxHTMLed1_FTPError(ByVal sender As Object, ByVal e As AxlorbeVia.__HTMLed_FTPErrorEvent) Handles AxHTMLed1.FTPError
        ' Only errDesc is logged. The FTP menus keep their own message boxes for overall success
        ' or failure.
        Me.addMessage("FTP Error : " & e.errDesc)
    End Sub

    Private Sub AxHTMLed1_FTPSuccess(ByVal sender As Object, ByVal e As AxlorbeVia.__HTMLed_FTPSuccessEvent) Handles AxHTMLed1.FTPSuccess
        Me.addMessage("FTP Event : " & e.message)
    End Sub

    Private Sub AxHTMLed1_FTPTransferProgress(ByVal sender As Object, ByVal e As AxlorbeVia.__HTMLed_FTPTransferProgressEvent) Handles AxHTMLed1.FTPTransferProgress
        ' Each progress event adds one line, for example "FTP Transfer Progress : 512 of 2048", so
        ' a single transfer can add many lines.
        Me.addMessage("FTP Transfer Progress : " & e.currentBytes.ToString() & " of " & e.totalBytes.ToString())
    End Sub

    Private Sub AxHTMLed1_ToolButtonClick(ByVal sender As Object, ByVal e As AxlorbeVia.__HTMLed_ToolButtonClickEvent) Handles AxHTMLed1.ToolButtonClick
        ' Logs the control's name for whichever toolbar button was pressed. The click itself is
        ' not handled here.
        Me.addMessage("Toolbar button Clicked : " & e.buttonName)
    End Sub

    Private Sub AxHTMLed1_SpellCheckComplete(ByVal sender As Object, ByVal e As AxlorbeVia.__HTMLed_SpellCheckCompleteEvent) Handles AxHTMLed1.SpellCheckComplete
        ' The cancelled flag only picks which of the two log messages is written. The result is
        ' logged either way.
        If e.cancelled = True Then
            addMessage("Spell Check Completed : User Clicked Cancel")
        Else
            addMessage("Spell Check Completed : User did not Cancel")
        End If

    End Sub

End Class
