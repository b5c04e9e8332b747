/*
 * Wraps an HTML editor control from the lorbeVia namespace in a Windows Forms control and turns
 * the editor's callbacks into ordinary .NET events. AxHTMLed creates the inner editor, docks it to
 * fill itself and registers an AxHTMLedEventMulticaster with it through Advise. Its properties and
 * methods pass straight through to that editor. When the editor calls a multicaster method, the
 * multicaster packs the ref arguments into one of the event data classes and asks AxHTMLed to
 * raise the matching event. It then copies the fields back, so handlers can change values the
 * editor reads afterwards. The two image-upload callbacks carry no data and use plain EventArgs.
 */
using System;

namespace AxlorbeVia
{
    #region Classes describing event data ...
    /// <summary>
    /// Carries a toolbar button click. Every field is public and writable because the multicaster
    /// copies them back into the editor's ref arguments after handlers run, so a handler that sets
    /// cancel to true hands true back to the editor.
    /// </summary>
    public class __HTMLed_ToolButtonClickEvent
    {
        public string toolbar;

        public short index;

        public string buttonName;

        /// <summary>
        /// Starts as the value the editor passed in, and whatever it holds when the last handler
        /// returns is what the editor gets back.
        /// </summary>
        public bool cancel;


        public __HTMLed_ToolButtonClickEvent( 
                string toolbar,
                short index,
                string buttonName,
                bool cancel)
        {
            this.toolbar = toolbar;
            this.index = index;
            this.buttonName = buttonName;
            this.cancel = cancel;
        }
    } // class __HTMLed_ToolButtonClickEvent


    /// <summary>
    /// Reports the end of a spell check. The cancelled flag makes the same round trip through
    /// handlers as the fields of the other event classes.
    /// </summary>
    public class __HTMLed_SpellCheckCompleteEvent
    {
        public bool cancelled;


        public __HTMLed_SpellCheckCompleteEvent( 
                bool cancelled)
        {
            this.cancelled = cancelled;
        }
    } // class __HTMLed_SpellCheckCompleteEvent


    /// <summary>
    /// Reports progress of an FTP transfer as two byte counts. Nothing here checks that
    /// currentBytes stays within totalBytes or that totalBytes is nonzero, so a handler computing a
    /// percentage must guard against dividing by zero.
    /// </summary>
    public class __HTMLed_FTPTransferProgressEvent
    {
        public int currentBytes;

        public int totalBytes;


        public __HTMLed_FTPTransferProgressEvent( 
                int currentBytes,
                int totalBytes)
        {
            this.currentBytes = currentBytes;
            this.totalBytes = totalBytes;
        }
    } // class __HTMLed_FTPTransferProgressEvent


    /// <summary>
    /// Describes a key press with its modifier flags. A handler may rewrite keyCode, shift or
    /// control, and the multicaster writes the changed values back to the editor.
    /// </summary>
    public class __HTMLed_ASCIIKeyPressEvent
    {
        public int keyCode;

        public bool shift;

        public bool control;


        public __HTMLed_ASCIIKeyPressEvent( 
                int keyCode,
                bool shift,
                bool control)
        {
            this.keyCode = keyCode;
            this.shift = shift;
            this.control = control;
        }
    } // class __HTMLed_ASCIIKeyPressEvent


    /// <summary>
    /// Has the same shape as the general error data below but is a separate type with its own
    /// delegate and event, so FTP failures and other editor errors reach different handlers.
    /// </summary>
    public class __HTMLed_FTPErrorEvent
    {
        public int errNo;

        public string errDesc;


        public __HTMLed_FTPErrorEvent( 
                int errNo,
                string errDesc)
        {
            this.errNo = errNo;
            this.errDesc = errDesc;
        }
    } // class __HTMLed_FTPErrorEvent


    /// <summary>
    /// Pairs a numeric value from the editor with a text message; both round-trip through handlers
    /// like the other event fields.
    /// </summary>
    public class __HTMLed_FTPSuccessEvent
    {
        public int iD;

        public string message;


        public __HTMLed_FTPSuccessEvent( 
                int iD,
                string message)
        {
            this.iD = iD;
            this.message = message;
        }
    } // class __HTMLed_FTPSuccessEvent


    public class __HTMLed_ErrorEvent
    {
        public int errNo;

        public string errDesc;


        public __HTMLed_ErrorEvent( 
                int errNo,
                string errDesc)
        {
            this.errNo = errNo;
            this.errDesc = errDesc;
        }
    } // class __HTMLed_ErrorEvent
    #endregion

    #region Event delegates ...

    // multicast event delegates
    public delegate void __HTMLed_ToolButtonClickEventHandler(object sender, __HTMLed_ToolButtonClickEvent e);

    public delegate void __HTMLed_SpellCheckCompleteEventHandler(object sender, __HTMLed_SpellCheckCompleteEvent e);

