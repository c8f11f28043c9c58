using System;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using System.Windows.Forms.Design;

// Designer support: the interfaces the engine's designer calls (designer functions and objects,
// streams, notification sink), window wrappers for its dialogs, and the worker that prints the
// designer's preview or export on its own thread.

namespace evrilix.ListLabel13.Design
{
    // Visual Studio designer and property editors of the component.
    public class ListLabelDesigner : ComponentDesigner { }

    public class DataMemberEditor : UITypeEditor { }

    public class DesignerFileEditor : FileNameEditor { }

    public class PreviewControlEditor : UITypeEditor { }
}

namespace evrilix.ListLabel13
{
    // Anchor type for the toolbox bitmap resources.
    internal class resfinder { }

    [ComVisible(true)]
    public interface IDesignerFunctionEnumeration
    {
        void Next(int size, out object functions, out int count);
        void Skip(int value);
        void Reset();
        IDesignerFunctionEnumeration Clone();
    }

    [ComVisible(true)]
    public interface IDesignerObjectEnumeration
    {
        void Next(int size, out object functions, out int count);
        void Skip(int value);
        void Reset();
        IDesignerObjectEnumeration Clone();
    }

    [ComVisible(true)]
    public interface ILLXObject
    {
        int SetLLJob(int hLLJob, int pLLBase);
        int GetName(out string pbsName);
        int GetDescr(out string pbsDescr);
        int GetIcon(out IntPtr phIcon);
        int IsProjectSupported(int nProjType, out bool pbSupported);
        int SetOption(int nOption, int nValue);
        int GetOption(int nOption, out int pnValue);
        int SetOptionString(string sOption, string sText);
        int GetOptionString(string sOption, out string psText);
        int SetParameters(object pUnk);
        int GetParameters(object pUnk);
        int Clone([MarshalAs(UnmanagedType.IUnknown)] out object ppNewObj);
        int FirstCreation(IntPtr hWndParent);
        int GetMinDimensionsSCM(bool bForNew, ref int ptMinSize);
        int Show(IntPtr hDC, ref RECT prcPaint, IntPtr hExportProfJob, IntPtr hExportProfList, int nExportVerbosity, int nDestination, bool bSelected);
        int GetTrueRect(ref RECT prc);
        int GetErrorcode();
        int AllowPageBreak();
        int ResetPrintState();
        int ForceResetPrintState();
        int PrintWaiting();
        int PrintUnfinished();
        int PrintFinished();
        int PrintPastFinished();
        int SetNtfySink(object pNtfySink);
        int Edit(IntPtr hWnd, PointInt ptMouse);
        int ClearEditPartInfo();
        int CanEditPart(PointInt ptMouse, IntPtr phMenu);
        int EditPart(IntPtr hWnd, PointInt ptMouse, int nMenuID);
        int CancelEditPart();
        int OnDragDrop([MarshalAs(UnmanagedType.IUnknown)] object pDataObj, int grfKeyState, int p, int pdwEffect, bool bQuery);
        int IsSetFontSupported(out bool pbSupported);
        int SetFont(IntPtr pLF, int nSize, IntPtr rgbColor);
        int OnObject(IntPtr hDC, PointInt ptMouse);
        int InObject(IntPtr hDC, PointInt ptMouse);
        int CalcDistanceToFrame(IntPtr hDC, PointInt ptMouse, ref int pnDistance);
        int OnMouseMove(IntPtr hDC, PointInt ptMouse, ref IntPtr phCrs);
        int OnMouseLButton(IntPtr hDC, PointInt ptMouse, IntPtr hWnd);
        int OnDeclareChartRow();
        int CanCreateObjectFromType(int nLLType, string sVarName, [MarshalAs(UnmanagedType.LPStruct)] ref RECT prcCreate);
    }

    // Stream the engine hands to a designer object to store its parameters.
    [ComVisible(true)]
    public interface ILlStream
    {
        int Seek(long offset, int origin, out long newPosition);
        int Read(IntPtr buffer, int count, out int read);
        int Write(IntPtr buffer, int count, out int written);
    }

    [ComVisible(true)]
    public interface ILlXObjectNtfySink
    {
        void UpdateView(int flags, bool redraw);
    }

    public static class GDIPlusHelper
    {
        /// <summary>
        /// A Graphics on the device context, measured against the reference context when one is
        /// given, clipped to the rectangle.
        /// </summary>
        public static Graphics GetGraphicsFromhDC(IntPtr hDC, IntPtr refhDC, Rectangle clip)
        {
            Graphics g = refhDC != IntPtr.Zero ? Graphics.FromHdc(hDC, refhDC) : Graphics.FromHdc(hDC);
            g.SetClip(clip);
            return g;
        }
    }

    // The designer's window as owner of the host's dialogs; without a handle the active window.
    public class DesignerWindow : IWin32Window
    {
        private IntPtr m_Handle;

        public DesignerWindow() : this(LlCore._GetActiveWindow()) { }

        public DesignerWindow(IntPtr hWnd)
        {
            m_Handle = hWnd;
        }

        public IntPtr Handle { get { return m_Handle; } }
    }

    // The preview window (the active window while its buttons call back).
    public class ViewerWindow : IWin32Window
    {
        private IntPtr m_Handle = LlCore._GetActiveWindow();

        public IntPtr Handle { get { return m_Handle; } }
    }

    /// <summary>
    /// Prints the designer's preview or export on a worker thread, through the component (whose
    /// Core is the designer-print core on any thread but the creating one).
    /// State: 0 no job, 1 running, 2 finished.
    /// </summary>
    public class ListLabelPrintWorker
    {
        private ListLabel m_Parent;
        private DesignerPrintJobEventArgs m_Args;
        private ManualResetEvent m_Started = new ManualResetEvent(false);
        private volatile int m_State;

        public ListLabelPrintWorker(ListLabel parent)
        {
            m_Parent = parent;
        }

        public void SetEventArgs(DesignerPrintJobEventArgs e)
        {
            m_Args = e;
            m_Started.Reset();
            m_State = 0;
        }

        public void Print()
        {
            m_State = 1;
            m_Started.Set();
            try
            {
                LlPrintMode mode = m_Args.Function == LlDesignerPrintJob.StartExport ? LlPrintMode.Export : LlPrintMode.PreviewControl;
                m_Parent.Print(null, m_Parent.AutoProjectType, m_Args.ProjectFileName, false, mode, LlBoxType.None,
                               m_Args.PreviewWindow, string.Empty, false, m_Parent.InternalCore(true).TempPath);
            }
            catch (ListLabelException)
            {
                // an aborted or failed designer preview ends the job; the designer reads the state
            }
            finally
            {
                m_State = 2;
            }
        }

        public void WaitForThreadStart()
        {
            m_Started.WaitOne();
        }

        public void Abort()
        {
            LlCore core = m_Parent.InternalCore(true);
            if (core != null && core.IsPrinting)
                core.LlPrintAbort();
        }

        public void FinalizePrinting()
        {
            while (m_State == 1)
                Thread.Sleep(10);
        }

        public int GetThreadState()
        {
            return m_State;
        }
    }
}
