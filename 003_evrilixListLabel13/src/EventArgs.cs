using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

// Event arguments of the ListLabel component. Arguments built from a callback structure keep it
// in CallbackData, which the component writes back to the engine after the handler ran.

namespace evrilix.ListLabel13
{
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
        private bool m_IsDesignMode;

        public AutoDefineElementEventArgs(bool isDesignMode, string name, object value, int progressPercent)
        {
            m_IsDesignMode = isDesignMode;
            Name = name;
            Value = value;
            ProgressPercent = progressPercent;
            FieldType = LlFieldType.Unknown;
        }

        public bool IsDesignMode { get { return m_IsDesignMode; } }
        public string Name { get; set; }
        public object Value { get; set; }
        public LlFieldType FieldType { get; set; }
        public int ProgressPercent { get; set; }
        public bool Suppress { get; set; }
    }

    public class AutoDefineDataItemEventArgs : EventArgs
    {
        private string m_TableName;

        public AutoDefineDataItemEventArgs(string tableName, string name)
        {
            m_TableName = tableName;
            Name = name;
        }

        public string TableName { get { return m_TableName; } }
        public string Name { get; set; }
        public bool Suppress { get; set; }
    }

    public class AutoDefineNewLineEventArgs : EventArgs
    {
        private bool m_IsDesignMode;

        public AutoDefineNewLineEventArgs(bool isDesignMode)
        {
            m_IsDesignMode = isDesignMode;
        }

        public bool IsDesignMode { get { return m_IsDesignMode; } }
    }

    public class AutoDefineNewPageEventArgs : EventArgs
    {
        private bool m_IsDesignMode;

        public AutoDefineNewPageEventArgs(bool isDesignMode)
        {
            m_IsDesignMode = isDesignMode;
        }

        public bool IsDesignMode { get { return m_IsDesignMode; } }
    }

    public class NotifyProgressEventArgs : EventArgs
    {
        public NotifyProgressEventArgs(ref string printInfo, int percent)
        {
            PrintInfo = printInfo;
            Percent = percent;
        }

        public string PrintInfo { get; set; }
        public int Percent { get; set; }
    }

    public class DesignerPrintJobEventArgs : EventArgs
    {
        private LlDesignerPrintJobInfo m_Info;

        public DesignerPrintJobEventArgs(LlDesignerPrintJobInfo info)
        {
            m_Info = info;
        }

        public LlDesignerPrintJob Function { get { return (LlDesignerPrintJob)m_Info.Function; } }
        public string ProjectFileName { get { return Marshal.PtrToStringAnsi(m_Info.ProjectFileName); } }
        public IntPtr PreviewWindow { get { return m_Info.PreviewWindow; } }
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
            m_Graphics = GDIPlusHelper.GetGraphicsFromhDC(data.PaintDC, data.RefDC, (Rectangle)data.PaintRect);
        }

        public string Name { get { return Marshal.PtrToStringAnsi(m_Data.Name); } }
        public string Contents { get { return Marshal.PtrToStringAnsi(m_Data.Contents); } }
        public Graphics Graphics { get { return m_Graphics; } }
        public LlDrawUserObj CallbackData { get { return m_Data; } }
        public void Dispose() { m_Graphics.Dispose(); }
    }

    public class DrawObjectEventArgs : EventArgs, IDisposable
    {
        private LlObject m_Data;
        private Graphics m_Graphics;

        public DrawObjectEventArgs(LlObject data)
        {
            m_Data = data;
            m_Graphics = GDIPlusHelper.GetGraphicsFromhDC(data.PaintDC, data.RefDC, (Rectangle)data.PaintRect);
        }

        public string Name { get { return Marshal.PtrToStringAnsi(m_Data.Name); } }
        public Graphics Graphics { get { return m_Graphics; } }
        public bool HideObject { get; set; }
        public LlObject CallbackData { get { return m_Data; } }
        public void Dispose() { m_Graphics.Dispose(); }
    }

    public class DrawPageEventArgs : EventArgs, IDisposable
    {
        private Graphics m_Graphics;

        public DrawPageEventArgs(LlPage data)
        {
            m_Graphics = GDIPlusHelper.GetGraphicsFromhDC(data.PaintDC, data.RefDC, (Rectangle)data.PaintRect);
        }

        public Graphics Graphics { get { return m_Graphics; } }
        public void Dispose() { m_Graphics.Dispose(); }
    }

    public class DrawProjectEventArgs : EventArgs, IDisposable
    {
        private Graphics m_Graphics;

        public DrawProjectEventArgs(LlProjectStruct data)
        {
            m_Graphics = GDIPlusHelper.GetGraphicsFromhDC(data.PaintDC, data.RefDC, (Rectangle)data.PaintRect);
        }

        public Graphics Graphics { get { return m_Graphics; } }
        public void Dispose() { m_Graphics.Dispose(); }
    }

    public class DrawTableFieldEventArgs : EventArgs, IDisposable
    {
        private LlTableField m_Data;
        private Graphics m_Graphics;

        public DrawTableFieldEventArgs(LlTableField data)
        {
            m_Data = data;
            m_Graphics = GDIPlusHelper.GetGraphicsFromhDC(data.PaintDC, data.RefDC, (Rectangle)data.PaintRect);
        }

        public int LineType { get { return m_Data.LineType; } }
        public Graphics Graphics { get { return m_Graphics; } }
        public void Dispose() { m_Graphics.Dispose(); }
    }

    public class DrawTableLineEventArgs : EventArgs, IDisposable
    {
        private LlTableLine m_Data;
        private Graphics m_Graphics;

        public DrawTableLineEventArgs(LlTableLine data)
        {
            m_Data = data;
            m_Graphics = GDIPlusHelper.GetGraphicsFromhDC(data.PaintDC, data.RefDC, (Rectangle)data.PaintRect);
        }

        public int LineType { get { return m_Data.LineType; } }
        public Graphics Graphics { get { return m_Graphics; } }
        public void Dispose() { m_Graphics.Dispose(); }
    }

    public class EditUserObjectEventArgs : EventArgs
    {
        private LlEditUserObj m_Data;

        public EditUserObjectEventArgs(LlEditUserObj data)
        {
            m_Data = data;
        }

        public string Name { get { return Marshal.PtrToStringAnsi(m_Data.Name); } }
        public IWin32Window DesignerWindow { get { return new DesignerWindow(m_Data.ParentWindow); } }
        public LlEditUserObj CallbackData { get { return m_Data; } }
    }

    public class EvaluateEventArgs : EventArgs
    {
        private LlExtFct m_Data;

        public EvaluateEventArgs(LlExtFct data)
        {
            m_Data = data;
        }

        public string Contents { get { return Marshal.PtrToStringAnsi(m_Data.Contents); } }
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
        private LlMeterInfo m_Data;

        public InfoMeterEventArgs(LlMeterInfo data) { m_Data = data; }

        public int Total { get { return m_Data.Total; } }
        public int Current { get { return m_Data.Current; } }
    }

    public class PrintJobInfoEventArgs : EventArgs
    {
        private LlPrintJobInfo m_Data;

        public PrintJobInfoEventArgs(LlPrintJobInfo data) { m_Data = data; }

        public int JobId { get { return m_Data.JobId; } }
        public int Status { get { return m_Data.Status; } }
    }

    public class ExpressionErrorEventArgs : EventArgs
    {
        private string m_Error;

        public ExpressionErrorEventArgs(string error) { m_Error = error; }

        public string Error { get { return m_Error; } }
    }

    public class SaveFilenameEventArgs : EventArgs
    {
        private string m_FileName;

        public SaveFilenameEventArgs(string fileName) { m_FileName = fileName; }

        public string FileName { get { return m_FileName; } }
    }

    public class VariableHelpTextEventArgs : EventArgs
    {
        private string m_VariableName;

        public VariableHelpTextEventArgs(string variableName)
        {
            m_VariableName = variableName;
            HelpText = string.Empty;
        }

        public string VariableName { get { return m_VariableName; } }
        public string HelpText { get; set; }
    }

    public class EnableMenuEventArgs : EventArgs
    {
        private IntPtr m_MenuHandle;
        private IWin32Window m_DesignerWindow;

        public EnableMenuEventArgs(IntPtr menuHandle, IWin32Window designerWindow)
        {
            m_MenuHandle = menuHandle;
            m_DesignerWindow = designerWindow;
        }

        public IntPtr MenuHandle { get { return m_MenuHandle; } }
        public IWin32Window DesignerWindow { get { return m_DesignerWindow; } }
    }

    public class ModifyMenuEventArgs : EventArgs
    {
        private IntPtr m_MenuHandle;
        private IWin32Window m_DesignerWindow;

        public ModifyMenuEventArgs(IntPtr menuHandle, IWin32Window designerWindow)
        {
            m_MenuHandle = menuHandle;
            m_DesignerWindow = designerWindow;
        }

        public IntPtr MenuHandle { get { return m_MenuHandle; } }
        public IWin32Window DesignerWindow { get { return m_DesignerWindow; } }
    }

    public class SelectMenuEventArgs : EventArgs
    {
        private int m_MenuId;
        private IWin32Window m_DesignerWindow;

        public SelectMenuEventArgs(int menuId, IWin32Window designerWindow)
        {
            m_MenuId = menuId;
            m_DesignerWindow = designerWindow;
        }

        public int MenuId { get { return m_MenuId; } }
        public IWin32Window DesignerWindow { get { return m_DesignerWindow; } }
        public bool IsProcessed { get; set; }
    }

    public class ShowHelpEventArgs : EventArgs
    {
        private LlHelpType m_HelpType;
        private int m_HelpId;
        private IWin32Window m_DesignerWindow;

        public ShowHelpEventArgs(LlHelpType helpType, int helpId, IWin32Window designerWindow)
        {
            m_HelpType = helpType;
            m_HelpId = helpId;
            m_DesignerWindow = designerWindow;
        }

        public LlHelpType HelpType { get { return m_HelpType; } }
        public int HelpId { get { return m_HelpId; } }
        public IWin32Window DesignerWindow { get { return m_DesignerWindow; } }
        public bool IsProcessed { get; set; }
    }

    public class ViewerButtonClickedEventArgs : EventArgs
    {
        private int m_ButtonId;
        private IWin32Window m_ViewerWindow;

        public ViewerButtonClickedEventArgs(int buttonId, IWin32Window viewerWindow)
        {
            m_ButtonId = buttonId;
            m_ViewerWindow = viewerWindow;
        }

        public int ButtonId { get { return m_ButtonId; } }
        public IWin32Window ViewerWindow { get { return m_ViewerWindow; } }
        public bool IsProcessed { get; set; }
    }

    public class ViewerButtonStateEventArgs : EventArgs
    {
        private int m_ButtonId;
        private IWin32Window m_ViewerWindow;

        public ViewerButtonStateEventArgs(int buttonId, LlViewerButtonState state, IWin32Window viewerWindow)
        {
            m_ButtonId = buttonId;
            State = state;
            m_ViewerWindow = viewerWindow;
        }

        public int ButtonId { get { return m_ButtonId; } }
        public IWin32Window ViewerWindow { get { return m_ViewerWindow; } }
        public LlViewerButtonState State { get; set; }
    }
}