    public delegate void __HTMLed_FTPTransferProgressEventHandler(object sender, __HTMLed_FTPTransferProgressEvent e);

    public delegate void __HTMLed_ASCIIKeyPressEventHandler(object sender, __HTMLed_ASCIIKeyPressEvent e);

    public delegate void __HTMLed_FTPErrorEventHandler(object sender, __HTMLed_FTPErrorEvent e);

    public delegate void __HTMLed_FTPSuccessEventHandler(object sender, __HTMLed_FTPSuccessEvent e);

    public delegate void __HTMLed_ErrorEventHandler(object sender, __HTMLed_ErrorEvent e);

    #endregion

    /// <summary>
    /// Receives the editor's callbacks and forwards each one to the AxHTMLed that created it. It
    /// holds no other state, and every event it raises names the host control as sender, not the
    /// inner editor.
    /// </summary>
    public class AxHTMLedEventMulticaster: lorbeVia.__HTMLed
    {
        /// <summary>
        /// Set once in the constructor and never null-checked, so a multicaster built with null
        /// throws NullReferenceException on its first callback.
        /// </summary>
        private AxHTMLed parent;

        public AxHTMLedEventMulticaster(AxHTMLed parent)
        {
            this.parent = parent;
        }
        public virtual void EndImageUpload()
        {
            // A fresh EventArgs is made for each call. The two no-data events have nothing to copy
            // back, so these methods return right after raising.
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnEndImageUpload(parent, e);
        }

        public virtual void BeginImageUpload()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnBeginImageUpload(parent, e);
        }

        public virtual void ToolButtonClick(ref string toolbar, ref short index, ref string buttonName, ref bool cancel)
        {
            // For example, suppose the editor passes cancel false and a handler sets e.cancel to
            // true. After the raise, the ref cancel becomes true and the editor sees the click as
            // cancelled.
            __HTMLed_ToolButtonClickEvent e = new __HTMLed_ToolButtonClickEvent(toolbar, index, buttonName, cancel);
            parent.RaiseOnToolButtonClick(parent, e);
            // Copying back after the raise makes the ref parameters two-way. With no handler
            // attached, the raise does nothing and the original values are written back unchanged.
            toolbar = e.toolbar;
            index = e.index;
            buttonName = e.buttonName;
            cancel = e.cancel;
        }

        public virtual void SpellCheckComplete(ref bool cancelled)
        {
            __HTMLed_SpellCheckCompleteEvent e = new __HTMLed_SpellCheckCompleteEvent(cancelled);
            parent.RaiseOnSpellCheckComplete(parent, e);
            cancelled = e.cancelled;
        }

        public virtual void FTPTransferProgress(ref int currentBytes, ref int totalBytes)
        {
            // With currentBytes 512 and totalBytes 2048, handlers see those numbers, and unless
            // one assigns new ones the same 512 and 2048 go back to the editor.
            __HTMLed_FTPTransferProgressEvent e = new __HTMLed_FTPTransferProgressEvent(currentBytes, totalBytes);
            parent.RaiseOnFTPTransferProgress(parent, e);
            currentBytes = e.currentBytes;
            totalBytes = e.totalBytes;
        }

        public virtual void ASCIIKeyPress(ref int keyCode, ref bool shift, ref bool control)
        {
            __HTMLed_ASCIIKeyPressEvent e = new __HTMLed_ASCIIKeyPressEvent(keyCode, shift, control);
            parent.RaiseOnASCIIKeyPress(parent, e);
            keyCode = e.keyCode;
            shift = e.shift;
            control = e.control;
        }

        public virtual void FTPError(ref int errNo, ref string errDesc)
        {
            // Goes to the FTPError event, while the Error method below goes to the separate Error
            // event even though both carry errNo and errDesc.
            __HTMLed_FTPErrorEvent e = new __HTMLed_FTPErrorEvent(errNo, errDesc);
            parent.RaiseOnFTPError(parent, e);
            errNo = e.errNo;
            errDesc = e.errDesc;
        }

        public virtual void FTPSuccess(ref int iD, ref string message)
        {
            __HTMLed_FTPSuccessEvent e = new __HTMLed_FTPSuccessEvent(iD, message);
            parent.RaiseOnFTPSuccess(parent, e);
            iD = e.iD;
            message = e.message;
        }

