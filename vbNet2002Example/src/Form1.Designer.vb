Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuSelFormatSpan As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelInsAfter As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelInsBefore As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelInsReplace As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelAsHTML As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelAsText As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptImgUploadAllLocal As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptImgInsertNoFTP As System.Windows.Forms.MenuItem
    Friend WithEvents AxHTMLed1 As AxlorbeVia.AxHTMLed
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents mnuOptImgUploadFlag As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptSpellCheck As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptLock As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditRedo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditUndo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenSegment As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveToFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveToWebServer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditCut As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.AxHTMLed1 = New AxlorbeVia.AxHTMLed
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuOpenSegment = New System.Windows.Forms.MenuItem
        Me.mnuSaveToFile = New System.Windows.Forms.MenuItem
        Me.mnuSaveToWebServer = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuEditCut = New System.Windows.Forms.MenuItem
        Me.mnuEditCopy = New System.Windows.Forms.MenuItem
        Me.mnuEditPaste = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.mnuEditUndo = New System.Windows.Forms.MenuItem
        Me.mnuEditRedo = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuOptLock = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.mnuOptImgUploadFlag = New System.Windows.Forms.MenuItem
        Me.mnuOptImgInsertNoFTP = New System.Windows.Forms.MenuItem
        Me.mnuOptImgUploadAllLocal = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.mnuOptSpellCheck = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuSelAsText = New System.Windows.Forms.MenuItem
        Me.mnuSelAsHTML = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.mnuSelInsReplace = New System.Windows.Forms.MenuItem
        Me.mnuSelInsBefore = New System.Windows.Forms.MenuItem
        Me.mnuSelInsAfter = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuSelFormatSpan = New System.Windows.Forms.MenuItem
        CType(Me.AxHTMLed1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxHTMLed1
        '
        Me.AxHTMLed1.Enabled = True
        Me.AxHTMLed1.Name = "AxHTMLed1"
        Me.AxHTMLed1.OcxState = CType(resources.GetObject("AxHTMLed1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxHTMLed1.Size = New System.Drawing.Size(680, 480)
        Me.AxHTMLed1.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(0, 488)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(680, 64)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "TextBox1"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenSegment, Me.mnuSaveToFile, Me.mnuSaveToWebServer, Me.MenuItem8, Me.mnuFileExit})
        Me.MenuItem1.Text = "File"
        '
        'mnuOpenSegment
        '
        Me.mnuOpenSegment.Index = 0
        Me.mnuOpenSegment.Text = "Open Segment"
        '
        'mnuSaveToFile
        '
        Me.mnuSaveToFile.Index = 1
        Me.mnuSaveToFile.Text = "Save To File"
        '
        'mnuSaveToWebServer
        '
        Me.mnuSaveToWebServer.Index = 2
        Me.mnuSaveToWebServer.Text = "Save To Webserver"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 3
        Me.MenuItem8.Text = "-"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 4
        Me.mnuFileExit.Text = "Exit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.MenuItem12, Me.mnuEditUndo, Me.mnuEditRedo})
        Me.MenuItem2.Text = "Edit"
        '
        'mnuEditCut
        '
        Me.mnuEditCut.Index = 0
        Me.mnuEditCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnuEditCut.Text = "Cut"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Index = 1
        Me.mnuEditCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuEditCopy.Text = "Copy"
        '
        'mnuEditPaste
        '
        Me.mnuEditPaste.Index = 2
        Me.mnuEditPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnuEditPaste.Text = "Paste"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 3
        Me.MenuItem12.Text = "-"
        '
        'mnuEditUndo
        '
        Me.mnuEditUndo.Index = 4
        Me.mnuEditUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.mnuEditUndo.Text = "Undo"
        '
        'mnuEditRedo
        '
        Me.mnuEditRedo.Index = 5
        Me.mnuEditRedo.Shortcut = System.Windows.Forms.Shortcut.CtrlY
        Me.mnuEditRedo.Text = "Redo"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOptLock, Me.MenuItem16, Me.MenuItem17, Me.mnuOptSpellCheck})
        Me.MenuItem3.Text = "Options"
        '
        'mnuOptLock
        '
        Me.mnuOptLock.Index = 0
        Me.mnuOptLock.Text = "Lock the Editor"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 1
        Me.MenuItem16.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOptImgUploadFlag, Me.mnuOptImgInsertNoFTP, Me.mnuOptImgUploadAllLocal})
        Me.MenuItem16.Text = "Images"
        '
        'mnuOptImgUploadFlag
        '
        Me.mnuOptImgUploadFlag.Index = 0
        Me.mnuOptImgUploadFlag.Text = "Always Upload Images"
        '
        'mnuOptImgInsertNoFTP
        '
        Me.mnuOptImgInsertNoFTP.Index = 1
        Me.mnuOptImgInsertNoFTP.Text = "Insert an Image - with no Upload"
        '
        'mnuOptImgUploadAllLocal
        '
        Me.mnuOptImgUploadAllLocal.Index = 2
        Me.mnuOptImgUploadAllLocal.Text = "Upload All local images"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 2
        Me.MenuItem17.Text = "-"
        '
        'mnuOptSpellCheck
        '
        Me.mnuOptSpellCheck.Index = 3
        Me.mnuOptSpellCheck.Text = "Check Spelling"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelAsText, Me.mnuSelAsHTML, Me.MenuItem25, Me.MenuItem5, Me.mnuSelFormatSpan})
        Me.MenuItem4.Text = "Selection"
        '
        'mnuSelAsText
        '
        Me.mnuSelAsText.Index = 0
        Me.mnuSelAsText.Text = "Get Selection as Text"
        '
        'mnuSelAsHTML
        '
        Me.mnuSelAsHTML.Index = 1
        Me.mnuSelAsHTML.Text = "Get Selection as HTML"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 2
        Me.MenuItem25.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelInsReplace, Me.mnuSelInsBefore, Me.mnuSelInsAfter})
        Me.MenuItem25.Text = "Insert HTML"
        '
        'mnuSelInsReplace
        '
        Me.mnuSelInsReplace.Index = 0
        Me.mnuSelInsReplace.Text = "Replace Selection"
        '
        'mnuSelInsBefore
        '
        Me.mnuSelInsBefore.Index = 1
        Me.mnuSelInsBefore.Text = "Insert Before Selection"
        '
        'mnuSelInsAfter
        '
        Me.mnuSelInsAfter.Index = 2
        Me.mnuSelInsAfter.Text = "Insert After Selection"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.Text = "-"
        '
        'mnuSelFormatSpan
        '
        Me.mnuSelFormatSpan.Index = 4
        Me.mnuSelFormatSpan.Text = "Format Selection as SPAN"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(680, 555)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TextBox1, Me.AxHTMLed1})
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.AxHTMLed1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
