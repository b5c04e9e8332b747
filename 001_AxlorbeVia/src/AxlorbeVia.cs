using System;

namespace AxlorbeVia
{
    #region Classes describing event data ...
    public class __HTMLed_ToolButtonClickEvent
    {
        public string toolbar;

        public short index;

        public string buttonName;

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


    public class __HTMLed_SpellCheckCompleteEvent
    {
        public bool cancelled;


        public __HTMLed_SpellCheckCompleteEvent( 
                bool cancelled)
        {
            this.cancelled = cancelled;
        }
    } // class __HTMLed_SpellCheckCompleteEvent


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

    public class AxHTMLedEventMulticaster: lorbeVia.__HTMLed
    {
        private AxHTMLed parent;

        public AxHTMLedEventMulticaster(AxHTMLed parent)
        {
            this.parent = parent;
        }
        public virtual void EndImageUpload()
        {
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
            __HTMLed_ToolButtonClickEvent e = new __HTMLed_ToolButtonClickEvent(toolbar, index, buttonName, cancel);
            parent.RaiseOnToolButtonClick(parent, e);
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
}
