// Stand-in for the third-party ActiveX HTML editor control and its COM interop types
// (namespace lorbeVia), which can't be had here: there is no COM. The control shows and
// edits the document's HTML source in a RichTextBox under a toolbar; it does not render
// the HTML. Its events go to the sink handed to Advise, in place of a COM connection point.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace lorbeVia
{
    public interface __HTMLed
    {
        void EndImageUpload();
        void BeginImageUpload();
        void ToolButtonClick(ref string toolbar, ref short index, ref string buttonName, ref bool cancel);
        void SpellCheckComplete(ref bool cancelled);
        void FTPTransferProgress(ref int currentBytes, ref int totalBytes);
        void ASCIIKeyPress(ref int keyCode, ref bool shift, ref bool control);
        void FTPError(ref int errNo, ref string errDesc);
        void FTPSuccess(ref int iD, ref string message);
        void Error(ref int errNo, ref string errDesc);
    }

    public enum ed_InsertType { ed_Replace_Selection, ed_Insert_before_Selection, ed_Insert_after_Selection }

    public enum ed_FTPTransferType { ed_FTP_Image }

    public class HTMLed : UserControl
    {
        // An IMG tag up to its src (group 1) and the src, quoted or not (group 2).
        private const string ImgSrc = @"(<IMG\b[^>]*?\ssrc\s*=\s*)(""[^""]*""|[^\s>]+)";
        private const string WordList = "/usr/share/dict/words";
        private const string HtmlFiles = "HTML files|*.htm;*.html;*.inc|All files|*.*";
        private readonly ToolStrip toolBar = new ToolStrip();
        private readonly RichTextBox text = new RichTextBox();
        private readonly MethodInvoker[] actions;
        // Mono's RichTextBox undoes pasted text at the wrong place: the editor keeps its own
        // history of the text, each change a step, loading a document clears it.
        private readonly Stack<string> done = new Stack<string>(), undone = new Stack<string>();
        private string shown = "";
        private __HTMLed sink;

        // Kept as set: the stand-in renders nothing and shows no FTP dialog.
        public string LocalImageStore, CSSText, BaseURL;
        public bool ShowFTPDialog, UploadImages, FTPPassive;
        public string FTPHost, FTPInitDir, FTPUser, FTPPassword, FTPSaveToURL;
        public ed_FTPTransferType FTPTransferType;

        public HTMLed()
        {
            actions = new MethodInvoker[] { cut_document, copy_document, paste_document, undo_document, redo_document,
                delegate { InsertImage(UploadImages); } };
            toolBar.Name = "Standard";
            foreach (string name in new[] { "Cut", "Copy", "Paste", "Undo", "Redo", "Image" })
                toolBar.Items.Add(name, null, ToolBarButtonClick);
            text.Dock = DockStyle.Fill;
            text.KeyPress += TextKeyPress;
            text.TextChanged += delegate
            {
                if (text.Text == shown)
                    return;
                done.Push(shown);
                undone.Clear();
                shown = text.Text;
            };
            Controls.Add(text);
            Controls.Add(toolBar);
        }

        /// <summary>
        /// Holds just one sink, so a second Advise replaces the first, returns no cookie, and any
        /// event raised before Advise calls through null and throws, unlike a COM connection point,
        /// which keeps every advised sink, gives each a cookie for Unadvise, and sends an event to
        /// none when no sink is advised.
        /// </summary>
        public void Advise(__HTMLed sink) { this.sink = sink; }

        public string DocumentHTML
        {
            get { return text.Text; }
            set { Display(value); done.Clear(); undone.Clear(); }
        }

        public bool EditorEnabled
        {
            get { return !text.ReadOnly; }
            set { text.ReadOnly = !value; toolBar.Visible = value; }
        }

        public void setLicenceKey(string key)
        {
            // The stand-in holds no valid key: every key is refused and the editor runs unlicensed.
            RaiseError(1, "Invalid licence key: the editor runs as an unlicensed copy");
        }

        public void cut_document() { text.Cut(); }
        public void copy_document() { text.Copy(); }
        // As text: the document is HTML source, and Mono adds a line end to pasted rich text.
        public void paste_document() { text.Paste(DataFormats.GetFormat(DataFormats.Text)); }
        public void undo_document() { Step(done, undone); }
        public void redo_document() { Step(undone, done); }

        private void Step(Stack<string> from, Stack<string> to)
        {
            if (from.Count == 0)
                return;
            int caret = text.SelectionStart;
            to.Push(text.Text);
            Display(from.Pop());
            text.SelectionStart = Math.Min(caret, text.TextLength);
        }

        private void Display(string html)
        {
            shown = html;
            text.Text = html;
        }

        public string GetCurrentSelection(bool asHTML)
        {
            return asHTML ? text.SelectedText : WebUtility.HtmlDecode(Regex.Replace(text.SelectedText, "<[^>]*>", ""));
        }

        public void InsertAtCursor(string html, ed_InsertType where)
        {
            if (where == ed_InsertType.ed_Insert_before_Selection)
                text.SelectionLength = 0;
            else if (where == ed_InsertType.ed_Insert_after_Selection)
                text.Select(text.SelectionStart + text.SelectionLength, 0);
            text.SelectedText = html;
        }

        public void FormatSelection(string startTag, string endTag)
        {
            text.SelectedText = startTag + text.SelectedText + endTag;
        }

        public void Open_document()
        {
            using (OpenFileDialog dialog = new OpenFileDialog())
            {
                dialog.Filter = HtmlFiles;
                if (dialog.ShowDialog(this) != DialogResult.OK)
                    return;
                try { DocumentHTML = File.ReadAllText(dialog.FileName); }
                catch (Exception ex) { RaiseError(2, ex.Message); }
            }
        }

        public void Save_document() { Save_document("", true); }

        public void Save_document(string path, bool promptUser)
        {
            if (promptUser)
                using (SaveFileDialog dialog = new SaveFileDialog())
                {
                    dialog.Filter = HtmlFiles;
                    dialog.FileName = path;
                    if (dialog.ShowDialog(this) != DialogResult.OK)
                        return;
                    path = dialog.FileName;
                }
            try { File.WriteAllText(path, DocumentHTML); }
            catch (Exception ex) { RaiseError(2, ex.Message); }
        }

        public void SpellCheck()
        {
            HashSet<string> known = new HashSet<string>(File.ReadLines(WordList), StringComparer.OrdinalIgnoreCase);
            List<string> unknown = new List<string>();
            string plain = WebUtility.HtmlDecode(Regex.Replace(DocumentHTML, "<[^>]*>", " "));
            foreach (Match word in Regex.Matches(plain, "[A-Za-z]+('[A-Za-z]+)?"))
                if (!known.Contains(word.Value) && !unknown.Contains(word.Value))
                    unknown.Add(word.Value);
            string report = unknown.Count == 0 ? "No unknown words." : "Unknown words: " + string.Join(", ", unknown);
            bool cancelled = MessageBox.Show(this, report, "Spell Check", MessageBoxButtons.OKCancel) == DialogResult.Cancel;
            sink.SpellCheckComplete(ref cancelled);
        }

        public bool PutFileFTP(string localFile, string remoteFile)
        {
            try
            {
                byte[] data = File.ReadAllBytes(localFile);
                FtpWebRequest request = (FtpWebRequest)WebRequest.Create("ftp://" + FTPHost + "/" + FTPInitDir + "/" + remoteFile);
                request.Method = WebRequestMethods.Ftp.UploadFile;
                request.Credentials = new NetworkCredential(FTPUser, FTPPassword);
                request.UsePassive = FTPPassive;
                request.UseBinary = FTPTransferType == ed_FTPTransferType.ed_FTP_Image;
                using (Stream stream = request.GetRequestStream())
                    for (int sent = 0; sent < data.Length; )
                    {
                        int block = Math.Min(4096, data.Length - sent);
                        stream.Write(data, sent, block);
                        int current = sent += block, total = data.Length;
                        sink.FTPTransferProgress(ref current, ref total);
                    }
                using (FtpWebResponse response = (FtpWebResponse)request.GetResponse())
                {
                    int code = (int)response.StatusCode;
                    string message = response.StatusDescription.TrimEnd();
                    sink.FTPSuccess(ref code, ref message);
                }
                return true;
            }
            catch (Exception ex)
            {
                FtpWebResponse response = ex is WebException ? ((WebException)ex).Response as FtpWebResponse : null;
                int code = response == null ? -1 : (int)response.StatusCode;
                string message = ex.Message;
                sink.FTPError(ref code, ref message);
                return false;
            }
        }

        public int CountLocalImages()
        {
            int count = 0;
            foreach (Match img in Regex.Matches(DocumentHTML, ImgSrc, RegexOptions.IgnoreCase))
                if (IsLocal(Src(img)))
                    count++;
            return count;
        }

        public void UploadAllImages()
        {
            sink.BeginImageUpload();
            DocumentHTML = Regex.Replace(DocumentHTML, ImgSrc, img =>
            {
                string src = Src(img), name = Path.GetFileName(src);
                if (!IsLocal(src) || !PutFileFTP(Path.Combine(LocalImageStore ?? "", src), name))
                    return img.Value;
                return img.Groups[1].Value + "\"" + FTPSaveToURL + name + "\"";
            }, RegexOptions.IgnoreCase);
            sink.EndImageUpload();
        }

        public void Insert_Image_NoFTP() { InsertImage(false); }

        private void InsertImage(bool upload)
        {
            using (OpenFileDialog dialog = new OpenFileDialog())
            {
                dialog.Filter = "Images|*.gif;*.jpg;*.jpeg;*.png;*.bmp|All files|*.*";
                dialog.InitialDirectory = LocalImageStore;
                if (dialog.ShowDialog(this) != DialogResult.OK)
                    return;
                string name = Path.GetFileName(dialog.FileName);
                if (upload && !PutFileFTP(dialog.FileName, name))
                    return;
                InsertAtCursor("<IMG src=\"" + (upload ? FTPSaveToURL + name : dialog.FileName) + "\">", ed_InsertType.ed_Replace_Selection);
            }
        }

        private static string Src(Match img) { return img.Groups[2].Value.Trim('"'); }

        private static bool IsLocal(string src) { return !Regex.IsMatch(src, "^(https?|ftp):", RegexOptions.IgnoreCase); }

        private void RaiseError(int errNo, string errDesc) { sink.Error(ref errNo, ref errDesc); }

        private void ToolBarButtonClick(object sender, EventArgs e)
        {
            ToolStripItem button = (ToolStripItem)sender;
            string toolbar = toolBar.Name, buttonName = button.Text;
            short index = (short)toolBar.Items.IndexOf(button);
            bool cancel = false;
            sink.ToolButtonClick(ref toolbar, ref index, ref buttonName, ref cancel);
            if (!cancel)
                actions[toolBar.Items.IndexOf(button)]();
        }

        private void TextKeyPress(object sender, KeyPressEventArgs e)
        {
            int keyCode = e.KeyChar;
            bool shift = (ModifierKeys & Keys.Shift) != 0, control = (ModifierKeys & Keys.Control) != 0;
            sink.ASCIIKeyPress(ref keyCode, ref shift, ref control);
        }
    }
}