        public virtual void Error(ref int errNo, ref string errDesc)
        {
            __HTMLed_ErrorEvent e = new __HTMLed_ErrorEvent(errNo, errDesc);
            parent.RaiseOnError(parent, e);
            errNo = e.errNo;
            errDesc = e.errDesc;
        }
    }

    // Hosts the editor control in place of System.Windows.Forms.AxHost, which has no
    // ActiveX support under Mono; the control's events reach it through the multicaster.
    public class AxHTMLed : System.Windows.Forms.Control, System.ComponentModel.ISupportInitialize
    {
        /// <summary>
        /// The hosted editor, created in the constructor and added as this control's only child;
        /// every property and method below reads or calls it directly.
        /// </summary>
        private lorbeVia.HTMLed ocx;

        /// <summary>
        /// Built with this host as its parent and kept for the host's lifetime, because the editor
        /// calls back into it.
        /// </summary>
        private AxHTMLedEventMulticaster eventMulticaster;

        private System.Windows.Forms.AxHost.State ocxState;

        public AxHTMLed()
        {
            this.ocx = new lorbeVia.HTMLed();
            // Filling the host keeps the editor the same size as AxHTMLed when a form resizes or
            // docks it.
            this.ocx.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Controls.Add(this.ocx);
            this.eventMulticaster = new AxHTMLedEventMulticaster(this);
            // Advise has to come after the multicaster is built, since the multicaster needs this
            // host before it can be handed to the editor.
            this.ocx.Advise(this.eventMulticaster);
        }

        // The editor keeps no persisted state: what the designer sets is kept, nothing to restore.
        public System.Windows.Forms.AxHost.State OcxState
        {
            get { return this.ocxState; }
            set { this.ocxState = value; }
        }

        /// <summary>
        /// This property and the ones after it keep no copy of their own. Each get and set goes to
        /// the inner editor, so the values live only there.
        /// </summary>
        public virtual string DocumentHTML
        {
            get { return this.ocx.DocumentHTML; }
            set { this.ocx.DocumentHTML = value; }
        }

        public virtual string LocalImageStore
        {
            get { return this.ocx.LocalImageStore; }
            set { this.ocx.LocalImageStore = value; }
        }

        public virtual bool UploadImages
        {
            get { return this.ocx.UploadImages; }
            set { this.ocx.UploadImages = value; }
        }

        public virtual string CSSText
        {
            get { return this.ocx.CSSText; }
            set { this.ocx.CSSText = value; }
        }

        public virtual string BaseURL
        {
            get { return this.ocx.BaseURL; }
            set { this.ocx.BaseURL = value; }
        }

        public virtual bool EditorEnabled
        {
            get { return this.ocx.EditorEnabled; }
            set { this.ocx.EditorEnabled = value; }
        }

        public virtual string FTPHost
        {
            get { return this.ocx.FTPHost; }
            set { this.ocx.FTPHost = value; }
        }

        public virtual string FTPInitDir
        {
            get { return this.ocx.FTPInitDir; }
            set { this.ocx.FTPInitDir = value; }
        }

        public virtual bool FTPPassive
        {
            get { return this.ocx.FTPPassive; }
            set { this.ocx.FTPPassive = value; }
        }

        public virtual string FTPPassword
        {
            get { return this.ocx.FTPPassword; }
            set { this.ocx.FTPPassword = value; }
        }

        public virtual string FTPSaveToURL
        {
            get { return this.ocx.FTPSaveToURL; }
            set { this.ocx.FTPSaveToURL = value; }
        }

        public virtual lorbeVia.ed_FTPTransferType FTPTransferType
        {
            get { return this.ocx.FTPTransferType; }
            set { this.ocx.FTPTransferType = value; }
        }

        public virtual string FTPUser
        {
            get { return this.ocx.FTPUser; }
            set { this.ocx.FTPUser = value; }
        }

        public virtual bool ShowFTPDialog
        {
            get { return this.ocx.ShowFTPDialog; }
            set { this.ocx.ShowFTPDialog = value; }
        }

        /// <summary>
        /// These events are raised only through the internal RaiseOn methods, which the multicaster
        /// calls. Code outside the assembly can subscribe to them but cannot trigger them.
        /// </summary>
        public event System.EventHandler EndImageUpload;

        public event System.EventHandler BeginImageUpload;

        public event __HTMLed_ToolButtonClickEventHandler ToolButtonClick;

        public event __HTMLed_SpellCheckCompleteEventHandler SpellCheckComplete;

        public event __HTMLed_FTPTransferProgressEventHandler FTPTransferProgress;

        public event __HTMLed_ASCIIKeyPressEventHandler ASCIIKeyPress;

        public event __HTMLed_FTPErrorEventHandler FTPError;

        public event __HTMLed_FTPSuccessEventHandler FTPSuccess;

        public event __HTMLed_ErrorEventHandler Error;

        /// <summary>
        /// This method and the ones after it forward the call and return the editor's result
        /// unchanged, adding no checks or state of their own.
        /// </summary>
        public virtual void setLicenceKey(string key)
        {
            this.ocx.setLicenceKey(key);
        }

        public virtual void Open_document()
        {
            this.ocx.Open_document();
        }

        public virtual void Save_document()
        {
            this.ocx.Save_document();
        }

        /// <summary>
        /// The overload passes the path and prompt flag through, while the parameterless one leaves
        /// every choice to the editor.
        /// </summary>
        public virtual void Save_document(string path, bool promptUser)
        {
            this.ocx.Save_document(path, promptUser);
        }

        public virtual int CountLocalImages()
        {
            return this.ocx.CountLocalImages();
        }

        public virtual void UploadAllImages()
        {
            this.ocx.UploadAllImages();
        }

        /// <summary>
        /// Returns whatever the editor reports for the upload, so callers learn of success only
        /// through this value and the FTPSuccess or FTPError events.
        /// </summary>
        public virtual bool PutFileFTP(string localFile, string remoteFile)
        {
            return this.ocx.PutFileFTP(localFile, remoteFile);
        }

        public virtual void cut_document()
        {
            this.ocx.cut_document();
        }

        public virtual void copy_document()
        {
            this.ocx.copy_document();
        }

        public virtual void paste_document()
        {
            this.ocx.paste_document();
        }

        public virtual void undo_document()
        {
            this.ocx.undo_document();
        }

        public virtual void redo_document()
        {
            this.ocx.redo_document();
        }

        public virtual void SpellCheck()
        {
            this.ocx.SpellCheck();
        }

        public virtual void Insert_Image_NoFTP()
        {
            this.ocx.Insert_Image_NoFTP();
        }

        public virtual string GetCurrentSelection(bool asHTML)
        {
            return this.ocx.GetCurrentSelection(asHTML);
        }

        public virtual void InsertAtCursor(string html, lorbeVia.ed_InsertType where)
        {
            this.ocx.InsertAtCursor(html, where);
        }

        public virtual void FormatSelection(string startTag, string endTag)
        {
            this.ocx.FormatSelection(startTag, endTag);
        }

        /// <summary>
        /// BeginInit and EndInit satisfy ISupportInitialize for designer-generated code and do
        /// nothing, so property sets made between them reach the editor at once rather than being
        /// deferred.
        /// </summary>
        public virtual void BeginInit()
        {
        }

        public virtual void EndInit()
        {
        }

        /// <summary>
        /// Each RaiseOn method skips the call when no handler is subscribed. The multicaster still
        /// copies the event's fields back, and they then hold the editor's original values.
        /// </summary>
        internal void RaiseOnEndImageUpload(object sender, System.EventArgs e)
        {
            if ((this.EndImageUpload != null))
            {
                this.EndImageUpload(sender, e);
            }
        }

        internal void RaiseOnBeginImageUpload(object sender, System.EventArgs e)
        {
            if ((this.BeginImageUpload != null))
            {
                this.BeginImageUpload(sender, e);
            }
        }

        /// <summary>
        /// Handlers run in subscription order on one shared event object. A later handler sees and
        /// can overwrite changes an earlier one made; for example, one sets cancel and the next
        /// clears it, and the editor gets false.
        /// </summary>
        internal void RaiseOnToolButtonClick(object sender, __HTMLed_ToolButtonClickEvent e)
        {
            if ((this.ToolButtonClick != null))
            {
                this.ToolButtonClick(sender, e);
            }
        }

        internal void RaiseOnSpellCheckComplete(object sender, __HTMLed_SpellCheckCompleteEvent e)
        {
            if ((this.SpellCheckComplete != null))
            {
                this.SpellCheckComplete(sender, e);
            }
        }

        /// <summary>
        /// Called once for each progress callback the editor makes, so handlers here run on
        /// whatever thread the editor uses for its callbacks.
        /// </summary>
        internal void RaiseOnFTPTransferProgress(object sender, __HTMLed_FTPTransferProgressEvent e)
        {
            if ((this.FTPTransferProgress != null))
            {
                this.FTPTransferProgress(sender, e);
            }
        }

        internal void RaiseOnASCIIKeyPress(object sender, __HTMLed_ASCIIKeyPressEvent e)
        {
            if ((this.ASCIIKeyPress != null))
            {
                this.ASCIIKeyPress(sender, e);
            }
        }

        internal void RaiseOnFTPError(object sender, __HTMLed_FTPErrorEvent e)
        {
            if ((this.FTPError != null))
            {
                this.FTPError(sender, e);
            }
        }

        internal void RaiseOnFTPSuccess(object sender, __HTMLed_FTPSuccessEvent e)
        {
            if ((this.FTPSuccess != null))
            {
                this.FTPSuccess(sender, e);
            }
        }

        /// <summary>
        /// The general error path; its handlers receive the same mutable object, so a changed
        /// errDesc is what the editor reads afterwards.
        /// </summary>
        internal void RaiseOnError(object sender, __HTMLed_ErrorEvent e)
        {
            if ((this.Error != null))
            {
                this.Error(sender, e);
            }
        }
    }
}
