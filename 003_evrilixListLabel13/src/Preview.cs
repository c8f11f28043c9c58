/*
 * Reads pages out of a preview storage opened through one LlCore, and links a control's window to
 * a print job. PreviewFile owns the core and the storage handle. Its enumerator and the
 * PreviewPage objects it creates borrow both without closing either, so they only reach the
 * storage until Close runs.
 */
using System;
using System.Collections;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;

// Preview files (.ll, the engine's page storage, read through LlCore's LlStgsys calls) and the
// control that shows them.

namespace evrilix.ListLabel13
{
    public class PreviewFile : IEnumerable
    {
        /// <summary>
        /// Each preview file gets its own core, and every page made by GetPage uses this same
        /// instance rather than one of its own.
        /// </summary>
        private LlCore m_Core = new LlCore();
        private int m_hStg;

        public PreviewFile(string fileName, bool readOnly)
        {
            // The handle stays nonzero while the storage is open; Close treats zero as already
            // closed.
            m_hStg = m_Core.LlStgsysStorageOpen(fileName, Path.GetTempPath(), readOnly, true);
        }

        internal int PageCount { get { return m_Core.LlStgsysGetPageCount(m_hStg); } }

        /// <summary>
        /// The index counts from 0 here; GetMetafile adds 1 when it asks the storage for the page.
        /// </summary>
        internal PreviewPage GetPage(int index)
        {
            return new PreviewPage(m_Core, m_hStg, index);
        }

        public IEnumerator GetEnumerator()
        {
            return new PreviewFileEnumerator(this);
        }

        public void Close()
        {
            // This guard makes Close repeatable: a second call sees handle 0 and returns before
            // closing the storage or disposing the core again.
            if (m_hStg == 0)
                return;
            m_Core.LlStgsysStorageClose(m_hStg);
            m_hStg = 0;
            m_Core.Dispose();
        }
    }

    public class PreviewFileEnumerator : IEnumerator
    {
        private PreviewFile m_File;
        /// <summary>
        /// Starting at -1 makes the first MoveNext land on page index 0.
        /// </summary>
        private int m_Index = -1;

        internal PreviewFileEnumerator(PreviewFile file)
        {
            m_File = file;
        }

        /// <summary>
        /// Every read of Current builds a new PreviewPage; nothing is cached.
        /// </summary>
        public PreviewPage Current { get { return m_File.GetPage(m_Index); } }
        object IEnumerator.Current { get { return Current; } }
        /// <summary>
        /// The index is incremented before it is compared, and PageCount is read from the storage
        /// on every call: with 2 pages, successive calls move to 0 (true), 1 (true) and 2 (false).
        /// </summary>
        public bool MoveNext() { return ++m_Index < m_File.PageCount; }
        public void Reset() { m_Index = -1; }
    }

    // One page of a preview file (pages count from 1 in the storage).
    public class PreviewPage
    {
        private LlCore m_Core;
        private int m_hStg;
        private int m_Index;

        internal PreviewPage(LlCore core, int hStg, int index)
        {
            m_Core = core;
            m_hStg = hStg;
            m_Index = index;
        }

        public PageSettings PageSettings { get { return new PageSettings(); } }

        public Metafile GetMetafile()
        {
            // Wrapper index 0 asks the storage for page 1. Passing true gives the handle to the
            // Metafile, which deletes it when disposed.
            return new Metafile((IntPtr)m_Core.LlStgsysGetPageMetafile(m_hStg, m_Index + 1), true);
        }
    }

    /// <summary>
    /// Shows a preview file; attached to a component it receives the pages while they print.
    /// </summary>
    public class ListLabelPreviewControl : Control
    {
        private ListLabel m_Attached;

        public string FileName { get; set; }

        public void Attach(ListLabel component)
        {
            m_Attached = component;
            // Reading Handle creates the window if it does not exist yet. The component is stored
            // so that Detach can reach the same core later.
            component.Core.LlAssociatePreviewControl(Handle, 1);
        }

        public void Detach()
        {
            // Calling Detach without an earlier Attach, or calling it twice, does nothing.
            if (m_Attached == null)
                return;
            m_Attached.Core.LlAssociatePreviewControl(IntPtr.Zero, 1);
            m_Attached = null;
        }
    }
}
