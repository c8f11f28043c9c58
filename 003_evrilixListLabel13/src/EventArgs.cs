/*
 * Carries values between the ListLabel component and the program's event handlers. Constructors
 * store what the component passes, read-only members expose the fixed inputs, and settable members
 * such as Suppress, ReturnValue, ResultValue, HideObject, HelpText and IsProcessed carry the
 * handler's answer back to the caller. Name and file-name strings are decoded from engine pointers
 * as ANSI text each time they are read. DrawUserObjectEventArgs owns a Graphics object created in
 * its constructor, so it has to be disposed once the handler returns.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

// Event arguments of the ListLabel component, with the members the component and the program
// read (the constructors take what the component passes). Arguments built from a callback
// structure keep it in CallbackData, which the component writes back to the engine after the
// handler ran.

namespace evrilix.ListLabel13
{
    /// <summary>
    /// UserData and IsDesignMode are fixed at construction; the progress, last-record and reset
    /// flags are settable, so a handler can change them before the component reads them back.
    /// </summary>
    public class DefineElementsEventArgs : EventArgs
    {
        private object m_UserData;
        private bool m_IsDesignMode;

        public DefineElementsEventArgs(object userData, bool isDesignMode, int progressPercent, bool isLastRecord, bool resetProjectState)
        {
            m_UserData = userData;
            m_IsDesignMode = isDesignMode;
            ProgressPercent = progressPercent;
            IsLastRecord = isLastRecord;
            ResetProjectState = resetProjectState;
        }

        public object UserData { get { return m_UserData; } }
        public bool IsDesignMode { get { return m_IsDesignMode; } }
        public int ProgressPercent { get; set; }
        public bool IsLastRecord { get; set; }
        public bool ResetProjectState { get; set; }
    }

    public class AutoDefineElementEventArgs : EventArgs
    {
        public AutoDefineElementEventArgs(bool isDesignMode, string name, object value, int progressPercent)
        {
            Name = name;
            Value = value;
            ProgressPercent = progressPercent;
            // Unknown is the marker for "not set", so a handler that does not assign a type leaves
            // the choice to the caller.
            FieldType = LlFieldType.Unknown;
        }

        public string Name { get; set; }
        public object Value { get; set; }
        public LlFieldType FieldType { get; set; }
        public int ProgressPercent { get; set; }
        /// <summary>
        /// Defaults to false, which means the element is kept unless a handler sets this to true.
        /// </summary>
        public bool Suppress { get; set; }
    }

    public class AutoDefineDataItemEventArgs : EventArgs
    {
        public AutoDefineDataItemEventArgs(string tableName, string name)
        {
            Name = name;
        }

        public string Name { get; set; }
        /// <summary>
        /// Defaults to false, which means the data item is kept unless a handler sets this to true.
        /// </summary>
        public bool Suppress { get; set; }
    }

    public class AutoDefineNewLineEventArgs : EventArgs
    {
        public AutoDefineNewLineEventArgs(bool isDesignMode) { }
    }

    public class AutoDefineNewPageEventArgs : EventArgs
    {
        public AutoDefineNewPageEventArgs(bool isDesignMode) { }
    }

    public class NotifyProgressEventArgs : EventArgs
    {
        public NotifyProgressEventArgs(ref string printInfo, int percent) { }
    }

    public class DesignerPrintJobEventArgs : EventArgs
    {
        private LlDesignerPrintJobInfo m_Info;

        public DesignerPrintJobEventArgs(LlDesignerPrintJobInfo info)
        {
            m_Info = info;
        }

        /// <summary>
        /// A plain cast of the raw field, so a number with no named member still comes through as
        /// an unnamed enum value.
        /// </summary>
        public LlDesignerPrintJob Function { get { return (LlDesignerPrintJob)m_Info.Function; } }
        /// <summary>
        /// Decoded again on every read; a zero pointer gives null, as Marshal.PtrToStringAnsi does.
        /// </summary>
        public string ProjectFileName { get { return Marshal.PtrToStringAnsi(m_Info.ProjectFileName); } }
        public IntPtr PreviewWindow { get { return m_Info.PreviewWindow; } }
        /// <summary>
        /// Starts at 0 until a handler sets it.
        /// </summary>
        public int ReturnValue { get; set; }
    }

    // Drawing arguments: Graphics is made from the device context the engine paints into.
    public class DrawUserObjectEventArgs : EventArgs, IDisposable
    {
        private LlDrawUserObj m_Data;
        private Graphics m_Graphics;

        public DrawUserObjectEventArgs(LlDrawUserObj data)
        {
            m_Data = data;
            // The Graphics object is created once here, so every read of Graphics returns the same
            // object; PaintRect is converted to Rectangle before it is passed in.
            m_Graphics = GDIPlusHelper.GetGraphicsFromhDC(data.PaintDC, data.RefDC, (Rectangle)data.PaintRect);
        }

        public string Name { get { return Marshal.PtrToStringAnsi(m_Data.Name); } }
        public Graphics Graphics { get { return m_Graphics; } }
        public LlDrawUserObj CallbackData { get { return m_Data; } }
        /// <summary>
        /// Releases the Graphics object made in the constructor; the handler must not use Graphics
        /// after this call.
        /// </summary>
        public void Dispose() { m_Graphics.Dispose(); }
    }

    public class DrawObjectEventArgs : EventArgs, IDisposable
    {
        private LlObject m_Data;

        public DrawObjectEventArgs(LlObject data)
        {
            m_Data = data;
        }

        /// <summary>
        /// Starts false; a handler sets it to true to hide the object.
        /// </summary>
        public bool HideObject { get; set; }
        public LlObject CallbackData { get { return m_Data; } }
        /// <summary>
        /// Has nothing to release; it exists so callers can dispose every drawing argument the same
        /// way.
        /// </summary>
        public void Dispose() { }
    }

    public class DrawPageEventArgs : EventArgs, IDisposable
    {
        public DrawPageEventArgs(LlPage data) { }

        public void Dispose() { }
    }

    public class DrawProjectEventArgs : EventArgs, IDisposable
    {
        public DrawProjectEventArgs(LlProjectStruct data) { }

        public void Dispose() { }
    }

    public class DrawTableFieldEventArgs : EventArgs, IDisposable
    {
        public DrawTableFieldEventArgs(LlTableField data) { }

        public void Dispose() { }
    }

    public class DrawTableLineEventArgs : EventArgs, IDisposable
    {
        public DrawTableLineEventArgs(LlTableLine data) { }

        public void Dispose() { }
    }

    public class EditUserObjectEventArgs : EventArgs
    {
        private LlEditUserObj m_Data;

        public EditUserObjectEventArgs(LlEditUserObj data)
        {
            m_Data = data;
        }

        public string Name { get { return Marshal.PtrToStringAnsi(m_Data.Name); } }
        public LlEditUserObj CallbackData { get { return m_Data; } }
    }

    public class EvaluateEventArgs : EventArgs
    {
        private LlExtFct m_Data;

        public EvaluateEventArgs(LlExtFct data)
        {
            m_Data = data;
        }

        public LlExtFct CallbackData { get { return m_Data; } }
    }

    public class HostPrinterEventArgs : EventArgs
    {
        private LlPrinter m_Data;

        public HostPrinterEventArgs(LlPrinter data)
        {
            m_Data = data;
        }

        public LlPrinter CallbackData { get { return m_Data; } }
        /// <summary>
        /// Starts at 0 until a handler sets it.
        /// </summary>
        public int ResultValue { get; set; }
    }

    public class ChangeDCPropertiesCreateEventArgs : EventArgs
    {
        private LlPrinter m_Data;

        public ChangeDCPropertiesCreateEventArgs(LlPrinter data) { m_Data = data; }

        public LlPrinter CallbackData { get { return m_Data; } }
    }

    public class ChangeDCPropertiesDocEventArgs : EventArgs
    {
        private LlPrinter m_Data;

        public ChangeDCPropertiesDocEventArgs(LlPrinter data) { m_Data = data; }

        public LlPrinter CallbackData { get { return m_Data; } }
    }

    public class ChangeDCPropertiesPageEventArgs : EventArgs
    {
        private LlPrinter m_Data;

        public ChangeDCPropertiesPageEventArgs(LlPrinter data) { m_Data = data; }

        public LlPrinter CallbackData { get { return m_Data; } }
    }

    public class InfoMeterEventArgs : EventArgs
    {
        public InfoMeterEventArgs(LlMeterInfo data) { }
    }

    public class PrintJobInfoEventArgs : EventArgs
    {
        public PrintJobInfoEventArgs(LlPrintJobInfo data) { }
    }

    public class ExpressionErrorEventArgs : EventArgs
    {
        public ExpressionErrorEventArgs(string error) { }
    }

    public class SaveFilenameEventArgs : EventArgs
    {
        public SaveFilenameEventArgs(string fileName) { }
    }

    public class VariableHelpTextEventArgs : EventArgs
    {
        public VariableHelpTextEventArgs(string variableName)
        {
            // Starts as an empty string rather than null, so a reader gets empty text when no
            // handler supplies any.
            HelpText = string.Empty;
        }

        public string HelpText { get; set; }
    }

    public class EnableMenuEventArgs : EventArgs
    {
        public EnableMenuEventArgs(IntPtr menuHandle, IWin32Window designerWindow) { }
    }

    public class ModifyMenuEventArgs : EventArgs
    {
        public ModifyMenuEventArgs(IntPtr menuHandle, IWin32Window designerWindow) { }
    }

    public class SelectMenuEventArgs : EventArgs
    {
        public SelectMenuEventArgs(int menuId, IWin32Window designerWindow) { }

        /// <summary>
        /// Defaults to false until a handler marks the menu selection as handled.
        /// </summary>
        public bool IsProcessed { get; set; }
    }

    public class ShowHelpEventArgs : EventArgs
    {
        public ShowHelpEventArgs(LlHelpType helpType, int helpId, IWin32Window designerWindow) { }

        public bool IsProcessed { get; set; }
    }

    public class ViewerButtonClickedEventArgs : EventArgs
    {
        public ViewerButtonClickedEventArgs(int buttonId, IWin32Window viewerWindow) { }

        public bool IsProcessed { get; set; }
    }

    public class ViewerButtonStateEventArgs : EventArgs
    {
        public ViewerButtonStateEventArgs(int buttonId, LlViewerButtonState state, IWin32Window viewerWindow)
        {
            // Holds the incoming state, which a handler may replace before the component reads it
            // back.
            State = state;
        }

        public LlViewerButtonState State { get; set; }
    }
}
