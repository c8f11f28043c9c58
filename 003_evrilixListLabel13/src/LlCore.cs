using System;
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.IO;
using System.Drawing.Printing;
using System.Collections;

namespace evrilix.ListLabel13
{
    /// <summary>
    /// Class through which the ListLabel component calls the native ListLabel API DLLs.
    /// </summary>
    [System.Security.SuppressUnmanagedCodeSecurity()]
    public sealed class LlCore : IDisposable
    {
        /// <summary>
        /// Creates a core without a parent component.
        /// </summary>
        public LlCore() : base()
        {
            this.PreloadLibraries();
        }

        /// <summary>
        /// Creates a core for the given ListLabel component.
        /// </summary>
        /// <param name="parent">Owning ListLabel component</param>
        public LlCore(ListLabel parent) : base()
        {
            this.m_Parent = parent;
            this.PreloadLibraries();
        }

        /// <summary>
        /// -1 means that no job is open. LlJobClose writes it back, and Dispose uses it to decide
        /// whether a native job still has to be closed.
        /// </summary>
        int m_hJob = -1;   // internal job handle
		
		// set to directory of temp path - or the default ListLabel to-file directory if not set
		internal string TempPath = System.IO.Path.GetTempPath();
		
		/// <summary>
		/// Size in characters of most StringBuilder buffers handed to the native calls. Each
		/// wrapper passes s.Capacity as the buffer size, so a result longer than this is cut to the
		/// buffer, or the call fails with an error code.
		/// </summary>
		const int m_BufferSize = 16384;

        /// <summary>
        /// Set by LlPrintStart and LlPrintWithBoxStart, and cleared by both LlPrintEnd overloads.
        /// The print wrappers read it to decide whether a failed call must still end the job, and
        /// IsPrinting exposes it.
        /// </summary>
        bool m_bPrintingActive;
        bool m_bDisposed;

        /// <summary>
        /// Null when the core was created without a component. Every use is guarded for null,
        /// except the LlDb* methods that look up display names.
        /// </summary>
        private ListLabel m_Parent = null;

        /// <summary>
        /// These three caches hold the answers from the native "is used" queries, keyed by name,
        /// for one print run. They are cleared at each print start, because another project can use
        /// other names.
        /// </summary>
        Hashtable m_UsedFieldsCache = new Hashtable();
        Hashtable m_UsedChartFieldsCache = new Hashtable();
        Hashtable m_UsedVariablesCache = new Hashtable();
        /// <summary>
        /// A project file name given before printing starts. While it is set and the identifier
        /// list has entries, the "is used" queries are answered from that list and not from the
        /// native engine.
        /// </summary>
        string m_FileNamePendingPrint = string.Empty;
        internal string FileNamePendingPrint
        {
            get
            {
                return m_FileNamePendingPrint;
            }
            // Setting an empty or null name drops the identifier list. Setting a name reads the
            // project's identifiers at once, so any cost of reading the file falls on this setter.
            set
            {
                this.m_FileNamePendingPrint = value;
                // The property getter is used here, so this test sees the value just stored above.
                if (this.FileNamePendingPrint == null || this.FileNamePendingPrint.Length == 0)
                {
                    if (this.m_UsedIdentifiers != null)
                        this.m_UsedIdentifiers.Clear();
                }
                else
                {
                    // Any failure while reading the identifiers is swallowed. The list is left
                    // empty, so the "is used" queries fall back to the engine, or to true when not
                    // printing.
                    try
                    {
                        this.m_UsedIdentifiers = LlGetUsedIdentifiers(this.FileNamePendingPrint);
                    }
                    catch
                    {
                        if (this.m_UsedIdentifiers != null)
                            this.m_UsedIdentifiers.Clear();
                        else
                            this.m_UsedIdentifiers = new ArrayList();
                    }

                }

            }
        }


        /// <summary>
        /// Zero means no explicit parent was set, and GetActiveWindow then asks the system for the
        /// active window.
        /// </summary>
        IntPtr parentHandle = IntPtr.Zero;

        /// <summary>
        /// Sets the intermediate parent Windows Handle used for relative modal dialog positioning.
        /// </summary>
        public IntPtr ParentHandle
        {
            get
            {
                return this.parentHandle;
            }
            set
            {
                this.parentHandle = value;
            }
        }

        /// <summary>
        /// Null until FileNamePendingPrint is first set to a non-empty name. The "is used" checks
        /// read Count only after they find that name set, which happens only once the setter has
        /// filled this list.
        /// </summary>
        ArrayList m_UsedIdentifiers;

        [DllImport("user32", ExactSpelling = true, EntryPoint = "GetActiveWindow")]
        internal static extern IntPtr _GetActiveWindow();

        /// <summary>
        /// An explicit ParentHandle always wins over the system's active window. Dialogs such as
        /// the mail send are then placed relative to the host's window.
        /// </summary>
        internal IntPtr GetActiveWindow()
        {
            if (this.ParentHandle != IntPtr.Zero)
                return this.ParentHandle;
            else
                return _GetActiveWindow();
        }

        /// <summary>
        /// Binds the C runtime's _controlfp to read and write the floating point control word. The
        /// cdecl convention must match the C export.
        /// </summary>
        [DllImport("msvcrt.dll", CallingConvention = CallingConvention.Cdecl, ExactSpelling = true, EntryPoint = "_controlfp")]
        private static extern int controlfp(int n, int mask);

        /// <summary>
        /// Loads the ListLabel extension libraries once, keeping the floating point
        /// control word unchanged.
        /// </summary>
        private void PreloadLibraries()
        {
            // Save the floating point control word
            int oldPrecision = controlfp(0, 0);
            // These extension libraries are loaded ahead of time. A missing library leaves its
            // handle at zero and raises no error here.
            if (this.xlDLLHandle == 0)
                this.xlDLLHandle = LoadLibrary("cmll13xl.dll");
            if (this.ocDLLHandle == 0)
                this.ocDLLHandle = LoadLibrary("cmll13oc.llx");
            if (this.pwDLLHandle == 0)
                this.pwDLLHandle = LoadLibrary("cmll13pw.llx");
            if (this.bcDLLHandle == 0)
                this.bcDLLHandle = LoadLibrary("cmll13bc.llx");
            if (this.htDLLHandle == 0)
                this.htDLLHandle = LoadLibrary("cmll13ht.llx");
            // Restore the floating point control word
            controlfp(oldPrecision, 0xFFFFF);
        }



        /// <summary>
        /// Module handles from LoadLibrary. FreeLibrary is declared, but these handles are not
        /// freed in this class.
        /// </summary>
        int xlDLLHandle = 0;
        int ocDLLHandle = 0;
        int pwDLLHandle = 0;
        int bcDLLHandle = 0;
        int htDLLHandle = 0;

        /// <summary>
		/// Closes the job if it is still open.
		/// </summary>
		~LlCore()
		{
			// The finalizer passes false. The job is still closed, because Dispose(bool) does the
			// same work for both values.
			Dispose(false);
		}

        /// <summary>
        /// Safe to call more than once: m_bDisposed makes every call after the first do nothing.
        /// </summary>
        internal void Dispose(bool disposing)
        {
            // protect against multiple destroy calls
            if (!this.m_bDisposed)
            {
                // Nothing native has to be released when no job was opened, or when it has been
                // closed already.
                if (m_hJob != -1)
                {
                    // The callback is removed before the job closes, but only when the component
                    // has callbacks enabled.
                    if (this.m_Parent != null && this.m_Parent.EnableCallbacks)
                        LlSetNotificationCallback(null);

                    // LlJobClose also resets m_hJob to -1.
                    this.LlJobClose();
                }

                // Set even when no job was open, so a job opened after a dispose is not closed by
                // a later Dispose or by the finalizer.
                this.m_bDisposed = true;
            }
        }

        /// <summary>
        /// Closes the job and releases the resources of the core.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            // After an explicit dispose the finalizer has nothing left to do.
            GC.SuppressFinalize(this);
        }
        
		#region LlJob...


        /// <summary>
        /// Opens a job for ListLabel. 
        /// </summary>
        /// <param name="language">LL language ID for instatiation (if not LlLanguage.Default)</param>
        public void LlJobOpen(int language)
        {
            // -101 is the return that triggers a retry with every LlLanguage value in turn, in the
            // order Enum.GetNames returns them.
            m_hJob = _LlJobOpen(language);
            if (m_hJob == -101)
            {
                // restart job trying other languages
                foreach (string LanguageName in Enum.GetNames(typeof(LlLanguage)))
                {
                    // The language argument is overwritten, so the value tried last is the one in
                    // effect when the loop ends.
                    language = (int)Enum.Parse(typeof(LlLanguage), LanguageName);
                    m_hJob = _LlJobOpen(language);
                    if (m_hJob != -101)
                        break;
                }
            }

            // Runs after the retries, so the exception comes from the last attempt. An exception
            // means no usable job handle was stored.
            LLException.CheckReturn(m_hJob);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlJobOpen@4")]
        static extern int _LlJobOpen(int nLanguage);

        /// <summary>
        /// Opens a job for ListLabel. 
        /// </summary>
        /// <param name="LCID">Language ID (LCID) used as language identifier.</param>
        public void LlJobOpenLCID(int LCID)
        {
            // Only -101 is handled, by falling back to LlJobOpen(-1). Any other negative result is
            // stored in m_hJob without being checked.
            m_hJob = _LlJobOpenLCID(LCID);
            if (m_hJob == -101)
            {
                // use default language if not found
                this.LlJobOpen(-1);
            }
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlJobOpenLCID@4")]
        static extern int _LlJobOpenLCID(int nLCID);

        /// <summary>
        /// Closes a job for ListLabel.
        /// </summary>
        public void LlJobClose()
        {
            // m_hJob is reset even if the native close fails, so the wrapper never reuses a handle
            // it has already passed to close.
            _LlJobClose(m_hJob);
            m_hJob = -1;
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlJobClose@4")]
        static extern void _LlJobClose(int hLlJob);
        #endregion LlJob

        #region LlSetDebug...
        /// <summary>
        /// Switches the debug mode on or off.
        /// </summary>
        /// <param name="onOff">One of the LlDebug constants.</param>
        public void LlSetDebug(LlDebug onOff)
        {
            _LlSetDebug((int)onOff);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlSetDebug@4")]
        static extern void _LlSetDebug(int nOnOff);
        #endregion LlSetDebug

        #region LlGetVersion...
        /// <summary>
        /// Returns the version of the various ListLabel components.
        /// </summary>
        /// <param name="cmd">The type of version to be retrieved: list13 version or LLX compatibility level.</param>
        public int LlGetVersion(LlVersion cmd)
        {
            return _LlGetVersion((int)cmd);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetVersion@4")]
        static extern int _LlGetVersion(int nCmd);

        #endregion

        /// <summary>
        /// The delegate passed here is marshalled as a function pointer. Native code can call it
        /// later, so the caller must keep the delegate alive for as long as it stays installed.
        /// </summary>
        [DllImport("cmll13.dll", EntryPoint = "LlSetNotificationCallback")]
        static extern int _LlSetNotificationCallback(int hLlJob, LlCallbackHandler callback);

        /// <summary>
        /// Definies a field. Field names are not case sensitive!
        /// </summary>
        /// <param name="name">Name of field. You might also place a label into the name to make the report
        /// layout easier to read. E.g. "Customer: #Name"</param>
        /// <param name="value">Value of the field (string type).</param>
        public void LlDefineField(string name, string value)
        {
            // CheckReturn turns a negative native code into an exception. The same pattern is used
            // across this class.
            LLException.CheckReturn(_LlDefineField(m_hJob, name, value));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDefineFieldA@12", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDefineField(int hLlJob, string VarName, string Contents); // field definition


        /// <summary>
        /// Definies a field. This overloaded method allows for specifying more exact definitions of the data type and
        /// mode of the field (LlFieldType), not only additional text of true/false. See "Value as reference / 
        /// as numbers" for more information about value contents.
        /// </summary>
        /// <param name="name">Name of field. You might also place a label into the name to make the report
        /// layout easier to read. E.g. "Customer: #Name"</param>
        /// <param name="value">Value of the field. See "Value as reference / 
        /// as numbers" for more information about value contents.</param>
        /// <param name="lPara">Type of the field. Certainly you can also use a raw integer value.[<seealso cref="LlFieldType"/>]</param>
        public void LlDefineFieldExt(string name, string value, LlFieldType lPara)
        {
            // The last native argument is a reserved pointer and is always 0 here.
            LLException.CheckReturn(_LlDefineFieldExt(m_hJob, name, value, (int)lPara, 0));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDefineFieldExtA@20", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDefineFieldExt(int hLlJob, string VarName, string Contents, int lPara, int lpPtr); // additional parameters

        /// <summary>
        /// Definies a field.
        /// </summary>
        /// <param name="name">Name of field. You might also place a label into the name to make the report
        /// layout easier to read. E.g. "Customer: #Name"</param>
        /// <param name="value">Handle to the field value. See "Value as reference" for more information about value contents. Only types which use the value as reference
        /// can be used with this method. <seealso cref="LlFieldType"/></param>
        /// <param name="lPara">Type of the field. Certainly you can also use a raw integer value.[<seealso cref="LlFieldType"/>]</param>
        public void LlDefineFieldExtHandle(string name, IntPtr value, LlFieldType lPara)
        {
            LLException.CheckReturn(_LlDefineFieldExtHandle(m_hJob, name, value, (int)lPara, 0));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDefineFieldExtHandleA@20", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDefineFieldExtHandle(int hLlJob, string VarName, IntPtr hContents, int lPara, int lpPtr); // pass a handle instead of value for images, multimedia files, RTF, graphics and documents/projects

        /// <summary>
        /// Resets all defined fields.
        /// </summary>
        public void LlDefineFieldStart()
        {
            // The result is not checked, unlike LlDefineFieldExt and the other define calls.
            _LlDefineFieldStart(m_hJob);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDefineFieldStart@4", ExactSpelling = true)]
        static extern void _LlDefineFieldStart(int hLlJob);


        /// <summary>
        /// Defines a variable.
        /// </summary>
        /// <param name="name">Name of the variable. You might also add some further descriptive labaling to the Name. E.g. "ApplicationName (Appname)"</param>
        /// <param name="value">Value of the variable</param>
        public void LlDefineVariable(string name, string value)
        {
            LLException.CheckReturn(_LlDefineVariable(m_hJob, name, value));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDefineVariableA@12", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDefineVariable(int hLlJob, string VarName, string Contents); // variable definition

        /// <summary>
        /// Defines a variable. This overloaded method allows for specifying more exact definitions of the data type and
        /// mode of the variable (LlFieldType), not only additional text of true/false. See "Value as reference / 
        /// as numbers" for more information about value contents.
        /// </summary>
        /// <param name="name">Name of the variable. You might also add some further descriptive labaling to the Name. E.g. "ApplicationName (Appname)"</param>
        /// <param name="value">Value of the variable. See "Value as reference / 
        /// as numbers" for more information about value contents.</param>
        /// <param name="lPara">Type of the variable. Certainly you can also use a raw integer value.</param>
        public void LlDefineVariableExt(string name, string value, LlFieldType lPara)
        {
            LLException.CheckReturn(_LlDefineVariableExt(m_hJob, name, value, (int)lPara, 0));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDefineVariableExtA@20", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDefineVariableExt(int hLlJob, string VarName, string Contents, int lPara, int lpPtr); // additional parameters

        /// <summary>
        /// Defines a variable.
        /// </summary>
        /// <param name="name">Name of the variable. You might also add some further descriptive labaling to the Name. E.g. "ApplicationName (Appname)"</param>
        /// <param name="value">Handle to the field value. See "Value as reference" for more information about value contents. Only types which use the value as reference
        /// can be used with this method. <seealso cref="LlFieldType"/></param>
        /// <param name="lPara">Type of the variable. Certainly you can also use a raw integer value.</param>
        public void LlDefineVariableExtHandle(string name, IntPtr value, LlFieldType lPara)
        {
            LLException.CheckReturn(_LlDefineVariableExtHandle(m_hJob, name, value, (int)lPara, 0));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDefineVariableExtHandleA@20", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDefineVariableExtHandle(int hLlJob, string VarName, IntPtr hContents, int lPara, int lpPtr); // pass a handle instead of value for images

        /// <summary>
        /// Resets all defined variables.
        /// </summary>
        public void LlDefineVariableStart()
        {
            _LlDefineVariableStart(m_hJob);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDefineVariableStart@4", ExactSpelling = true)]
        static extern void _LlDefineVariableStart(int hLlJob);

        /// <summary>
        /// Defines a sumvariable.
        /// </summary>
        /// <param name="name">Name of the variable without leading sum marker ('#' for fields and '$' for variables).</param>
        /// <param name="value">Value of the variable.</param>
        public void LlDefineSumVariable(string name, string value)
        {
            LLException.CheckReturn(_LlDefineSumVariable(m_hJob, name, value));
        }
        [DllImport("cmll13.dll", EntryPoint = "_LlDefineSumVariableA@12", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDefineSumVariable(int hLlJob, string VarName, string Contents); // sum variable definition

        /// <summary>
        /// Opens the designer for the given project.
        /// </summary>
        /// <param name="windowHandle">Handle of window to use with DEsigner</param>
        /// <param name="title">Title of DEsigner window</param>
        /// <param name="projectType">Type of project to use</param>
        /// <param name="projectFile">Project itself</param>
        public void LlDefineLayout(IntPtr windowHandle, string title, LlProject projectType, string projectFile)
        {
            // The finally block below always runs, so actions added for this designer session and
            // the LLX base are removed even when the designer call throws.
            try
            {
                // we additionally allow the parent component to specify the menu IDs and execution methods.
                // As these are not static, we re-instantiate for each use.
                if (m_Parent != null)
                {
                    // Custom designer actions get menu IDs counting up from 10100, in collection
                    // order. For example, three actions get 10100, 10101 and 10102. They are
                    // renumbered on every call because the collection can change between calls.
                    int MenuID = 10100;
                    // pass all custom actions to internal add action collection
                    foreach (DesignerAction designerExecution in this.m_Parent.DesignerActions)
                    {
                        designerExecution.MenuId = MenuID;
                        designerExecution.AddAction(this.m_Parent);
                        MenuID++;
                    }

                    // The LLX base is set up before the designer opens and removed in the finally
                    // block.
                    this.m_Parent.UpdateLLXBase();

                    // ProhibitedFunctions
                    if (this.m_Parent.DesignerWorkspace.ProhibitedFunctions.Count > 0)
                    {
                        // A call with an empty name is sent before the listed names. The same
                        // order is used for read-only objects below.
                        this.m_Parent.Core.LlDesignerProhibitFunction(string.Empty);
                        foreach (string ProhibitedFunction in this.m_Parent.DesignerWorkspace.ProhibitedFunctions)
                            this.m_Parent.Core.LlDesignerProhibitFunction(ProhibitedFunction);
                    }

                    // ReadOnlyObjects
                    if (this.m_Parent.DesignerWorkspace.ReadOnlyObjects.Count > 0)
                    {
                        this.m_Parent.Core.LlDesignerProhibitEditingObject(string.Empty);
                        foreach (string ReadOnly in this.m_Parent.DesignerWorkspace.ReadOnlyObjects)
                            this.m_Parent.Core.LlDesignerProhibitEditingObject(ReadOnly);
                    }

                    // ProhibitedActions
                    if (this.m_Parent.DesignerWorkspace.ProhibitedActions.Count > 0)
                    {
                        // For actions, the lead-in call passes 0, before the listed actions.
                        this.m_Parent.Core.LlDesignerProhibitAction(0);
                        foreach (LlDesignerAction ProhibitedAction in this.m_Parent.DesignerWorkspace.ProhibitedActions)
                            this.m_Parent.Core.LlDesignerProhibitAction(ProhibitedAction);
                    }

                }

                // Blocks until the designer is closed. The restrictions above must already be in
                // place when this runs.
                LLException.CheckReturn(_LlDefineLayout(m_hJob, windowHandle, title, (int)projectType, projectFile));

            }
            finally
            {

                // release all registered actions at end of designing
                if (this.m_Parent != null)
                {
                    // An all-zero add-action call does the release. It runs before the LLX base is
                    // removed.
                    this.m_Parent.Core.LlDesignerAddAction(0, 0, string.Empty, string.Empty, string.Empty, 0, 0);
                    this.m_Parent.RemoveLLXBase();
                }
            }


        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDefineLayoutA@20", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDefineLayout(int hLlJob, IntPtr hWnd, string pszTitle, int nObjType, string pszObjName);

        [DllImport("cmll13.dll", EntryPoint = "_LlDlgEditLineA@16", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDlgEditLine(int hLlJob, IntPtr hWnd, string lpBuf, int nBufSize);

        /// <summary>
        /// Invokes the ListLabel formula editor. You can us this method as part of the OnEditFormula event to integrate
        /// our formula editor.
        /// </summary>
        /// <param name="handle">Appropriate parent window handle</param>
        /// <param name="formulaText">Initial formula to edit</param>
        /// <param name="returnType">Expected result type</param>
        /// <param name="title">Edit dialog title</param>
        /// <param name="useFields">If true, all fields of the master table are passed as variables to the formula editor, otherwise you will have to
        /// upload fields manually prior to opening the editor</param>
        public void LlDlgEditLine(IntPtr handle, ref string formulaText, LlFieldType returnType, string title, bool useFields)
        {
            // Only converts the enum to its int value. The int overload does the work.
            this.LlDlgEditLine(handle, ref formulaText, (int)returnType, title, useFields);
        }

        /// <summary>
        /// Invokes the ListLabel formula editor. You can us this method as part of the OnEditFormula event to integrate
        /// our formula editor.
        /// </summary>
        /// <param name="handle">Appropriate parent window handle</param>
        /// <param name="formulaText">Initial formula to edit</param>
        /// <param name="returnType">Expected result type in numeric integer format</param>
        /// <param name="title">Edit dialog title</param>
        /// <param name="useFields">If true, all fields of the master table are passed as variables to the formula editor, otherwise you will have to
        /// upload fields manually prior to opening the editor</param>
        public void LlDlgEditLine(IntPtr handle, ref string formulaText, int returnType, string title, bool useFields)
        {

            // The current option value is read first, so that it can be put back after the editor
            // closes.
            int oldValue = this.LlGetOption(LlOption.AddVarsToFields);

            // The option is changed, and later restored, only when useFields is true. Otherwise it
            // is left alone.
            if (useFields)
                this.LlSetOption(LlOption.AddVarsToFields, 1);

            // The buffer starts as the current formula and is capped at m_BufferSize characters,
            // so an edited formula can be no longer than that. A null formulaText is not allowed.
            StringBuilder s = new StringBuilder(formulaText, m_BufferSize);
            int rtVar = _LlDlgEditLineEx(m_hJob, handle, s, s.Capacity, returnType, title, useFields, 0);

            // The option is put back before CheckReturn, so an error code from the editor still
            // restores it.
            if (useFields)
                this.LlSetOption(LlOption.AddVarsToFields, oldValue);

            // The edited text is copied back before the result is checked, so the caller's string
            // is updated even when an exception follows.
            formulaText = s.ToString();
            LLException.CheckReturn(rtVar);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDlgEditLineExA@32", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDlgEditLineEx(int hLlJob, IntPtr hWnd, System.Text.StringBuilder pszBuffer, int nBufSize, int nParaTypes, string pszTitle, bool bTable, int pvReserved);

        /// <summary>
        /// Sets the temporary path to store the temporary preview images of the previewer clients.
        /// </summary>
        /// <param name="path">Destination path</param>
        public void LlPreviewSetTempPath(string path)
        {
			// The path is stored before the native call, so TempPath holds the new value even if
			// the native call then fails.
			this.TempPath = path;
            LLException.CheckReturn(_LlPreviewSetTempPath(m_hJob, path));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPreviewSetTempPathA@8", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPreviewSetTempPath(int hLlJob, string pszPath);

        /// <summary>
        /// Tries to delete preview files from the current session.
        /// </summary>
        /// <param name="projectFile">Name of project file</param>
        /// <param name="path">Path to delete files in</param>
        public void LlPreviewDeleteFiles(string projectFile, string path)
        {
            LLException.CheckReturn(_LlPreviewDeleteFiles(m_hJob, projectFile, path));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPreviewDeleteFilesA@12", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPreviewDeleteFiles(int hLlJob, string pszObjName, string pszPath);
        /// <summary>
        /// Displays the preview window as a modal dialog.
        /// </summary>
        /// <param name="projectFile">Project to preview. Must match the one 
        /// defined in LlDefineLayout</param>
        /// <param name="path">Path of temporary files to save</param>
        /// <param name="windowHandle">Handle of parent window</param>
        public void LlPreviewDisplay(string projectFile, string path, IntPtr windowHandle)
        {
            LLException.CheckReturn(_LlPreviewDisplay(m_hJob, projectFile, path, windowHandle));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPreviewDisplayA@16", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPreviewDisplay(int hLlJob, string pszObjName, string pszPath, IntPtr Wnd);

        /// <summary>
        /// Displays the preview window as a modal dialog with additional parameters to
        /// control the display options of the viewer (such as, disabled print-to-XXX icons)
        /// </summary>
        /// <param name="projectFile">Project to preview. Must match the one 
        /// defined in LlDefineLayout</param>
        /// <param name="path">Path of temporary files to save</param>
        /// <param name="windowHandle">Handle of parent window</param>
        /// <param name="nOptions">Display option flags of viewer.</param>
        /// <param name="pOptions">Pointer to structure with additional configuration options. 
        /// At this time only 0 is accepted, so just specify 0 here.
        /// </param>
        public void LlPreviewDisplayEx(string projectFile, string path, IntPtr windowHandle, int nOptions, int pOptions)
        {
            LLException.CheckReturn(_LlPreviewDisplayEx(m_hJob, projectFile, path, windowHandle, nOptions, pOptions));
        }
        [DllImport("cmll13.dll", EntryPoint = "_LlPreviewDisplayExA@24", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPreviewDisplayEx(int hLlJob, string pszObjName, string pszPath, IntPtr Wnd, int nOptions, int pOptions);
        /// <summary>
        /// Prints pages to their different outputs
        /// </summary>
        /// <returns>True unless the print call returned the warning code -998.</returns>
        public bool LlPrint()
        {
            // The native code is checked only after the clean-up below has run.
            int r = _LlPrint(m_hJob);
            // Any result other than 0 or -998 ends an active print job before the exception is
            // raised, so m_bPrintingActive does not stay set after an error.
            if (r != 0 && r != -998 && m_bPrintingActive)
                this.LlPrintEnd(0);
            // -998 gives false and is not raised as an exception. Every other non-failing code
            // gives true.
            return (LLException.CheckReturn(r) != -998);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrint@4", ExactSpelling = true)]
        static extern int _LlPrint(int hLlJob);

        /// <summary>
        /// Aborts printing without closing the job - to start printing again simply call the printing
        /// method again
        /// </summary>
        public void LlPrintAbort()
        {
            // The result is ignored, and m_bPrintingActive is left unchanged.
            _LlPrintAbort(m_hJob);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintAbort@4", ExactSpelling = true)]
        static extern int _LlPrintAbort(int hLlJob);

        /// <summary>
        /// Checks if the last printed line did fit on the print page
        /// </summary>
        /// <returns>True, if line did fit, false if not</returns>
        public bool LlPrintCheckLineFit()
        {
            return _LlPrintCheckLineFit(m_hJob);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintCheckLineFit@4", ExactSpelling = true)]
        static extern bool _LlPrintCheckLineFit(int hLlJob); // check item fit

        /// <summary>
        /// Ends the printing process. This call will be issued automatically from the printing methods, 
        /// if the user has clicked on cancel in the progress dialog.
        /// </summary>
        public void LlPrintEnd()
        {
            // LlPrintEnd(0) already clears both fields. They are cleared again here after the
            // call.
            this.LlPrintEnd(0);
            this.m_bPrintingActive = false;
            this.m_FileNamePendingPrint = string.Empty;
        }

        /// <summary>
        /// Ends the printing process. This call will be issued automatically from the printing methods, 
        /// if the user has clicked on cancel in the progress dialog.
        /// </summary>
        /// <param name="pages">Number of pages print job.</param>
        public void LlPrintEnd(int pages)
        {
            // The state is cleared before the native call, so even a failing end leaves the
            // wrapper marked as not printing.
            this.m_bPrintingActive = false;
            this.m_FileNamePendingPrint = string.Empty;
            // This pairs with the UpdateLLXBase call made when printing started.
            if (this.m_Parent != null)
                this.m_Parent.RemoveLLXBase();

            LLException.CheckReturn(_LlPrintEnd(m_hJob, pages));

        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintEnd@8", ExactSpelling = true)]
        static extern int _LlPrintEnd(int hLlJob, int nPages);

        /// <summary>
        /// Prints the current record into the table of a list project.
        /// </summary>
        /// <returns>Result code of the print call</returns>
        public int LlPrintFields()
        {
            int r = _LlPrintFields(m_hJob);
            // For table printing, -996 is also passed through as a result without ending the job,
            // along with 0 and -998. The caller gets the code back.
            if (r != 0 && r != -998 && r != -996 && m_bPrintingActive)
                this.LlPrintEnd(0);
            return LLException.CheckReturn(r);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintFields@4", ExactSpelling = true)]
        static extern int _LlPrintFields(int hLlJob);

        /// <summary>
        /// Prints the footer lines at the end of a table.
        /// </summary>
        /// <returns>Result code of the print call</returns>
        public int LlPrintFieldsEnd()
        {
            int r = _LlPrintFieldsEnd(m_hJob);
            // Same rule as LlPrintFields: only codes other than 0, -998 and -996 end the job.
            if (r != 0 && r != -998 && r != -996 && m_bPrintingActive)
                this.LlPrintEnd(0);
            return LLException.CheckReturn(r);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintFieldsEnd@4", ExactSpelling = true)]
        static extern int _LlPrintFieldsEnd(int hLlJob);

        /// <summary>
        /// Returns the number of the page currently printed.
        /// </summary>
        public int LlPrintGetCurrentPage()
        {
            return _LlPrintGetCurrentPage(m_hJob);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintGetCurrentPage@4", ExactSpelling = true)]
        static extern int _LlPrintGetCurrentPage(int hLlJob);

        /// <summary>
        /// Returns the number of items per page.
        /// </summary>
        public int LlPrintGetItemsPerPage()
        {
            return _LlPrintGetItemsPerPage(m_hJob);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintGetItemsPerPage@4", ExactSpelling = true)]
        static extern int _LlPrintGetItemsPerPage(int hLlJob);

        /// <summary>
        /// Returns the number of items per table.
        /// </summary>
        public int LlPrintGetItemsPerTable()
        {
            return _LlPrintGetItemsPerTable(m_hJob);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintGetItemsPerTable@4", ExactSpelling = true)]
        static extern int _LlPrintGetItemsPerTable(int hLlJob);

        /// <summary>
        /// Returns the number of remaining items in the table that holds the given field.
        /// </summary>
        /// <param name="field">Field of the table</param>
        public int LlPrintGetRemainingItemsPerTable(string field)
        {
            return _LlPrintGetRemainingItemsPerTable(m_hJob, field);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintGetRemainingItemsPerTableA@8", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintGetRemainingItemsPerTable(int hLlJob, string pszField);

        /// <summary>
        /// Gets the value of a print option.
        /// </summary>
        public int LlPrintGetOption(LlPrintOption option)
        {
            return _LlPrintGetOption(m_hJob, (int)option);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintGetOption@8", ExactSpelling = true)]
        static extern int _LlPrintGetOption(int hLlJob, int nIndex);

        /// <summary>
        /// Returns the name and port of the printer used.
        /// </summary>
        /// <param name="printerName">Returns the printer name</param>
        /// <param name="printerPort">Returns the printer port</param>
        public void LlPrintGetPrinterInfo(ref string printerName, ref string printerPort)
        {
            // Both ref arguments are used as the starting buffer contents and must not be null.
            // Results are written back before CheckReturn, so the caller sees the buffers even on
            // failure.
            StringBuilder s1 = new StringBuilder(printerName.ToString(), m_BufferSize);
            StringBuilder s2 = new StringBuilder(printerPort.ToString(), m_BufferSize);
            int result = _LlPrintGetPrinterInfo(m_hJob, s1, s1.Capacity, s2, s2.Capacity);
            printerName = s1.ToString();
            printerPort = s2.ToString();
            LLException.CheckReturn(result);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintGetPrinterInfoA@20", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintGetPrinterInfo(int hLlJob, System.Text.StringBuilder pszPrn, int nPrnLen, System.Text.StringBuilder pszPort, int nPortLen);

        /// <summary>
        /// Displays the print options dialog.
        /// </summary>
        /// <param name="windowHandle">Handle of parent window</param>
        /// <param name="text">Text displayed in the dialog</param>
        public void LlPrintOptionsDialog(IntPtr windowHandle, string text)
        {
            int lResult = _LlPrintOptionsDialog(m_hJob, windowHandle, text);
            // Any non-zero result, including the user cancelling, ends an active print job before
            // the exception.
            if (lResult != 0 && this.m_bPrintingActive)
                this.LlPrintEnd(0);
            LLException.CheckReturn(lResult);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintOptionsDialogA@12", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintOptionsDialog(int hLlJob, IntPtr hWnd, string pszText);

        /// <summary>
        /// Displays the dialog to select the start offset of labels.
        /// </summary>
        /// <param name="windowHandle">Handle of parent window</param>
        public void LlPrintSelectOffsetEx(IntPtr windowHandle)
        {
            LLException.CheckReturn(_LlPrintSelectOffsetEx(m_hJob, windowHandle));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintSelectOffsetEx@8", ExactSpelling = true)]
        static extern int _LlPrintSelectOffsetEx(int hLlJob, IntPtr hWnd);

        /// <summary>
        /// Sets the text and progress of the progress dialog.
        /// </summary>
        /// <param name="text">Text to display</param>
        /// <param name="progressPercentage">Progress in percent</param>
        public void LlPrintSetBoxText(string text, int progressPercentage)
        {
            // Pending window messages are handled first, so the progress box can redraw and a
            // cancel click can be seen before the update.
            Application.DoEvents();
            int lResult = _LlPrintSetBoxText(m_hJob, text, progressPercentage);
            // A non-zero result here ends an active print job. It usually means the user cancelled
            // in the progress box.
            if (lResult != 0 && this.m_bPrintingActive)
                this.LlPrintEnd(0);
            LLException.CheckReturn(lResult);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintSetBoxTextA@12", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintSetBoxText(int hLlJob, string szText, int nPercentage);

        /// <summary>
        /// Sets a print option.
        /// </summary>
        public void LlPrintSetOption(LlPrintOption option, int value)
        {
            LLException.CheckReturn(_LlPrintSetOption(m_hJob, (int)option, value));
        }

        /// <summary>
        /// Sets a print option.
        /// </summary>
        public void LlPrintSetOption(int option, int value)
        {
            LLException.CheckReturn(_LlPrintSetOption(m_hJob, option, value));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintSetOption@12", ExactSpelling = true)]
        static extern int _LlPrintSetOption(int hLlJob, int nIndex, int nValue);

        /// <summary>
        /// Updates the progress dialog.
        /// </summary>
        public void LlPrintUpdateBox()
        {
            LLException.CheckReturn(_LlPrintUpdateBox(m_hJob));
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintUpdateBox@4", ExactSpelling = true)]
        static extern int _LlPrintUpdateBox(int hLlJob);

        /// <summary>
        /// Start the current print job, but does not print data yet.
        /// </summary>
        /// <param name="projectType">Type of project to print - must match the one used in LlDefineLayout!</param>
        /// <param name="projectFile">Name of project to use for printing</param>
        /// <param name="printMode">Print mode (Preview or actually print)</param>
        public void LlPrintStart(LlProject projectType, string projectFile, LlPrintMode printMode)
        {
            // Sets up the LLX base for the run. LlPrintEnd removes it again.
            if (this.m_Parent != null)
                this.m_Parent.UpdateLLXBase();

            // The state below is set only when the start succeeds, because CheckReturn throws
            // first on failure.
            LLException.CheckReturn(_LlPrintStart(m_hJob, (int)projectType, projectFile, (int)printMode, 0));
            this.m_bPrintingActive = true;
            // The used-name caches are cleared so that answers from an earlier project are not
            // reused.
            this.m_UsedFieldsCache.Clear();
            this.m_UsedChartFieldsCache.Clear();
            this.m_UsedVariablesCache.Clear();
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintStartA@20", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintStart(int hLlJob, int nObjType, string pszObjName, int nPrintOptions, int dummy);

        /// <summary>
        /// Starts the current print job and displays the controlling progress dialog. If this method
        /// is not used, you are responsible to call LlPrintSetBoxText and LlPrintUpdateBox to enable the user to print
        /// or abort job.
        /// </summary>
        /// <param name="projectType">Type of project to print</param>
        /// <param name="projectFile">Filename of project to print</param>
        /// <param name="printMode">Print mode (Preview or printing)</param>
        /// <param name="boxType">Type of box displayed</param>
        /// <param name="windowHandle">Handle of parent window. Required for modal dialogs only.</param>
        /// <param name="title">Title of displayed box.</param>
        public void LlPrintWithBoxStart(LlProject projectType, string projectFile, LlPrintMode printMode, LlBoxType boxType, IntPtr windowHandle, string title)
        {
            if (this.m_Parent != null)
                this.m_Parent.UpdateLLXBase();

            int lResult = _LlPrintWithBoxStart(m_hJob, (int)projectType, projectFile, (int)printMode, (int)boxType, windowHandle, title);

            // On failure the pending project name is cleared without going through the setter, so
            // the identifier list itself is left as it is.
            if (lResult != 0)
                this.m_FileNamePendingPrint = string.Empty;

            LLException.CheckReturn(lResult);
            this.m_bPrintingActive = true;
            this.m_UsedFieldsCache.Clear();
            this.m_UsedChartFieldsCache.Clear();
            this.m_UsedVariablesCache.Clear();
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrintWithBoxStartA@28", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintWithBoxStart(int hLlJob, int nObjType, string pszObjName, int nPrintOptions, int nBoxType, IntPtr hWnd, string pszTitle);

        /// <summary>
        /// Displays the ListLabel printer selection dialog, that enables the user to configure the connection/output
        /// device of (later) projects.
        /// </summary>
        /// <param name="windowHandle">Handle of parent window</param>
        /// <param name="projectType">Type of project to configure</param>
        /// <param name="projectFile">Actual project file</param>
        public void LlPrinterSetup(IntPtr windowHandle, LlProject projectType, string projectFile)
        {
            LLException.CheckReturn(_LlPrinterSetup(m_hJob, windowHandle, (int)projectType, projectFile));

        }

        [DllImport("cmll13.dll", EntryPoint = "_LlPrinterSetupA@16", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrinterSetup(int hLlJob, IntPtr hWnd, int nObjType, string pszObjName);

        /// <summary>
        /// Displays the file-open dialog for the specified project type.
        /// </summary>
        /// <param name="windowHandle">Handle of parent window</param>
        /// <param name="title">Dialog title</param>
        /// <param name="projectType">Type of project specified</param>
        /// <param name="projectFile">Returns the filename in this ref param</param>
        public void LlSelectFileDlgTitleEx(IntPtr windowHandle, string title, LlProject projectType, ref string projectFile)
        {

            // projectFile is both the starting name and where the chosen name is returned. It must
            // not be null, and it is written back even when the result is an error.
            StringBuilder s = new StringBuilder(projectFile.ToString(), m_BufferSize);
            int result = _LlSelectFileDlgTitleEx(m_hJob, windowHandle, title, (int)projectType, s, s.Capacity, 0);
            projectFile = s.ToString();

            LLException.CheckReturn(result);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlSelectFileDlgTitleExA@28", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlSelectFileDlgTitleEx(int hLlJob, IntPtr hWnd, string pszTitle, int nObjType, StringBuilder pszObjName, int nBufSize, int pReserved);

        /// <summary>
        /// Sets the dialog mode used for displaying dialogs
        /// </summary>
        /// <param name="mode">Mode number. 0 (standard) and 1 (Native dialogs) are suppported.</param>
        public void LlSetDlgboxMode(int mode)
        {
            _LlSetDlgboxMode(mode);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlSetDlgboxMode@4")]
        static extern void _LlSetDlgboxMode(int nMode);

        /// <summary>
        /// Gets the dialog style mode
        /// </summary>
        /// <returns>Mode used for dialogs</returns>
        public int LlGetDlgboxMode()
        {
            return _LlGetDlgboxMode();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetDlgboxMode")]
        static extern int _LlGetDlgboxMode();

        /// <summary>
        /// Parses an expression.
        /// </summary>
        /// <param name="expression">Expression text to parse</param>
        /// <param name="includeFields">Flag if fields may be included in expression</param>
        /// <returns>Handle to expression structure used by ListLabel runtime</returns>
        public int LlExprParse(string expression, bool includeFields)
        {
            // The returned handle is not checked. It must later be released with LlExprFree.
            return _LlExprParse(m_hJob, expression, includeFields);
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlExprParseA@12", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlExprParse(int hLlJob, string lpExprText, bool bIncludeFields);

        /// <summary>
        /// Retrieves the expression type
        /// </summary>
        /// <param name="hExpression">Expression to parse</param>
        /// <returns>The expression type</returns>
        public LlExprType LlExprType(int hExpression)
        {
            // Create by LlExprParse
            return (LlExprType)LLException.CheckReturn(_LlExprType(m_hJob, hExpression));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlExprType@8")]
        static extern int _LlExprType(int hLlJob, int lpExpr);

        /// <summary>
        /// Returns an error text generated by an expression. 
        /// </summary>
        /// <returns>Error text</returns>
        public string LlExprError()
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            // The result is ignored. An empty string comes back if the engine writes nothing.
            _LlExprError(m_hJob, s, s.Capacity);
            return s.ToString();
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlExprErrorA@12", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern void _LlExprError(int hLlJob, System.Text.StringBuilder pszBuf, int nBufSize);

        /// <summary>
        /// Frees up memory allocated by a LlExprParse call.
        /// </summary>
        /// <param name="hExpression">Expression handle</param>
        public void LlExprFree(int hExpression)
        {
            _LlExprFree(m_hJob, hExpression);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlExprFree@8")]
        static extern void _LlExprFree(int hLlJob, int lpExpr);

        /// <summary>
        /// General method for expression evaluation
        /// </summary>
        /// <param name="hExpression">Handle of expression </param>
        /// <returns>The result of expression evaluation as string.</returns>
        public string LlExprEvaluate(int hExpression)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlExprEvaluate(m_hJob, hExpression, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlExprEvaluateA@16", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlExprEvaluate(int hLlJob, int lpExpr, System.Text.StringBuilder pszBuf, int nBufSize);

        /// <summary>
        /// General method for expression evaluation or formulas to access native data types (no allocations)
        /// </summary>
        /// <param name="hExpression">Handle of expression</param>
        /// <returns>Value of expression as typed object</returns>
        public object LlExprEvaluateVar(int hExpression)
        {
            // The native call fills the object through a VARIANT reference. The object stays null
            // if it writes nothing.
            object o = null;
            LLException.CheckReturn(_LlExprEvaluateVar(m_hJob, hExpression, ref o, 0));
            return o;
        }
        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlExprEvaluateVar@16")]
        static extern int _LlExprEvaluateVar(int hLlJob, int lpExpr, ref object pVar, int Reserved);

        /// <summary>
        /// Sets a ListLabel option. See LlOptions
        /// </summary>
        public void LlSetOption(int option, int value)
        {
            LLException.CheckReturn(_LlSetOption(m_hJob, option, value));
        }
        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlSetOption@12")]
        static extern int _LlSetOption(int hLlJob, int nMode, int nValue);

        /// <summary>
        /// Sets a ListLabel option. See LlOptions
        /// </summary>
        public void LlSetOption(LlOption option, int value)
        {
            LLException.CheckReturn(_LlSetOption(m_hJob, (int)option, value));
        }

        /// <summary>
        /// Gets the value of a print or display option. See LlOptions.
        /// </summary>
        public int LlGetOption(int option)
        {
            return _LlGetOption(m_hJob, option);
        }

        /// <summary>
        /// Gets the value of a print or display option. See LlOptions.
        /// </summary>
        public int LlGetOption(LlOption option)
        {
            return _LlGetOption(m_hJob, (int)option);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetOption@8")]
        static extern int _LlGetOption(int hLlJob, int nMode);

        /// <summary>
        /// Sets a string option (see LLApiConstants)
        /// </summary>
        public void LlSetOptionString(LlOptionString option, string value)
        {
            LLException.CheckReturn(_LlSetOptionString(m_hJob, (int)option, value));
        }

        /// <summary>
        /// Sets a string option (see LLApiConstants)
        /// </summary>
        public void LlSetOptionString(int option, string value)
        {
            LLException.CheckReturn(_LlSetOptionString(m_hJob, option, value));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlSetOptionStringA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlSetOptionString(int hLlJob, int nIndex, string pszBuffer);

        /// <summary>
        /// Gets a string option (see LLApiConstants)
        /// </summary>
        public string LlGetOptionString(LlOptionString option)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlGetOptionString(m_hJob, (int)option, s, s.Capacity));
            return s.ToString();
        }

        /// <summary>
        /// Gets a string option (see LLApiConstants)
        /// </summary>
        public string LlGetOptionString(int option)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlGetOptionString(m_hJob, option, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetOptionStringA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetOptionString(int hLlJob, int nIndex, StringBuilder pszBuffer, int nBufSize);

        /// <summary>
        /// Sets a print mode string option (see LLApiConstants)
        /// </summary>
        public void LlPrintSetOptionString(LlPrintOptionString option, string value)
        {
            LLException.CheckReturn(_LlPrintSetOptionString(m_hJob, (int)option, value));
        }

        /// <summary>
        /// Sets a print mode string option (see LLApiConstants)
        /// </summary>
        public void LlPrintSetOptionString(int option, string value)
        {
            LLException.CheckReturn(_LlPrintSetOptionString(m_hJob, option, value));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintSetOptionStringA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintSetOptionString(int hLlJob, int nIndex, string pszBuffer);

        /// <summary>
        /// Gets a print mode string option (see LLApiConstants)
        /// </summary>
        public string LlPrintGetOptionString(LlPrintOptionString option)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlPrintGetOptionString(m_hJob, (int)option, s, s.Capacity));
            return s.ToString();
        }

        /// <summary>
        /// Gets a print mode string option (see LLApiConstants)
        /// </summary>
        public string LlPrintGetOptionString(int option)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlPrintGetOptionString(m_hJob, option, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintGetOptionStringA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintGetOptionString(int hLlJob, int nIndex, StringBuilder pszBuffer, int nBufSize);

        /// <summary>
        /// Removes a menu command from the designer menus.
        /// </summary>
        /// <param name="menuId"> ID of menu command to request. See LlConstants.</param>
        public void LlDesignerProhibitAction(int menuId)
        {
            LLException.CheckReturn(_LlDesignerProhibitAction(m_hJob, menuId));
        }

        /// <summary>
        /// Removes a menu command from the designer menus.
        /// </summary>
        /// <param name="action"> ID of menu command to request.</param>
        public void LlDesignerProhibitAction(LlDesignerAction action)
        {
            LLException.CheckReturn(_LlDesignerProhibitAction(m_hJob, (int)action));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDesignerProhibitAction@8")]
        static extern int _LlDesignerProhibitAction(int hLlJob, int nMenuID);

        public void LlDesignerProhibitFunction(string functionID)
        {
            LLException.CheckReturn(_LlDesignerProhibitFunction(m_hJob, functionID));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDesignerProhibitFunctionA@8", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDesignerProhibitFunction(int hLlJob, string pszFunction);

        public void LlPrintEnableObject(bool enable)
        {
            this.LlPrintEnableObject(string.Empty, enable);
        }

        public void LlPrintEnableObject(string objectName, bool enable)
        {
            LLException.CheckReturn(_LlPrintEnableObject(m_hJob, objectName, enable));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintEnableObjectA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintEnableObject(int hLlJob, string pszObjectName, bool bEnable);

        public void LlSetFileExtensions(LlProject projectType, string projectFileExtension, string printerFileExtension, string sketchFileExtension)
        {
            LLException.CheckReturn(_LlSetFileExtensions(m_hJob, (int)projectType, projectFileExtension, printerFileExtension, sketchFileExtension));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlSetFileExtensionsA@20", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlSetFileExtensions(int hLlJob, int nObjType, string pszObjectExt, string pszPrinterExt, string pszSketchExt);

        public bool LlPrintIsVariableUsed(string name)
        {
            // Three conditions must hold for the project's identifier list to give the answer: a
            // pending file name is set, the name does not end in '*', and the list has entries. A
            // name ending in '*' always goes to the later checks.
            if (this.FileNamePendingPrint != null && this.FileNamePendingPrint.Length != 0 && !name.EndsWith("*") && this.m_UsedIdentifiers.Count > 0)
                return this.m_UsedIdentifiers.Contains(name);

            // Outside a print run every name counts as used, so callers define everything.
            if (!this.IsPrinting)
                return true;

            // Each name costs one native call per print run. Later lookups read the cache, which
            // was cleared at print start.
            if (!this.m_UsedVariablesCache.Contains(name))
            {
                // Only a native result of exactly 1 counts as used. Error codes are stored as
                // false.
                this.m_UsedVariablesCache.Add(name, _LlPrintIsVariableUsed(m_hJob, name) == 1);
            }

            return (bool)this.m_UsedVariablesCache[name];
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintIsVariableUsedA@8", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintIsVariableUsed(int hLlJob, string VarName);

        /// <summary>
        /// Same decision order as LlPrintIsVariableUsed, but with its own cache for fields.
        /// </summary>
        public bool LlPrintIsFieldUsed(string name)
        {
            // Without project its all true
            if (this.FileNamePendingPrint != null && this.FileNamePendingPrint.Length != 0 && !name.EndsWith("*") && this.m_UsedIdentifiers.Count > 0)
                return this.m_UsedIdentifiers.Contains(name);

            if (!this.IsPrinting)
                return true;

            if (!this.m_UsedFieldsCache.Contains(name))
            {
                this.m_UsedFieldsCache.Add(name, _LlPrintIsFieldUsed(m_hJob, name) == 1);
            }
            return (bool)this.m_UsedFieldsCache[name];
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintIsFieldUsedA@8", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintIsFieldUsed(int hLlJob, string pszFieldName);

        public void LlPrintOptionsDialogTitle(IntPtr windowHandle, string title, string text)
        {
            int lResult = _LlPrintOptionsDialogTitle(m_hJob, windowHandle, title, text);
            // Only -99 ends an active print job here. Other errors are raised without ending it.
            if (lResult == -99 && this.m_bPrintingActive)
                this.LlPrintEnd(0);
            LLException.CheckReturn(lResult);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintOptionsDialogTitleA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintOptionsDialogTitle(int hLlJob, IntPtr hWnd, string pszTitle, string pszText);

        public void LlSetPrinterToDefault(LlProject projectType, string projectFile)
        {
            LLException.CheckReturn(_LlSetPrinterToDefault(m_hJob, (int)projectType, projectFile));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlSetPrinterToDefaultA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlSetPrinterToDefault(int hLlJob, int nObjType, string pszObjName);

        public void LlDefineSortOrderStart()
        {
            LLException.CheckReturn(_LlDefineSortOrderStart(m_hJob));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDefineSortOrderStart@4")]
        static extern int _LlDefineSortOrderStart(int hLlJob);

        public void LlDefineSortOrder(string identifier, string text)
        {
            LLException.CheckReturn(_LlDefineSortOrder(m_hJob, identifier, text));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDefineSortOrderA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDefineSortOrder(int hLlJob, string pszIdentifier, string pszText);

        public string LlPrintGetSortOrder()
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlPrintGetSortOrder(m_hJob, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintGetSortOrderA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintGetSortOrder(int hLlJob, System.Text.StringBuilder pszBuffer, int nBufSize);

        public void LlAddCtlSupport(IntPtr windowHandle, LlCtlOption flags, string iniFile)
        {
            LLException.CheckReturn(_LlAddCtlSupport(windowHandle, (int)flags, iniFile));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlAddCtlSupportA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlAddCtlSupport(IntPtr hWnd, int nFlags, string pszInifile);

        public string LlPrintGetFilterExpression()
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlPrintGetFilterExpression(m_hJob, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintGetFilterExpressionA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintGetFilterExpression(int hLlJob, System.Text.StringBuilder pszBuffer, int nBufSize);

        public bool LlPrintWillMatchFilter()
        {
            return (LLException.CheckReturn(_LlPrintWillMatchFilter(m_hJob)) == 1);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintWillMatchFilter@4")]
        static extern int _LlPrintWillMatchFilter(int hLlJob);

        public bool LlPrintDidMatchFilter()
        {
            return (LLException.CheckReturn(_LlPrintDidMatchFilter(m_hJob)) == 1);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintDidMatchFilter@4")]
        static extern int _LlPrintDidMatchFilter(int hLlJob);

        public string LlGetFieldContents(string name)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlGetFieldContents(m_hJob, name, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetFieldContentsA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetFieldContents(int hLlJob, string pszName, System.Text.StringBuilder pszBuffer, int nBufSize);

        public string LlGetVariableContents(string name)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlGetVariableContents(m_hJob, name, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetVariableContentsA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetVariableContents(int hLlJob, string pszName, System.Text.StringBuilder pszBuffer, int nBufSize);

        public decimal LlGetSumVariableContents(string name)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlGetSumVariableContents(m_hJob, name, s, s.Capacity));
            // Decimal.Parse uses the current culture and throws on empty or non-numeric text. The
            // engine's number format must match the thread culture.
            return System.Decimal.Parse(s.ToString());
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetSumVariableContentsA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetSumVariableContents(int hLlJob, string pszName, System.Text.StringBuilder pszBuffer, int nBufSize);

        public string LlGetUserVariableContents(string name)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlGetUserVariableContents(m_hJob, name, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetUserVariableContentsA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetUserVariableContents(int hLlJob, string pszName, System.Text.StringBuilder pszBuffer, int nBufSize);

        public LlFieldType LlGetVariableType(string name)
        {
            int Field = _LlGetVariableType(m_hJob, name);
            LLException.CheckReturn(Field);
            return (LlFieldType)Field;
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetVariableTypeA@8", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetVariableType(int hLlJob, string pszName);

        public LlFieldType LlGetFieldType(string name)
        {
            int Field = _LlGetFieldType(m_hJob, name);
            LLException.CheckReturn(Field);
            return (LlFieldType)Field;
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetFieldTypeA@8", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetFieldType(int hLlJob, string pszName);

        public int LlPrintGetColumnInfo(string objectName, int nCol, LlColumn pCol)
        {
            return LLException.CheckReturn(_LlPrintGetColumnInfo(m_hJob, objectName, nCol, pCol));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintGetColumnInfoA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintGetColumnInfo(int hLlJob, string pszObjectName, int nCol, LlColumn pCol);

        public void LlSetPrinterDefaultsDir(string directory)
        {
            LLException.CheckReturn(_LlSetPrinterDefaultsDir(m_hJob, directory));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlSetPrinterDefaultsDirA@8", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlSetPrinterDefaultsDir(int hLlJob, string pszDir);

        /// <param name="projectType">Type of project to create</param>
        /// <param name="projectFile">Name of file to create</param>
        public void LlCreateSketch(LlProject projectType, string projectFile)
        {
            LLException.CheckReturn(_LlCreateSketch(m_hJob, (int)projectType, projectFile));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlCreateSketchA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlCreateSketch(int hLlJob, int nObjType, string lpszObjName);

        public void LlViewerProhibitAction(int menuID)
        {
            LLException.CheckReturn(_LlViewerProhibitAction(m_hJob, menuID));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlViewerProhibitAction@8")]
        static extern int _LlViewerProhibitAction(int hLlJob, int nMenuID);

        public void LlViewerProhibitAction(LlViewerAction action)
        {
            LLException.CheckReturn(_LlViewerProhibitAction(m_hJob, (int)action));
        }

        public void LlPrintCopyPrinterConfiguration(string filename, LlPrinterConfiguration function)
        {
            LLException.CheckReturn(_LlPrintCopyPrinterConfiguration(m_hJob, filename, (int)function));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintCopyPrinterConfigurationA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintCopyPrinterConfiguration(int hLlJob, string lpszFilename, int nFunction);

        public int LlStgsysStorageOpen(string filename, string tempPath, bool readOnly, bool oneJobTranslation)
        {
            // The storage handle returned must be released with LlStgsysStorageClose. These
            // storage functions work on their own handles and do not use m_hJob.
            return LLException.CheckReturn(_LlStgsysStorageOpen(filename, tempPath, readOnly, oneJobTranslation));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysStorageOpenA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlStgsysStorageOpen(string lpszFilename, string pszTempPath, bool bReadOnly, bool bOneJobTranslation);

        public void LlStgsysStorageClose(int hStg)
        {
            _LlStgsysStorageClose(hStg);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysStorageClose@4")]
        static extern void _LlStgsysStorageClose(int hStg);

        public int LlStgsysStorageCreate(string filename, string tempPath)
        {
            // Calls the native function with no reference DC, no area, and with physical page set
            // to true.
            return LLException.CheckReturn(_LlStgsysStorageCreate(filename, tempPath, IntPtr.Zero, 0, true));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysStorageCreateA@20", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]


        static extern int _LlStgsysStorageCreate(string lpszFilename, string pszTempPath, IntPtr hRefDC, int prcArea, bool bPhysicalPage);

        public int LlStgsysGetAPIVersion(int hStg)
        {
            return _LlStgsysGetAPIVersion(hStg);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetAPIVersion@4")]
        static extern int _LlStgsysGetAPIVersion(int hStg);

        public int LlStgsysGetFileVersion(int hStg)
        {
            return _LlStgsysGetFileVersion(hStg);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetFileVersion@4")]
        static extern int _LlStgsysGetFileVersion(int hStg);

        public string LlStgsysGetFilename(int hStg, int job, int file)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlStgsysGetFilename(hStg, job, file, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetFilenameA@20", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlStgsysGetFilename(int hStg, int nJob, int nFile, System.Text.StringBuilder pszBuffer, int nBufSize);

        public int LlStgsysGetJobCount(int hStg)
        {
            return _LlStgsysGetJobCount(hStg);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetJobCount@4")]
        static extern int _LlStgsysGetJobCount(int hStg);

        public void LlStgsysSetJob(int hStg, int job)
        {
            LLException.CheckReturn(_LlStgsysSetJob(hStg, job));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysSetJob@8")]
        static extern int _LlStgsysSetJob(int hStg, int nJob);

        public int LlStgsysGetPageCount(int hStg)
        {
            return _LlStgsysGetPageCount(hStg);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetPageCount@4")]
        static extern int _LlStgsysGetPageCount(int hStg);

        public int LlStgsysGetJobOptionValue(int hStg, LlStgsysOption option)
        {
            return _LlStgsysGetJobOptionValue(hStg, (int)option);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetJobOptionValue@8")]
        static extern int _LlStgsysGetJobOptionValue(int hStg, int nOption);

        public int LlStgsysGetPageOptionValue(int hStg, int pageIndex, LlStgsysOption option)
        {
            return _LlStgsysGetPageOptionValue(hStg, pageIndex, (int)option);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetPageOptionValue@12")]
        static extern int _LlStgsysGetPageOptionValue(int hStg, int nPageIndex, int nOption);

        public string LlStgsysGetPageOptionString(int hStg, int pageIndex, LlStgsysOption option)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlStgsysGetPageOptionString(hStg, pageIndex, (int)option, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetPageOptionStringA@20", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlStgsysGetPageOptionString(int hStg, int nPageIndex, int nOption, System.Text.StringBuilder pszBuffer, int nBufSize);

        public void LlStgsysSetPageOptionString(int hStg, int pageIndex, LlStgsysOption option, string value)
        {
            LLException.CheckReturn(_LlStgsysSetPageOptionString(hStg, pageIndex, (int)option, value));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysSetPageOptionStringA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlStgsysSetPageOptionString(int hStg, int nPageIndex, int nOption, string pszBuffer);

        public void LlStgsysAppend(int hStg, int hStgToAppend)
        {
            LLException.CheckReturn(_LlStgsysAppend(hStg, hStgToAppend));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysAppend@8")]
        static extern int _LlStgsysAppend(int hStg, int hStgToAppend);

        public void LlStgsysDeleteJob(int hStg, int jobIndex)
        {
            LLException.CheckReturn(_LlStgsysDeleteJob(hStg, jobIndex));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysDeleteJob@8")]
        static extern int _LlStgsysDeleteJob(int hStg, int nJobIndex);

        public void LlStgsysDeletePage(int hStg, int pageIndex)
        {
            LLException.CheckReturn(_LlStgsysDeletePage(hStg, pageIndex));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysDeletePage@8")]
        static extern int _LlStgsysDeletePage(int hStg, int nPageIndex);

        public int LlStgsysGetPageMetafile(int hStg, int pageIndex)
        {
            return _LlStgsysGetPageMetafile(hStg, pageIndex);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetPageMetafile@8")]
        static extern int _LlStgsysGetPageMetafile(int hStg, int nPageIndex);

        public int LlStgsysGetPageMetafile16(int hStg, int pageIndex)
        {
            return _LlStgsysGetPageMetafile16(hStg, pageIndex);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetPageMetafile16@8")]
        static extern int _LlStgsysGetPageMetafile16(int hStg, int nPageIndex);

        public void LlStgsysDestroyMetafile(int hMF)
        {
            LLException.CheckReturn(_LlStgsysDestroyMetafile(hMF));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysDestroyMetafile@4")]
        static extern int _LlStgsysDestroyMetafile(int hMF);

        public void LlStgsysDrawPage(int hStg, IntPtr hDC, int hPrnDC, bool askPrinter, RECT rect, int pageIndex, bool fit)
        {
            // Holds a RECT as four 32-bit values, 16 bytes in all. The native function takes a raw
            // pointer cast to int, so this build assumes a 32-bit process.
            IntPtr lpRC = Marshal.AllocHGlobal(16);
            System.Runtime.InteropServices.Marshal.StructureToPtr(rect, lpRC, false);
            int r = _LlStgsysDrawPage(hStg, hDC, hPrnDC, askPrinter, (int)lpRC, pageIndex, fit, 0);
            // The memory is freed before CheckReturn, so a failing draw does not leak it.
            Marshal.FreeHGlobal(lpRC);
            LLException.CheckReturn(r);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysDrawPage@32")]
        static extern int _LlStgsysDrawPage(int hStg, IntPtr hDC, int hPrnDC, bool bAskPrinter, int pRC, int nPageIndex, bool bFit, int pReserved);
		
        public int LlStgsysGetLastError(int hStg)
        {
            return _LlStgsysGetLastError(hStg);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysGetLastError@4")]
        static extern int _LlStgsysGetLastError(int hStg);

        public void LlStgsysDeleteFiles(int hStg)
        {
            LLException.CheckReturn(_LlStgsysDeleteFiles(hStg));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysDeleteFiles@4")]
        static extern int _LlStgsysDeleteFiles(int hStg);

        public void LlStgsysPrint(int hStg, string printerName1, string printerName2, int startPageIndex, int endPageIndex, int copies, LlStgsysPrintFlag flags, string message, IntPtr windowHandle)
        {
            LLException.CheckReturn(_LlStgsysPrint(hStg, printerName1, printerName2, startPageIndex, endPageIndex, copies, (int)flags, message, windowHandle));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysPrintA@36", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlStgsysPrint(int hStg, string pszPrinterName1, string pszPrinterName2, int nStartPageIndex, int nEndPageIndex, int nCopies, int nFlags, string pszMessage, IntPtr hWndParent);

        public void LlStgsysStoragePrint(string filename, string tempPath, string printerName1, string printerName2, int startPageIndex, int endPageIndex, int copies, LlStgsysPrintFlag flags, string message, IntPtr windowHandle)
        {
            LLException.CheckReturn(_LlStgsysStoragePrint(filename, tempPath, printerName1, printerName2, startPageIndex, endPageIndex, copies, (int)flags, message, windowHandle));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysStoragePrintA@40", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlStgsysStoragePrint(string lpszFilename, string pszTempPath, string pszPrinterName1, string pszPrinterName2, int nStartPageIndex, int nEndPageIndex, int nCopies, int nFlags, string pszMessage, IntPtr hWndParent);

        public void LlStgsysConvert(int hStg, string destinationFilename, string destinationFormat)
        {
            LLException.CheckReturn(_LlStgsysConvert(hStg, destinationFilename, destinationFormat));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LlStgsysConvertA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlStgsysConvert(int hStg, string pszDestFilename, string pszFormat);

        public void LsMailConfigurationDialog(IntPtr windowHandle, string subkey, LsMailConfigurationFlags flags, LlLanguage language)
        {
            LLException.CheckReturn(_LsMailConfigurationDialog(windowHandle, subkey, (int)flags, (int)language));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LsMailConfigurationDialogA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LsMailConfigurationDialog(IntPtr hWnd, string pszSubkey, int nFlags, int nLanguage);

        public int LsMailJobOpen(int language)
        {
            // The returned handle is not checked. Any value other than -101 goes back to the
            // caller as it is, including error codes.
            int hMailJob = _LsMailJobOpen(language);
            if (hMailJob == -101)
            {
                // restart job trying other languages
                foreach (string LanguageName in Enum.GetNames(typeof(LlLanguage)))
                {
                    language = (int)Enum.Parse(typeof(LlLanguage), LanguageName);
                    hMailJob = _LsMailJobOpen(language);
                    if (hMailJob != -101)
                        break;
                }
            }

            return hMailJob;
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LsMailJobOpen@4", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LsMailJobOpen(int nLanguage);

        public void LsMailJobClose(int hMailJob)
        {
            _LsMailJobClose(hMailJob);
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LsMailJobClose@4", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LsMailJobClose(int hMailJob);

        public void LsMailSetOptionString(int hMailJob, string option, string value)
        {
            LLException.CheckReturn(_LsMailSetOptionString(hMailJob, option, value));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LsMailSetOptionStringA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LsMailSetOptionString(int hMailJob, string pszOption, string pszValue);

        public void LsMailSendFile(int hMailJob)
        {
            // The send dialog is placed relative to ParentHandle when one is set.
            LLException.CheckReturn(_LsMailSendFile(hMailJob, GetActiveWindow()));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LsMailSendFile@8", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LsMailSendFile(int hMailJob, IntPtr hWnd);

        public void LsSetDebug(bool Enable)
        {
            LLException.CheckReturn(_LsSetDebug(Enable ? 1 : 0));
        }

        [DllImport("cmls13.dll", ExactSpelling = true, EntryPoint = "_LsSetDebug@4", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LsSetDebug(int nEnable);

        [DllImport("cmut13.dll", ExactSpelling = true, EntryPoint = "_PasDebug@4", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        internal static extern void UtilDebug(string output);

        public void LlDebugOutput(int indent, string value)
        {
            _LlDebugOutput(indent, value);
        }

        public void LlDebugOutput(int indent, object value)
        {
            // A null value throws NullReferenceException here, before anything reaches the native
            // side.
            _LlDebugOutput(indent, value.ToString());
        }

        public void LlDebugOutput(string value)
        {
            _LlDebugOutput(0, value);
        }

        public void LlDebugOutput(object value)
        {
            _LlDebugOutput(0, value.ToString());
        }

        [DllImport("cmll13.dll", EntryPoint = "_LlDebugOutputA@8", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern void _LlDebugOutput(int nIndent, string pszText);

        public int LlEnumGetFirstVar(LlFieldType fieldType)
        {
            return _LlEnumGetFirstVar(m_hJob, (int)fieldType);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlEnumGetFirstVar@8")]
        static extern int _LlEnumGetFirstVar(int hLlJob, int nFlags);

        public int LlEnumGetFirstField(LlFieldType fieldType)
        {
            return _LlEnumGetFirstField(m_hJob, (int)fieldType);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlEnumGetFirstField@8")]
        static extern int _LlEnumGetFirstField(int hLlJob, int nFlags);

        public int LlEnumGetNextEntry(int position, LlFieldType fieldType)
        {
            return _LlEnumGetNextEntry(m_hJob, position, (int)fieldType);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlEnumGetNextEntry@12")]
        static extern int _LlEnumGetNextEntry(int hLlJob, int nPos, int nFlags);

        public void LlEnumGetEntry(int position, ref string name, ref string value, ref int handle, ref LlFieldType fieldType)
        {
            // The incoming fieldType is passed in as the starting value of the native type
            // argument, and the returned type replaces it.
            int dataType = (int)fieldType;
            // name and value are the starting buffer contents and must not be null. Each result is
            // capped at m_BufferSize characters.
            StringBuilder s1 = new StringBuilder(name.ToString(), m_BufferSize);
            StringBuilder s2 = new StringBuilder(value.ToString(), m_BufferSize);
            LLException.CheckReturn(_LlEnumGetEntry(m_hJob, position, s1, s1.Capacity, s2, s2.Capacity, ref handle, ref dataType));
            fieldType = (LlFieldType)dataType;
            name = s1.ToString();
            value = s2.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlEnumGetEntryA@32", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlEnumGetEntry(int hLlJob, int nPos, System.Text.StringBuilder pszNameBuf, int nNameBufSize, System.Text.StringBuilder pszContBuf, int nContBufSize, ref int pHandle, ref int pType);

        public void LlPrintResetObjectStates()
        {
            LLException.CheckReturn(_LlPrintResetObjectStates(m_hJob));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintResetObjectStates@4")]
        static extern int _LlPrintResetObjectStates(int hLlJob);

        /// <summary>
        /// Sets an extension parameter of LLX and KIX extensions.
        /// </summary>
        /// <param name="extensionType">Extension type (LLX or KIX)</param>
        /// <param name="extensionName">Extension to set the parameter for</param>
        /// <param name="name">Parameter name</param>
        /// <param name="value">Parameter value</param>
        public void LlXSetParameter(LlExtensionType extensionType, string extensionName, string name, string value)
        {
            LLException.CheckReturn(_LlXSetParameter(m_hJob, (int)extensionType, extensionName, name, value));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlXSetParameterA@20", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlXSetParameter(int hLlJob, int nExtensionType, string pszExtensionName, string pszKey, string pszValue);


        /// <summary>
        /// Gets the value for the given extension parameter.
        /// </summary>
        /// <param name="extensionType">Type if colleciton (LLX or KIX)</param>
        /// <param name="extensionName">Name of the extension</param>
        /// <param name="name">Name of parameter to read</param>
        /// <returns>Parameter value</returns>
        public string LlXGetParameter(LlExtensionType extensionType, string extensionName, string name)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlXGetParameter(m_hJob, (int)extensionType, extensionName, name, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlXGetParameterA@24", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlXGetParameter(int hLlJob, int nExtensionType, string pszExtensionName, string pszKey, System.Text.StringBuilder pszBuffer, int nBufSize);

        public void LlPrintResetProjectState()
        {
            LLException.CheckReturn(_LlPrintResetProjectState(m_hJob));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintResetProjectState@4")]
        static extern int _LlPrintResetProjectState(int hJob);

        public void LlDefineChartFieldStart()
        {
            _LlDefineChartFieldStart(m_hJob);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDefineChartFieldStart@4")]
        static extern void _LlDefineChartFieldStart(int hLlJob);

        public void LlDefineChartFieldExt(string name, string value, LlFieldType fieldType)
        {
            LLException.CheckReturn(_LlDefineChartFieldExt(m_hJob, name, value, (int)fieldType, 0));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDefineChartFieldExtA@20", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDefineChartFieldExt(int hLlJob, string VarName, string pszContents, int lPara, int lpPtr);

        public void LlPrintDeclareChartRow(LlDeclareChartRow flags)
        {
            LLException.CheckReturn(_LlPrintDeclareChartRow(m_hJob, (int)flags));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintDeclareChartRow@8")]
        static extern int _LlPrintDeclareChartRow(int hLlJob, int nFlags);

        public int LlPrintGetChartObjectCount(LlGetChartObjectCount type)
        {
            return _LlPrintGetChartObjectCount(m_hJob, (int)type);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintGetChartObjectCount@8", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintGetChartObjectCount(int hLlJob, int nType);

        public bool LlPrintIsChartFieldUsed(string name)
        {
            if (this.FileNamePendingPrint != null && this.FileNamePendingPrint.Length != 0 && !name.EndsWith("*") && this.m_UsedIdentifiers.Count > 0)
                return this.m_UsedIdentifiers.Contains(name);

            if (!this.IsPrinting)
                return true;

            if (!this.m_UsedChartFieldsCache.Contains(name))
            {
                this.m_UsedChartFieldsCache.Add(name, _LlPrintIsChartFieldUsed(m_hJob, name) == 1);
            }

            return (bool)this.m_UsedChartFieldsCache[name];
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintIsChartFieldUsedA@8", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlPrintIsChartFieldUsed(int hLlJob, string pszFieldName);

        public string LlGetChartFieldContents(string name)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlGetChartFieldContents(m_hJob, name, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetChartFieldContentsA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetChartFieldContents(int hLlJob, string pszName, System.Text.StringBuilder pszBuffer, int nBufSize);

        public int LlEnumGetFirstChartField(int flags)
        {
            return _LlEnumGetFirstChartField(m_hJob, flags);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlEnumGetFirstChartField@8")]
        static extern int _LlEnumGetFirstChartField(int hLlJob, int nFlags);

        public void LlSetPrinterInPrinterFile(LlProject projectType, string projectFile, LlPrinterIndex printerIndex, string printerName, DEVMODE printerSettings)
        {
            int dllReturn;
            // A null DEVMODE passes 0 for the native device mode pointer.
            if (printerSettings != null)
            {
                // The structure is copied into unmanaged memory for the call and freed right after
                // it. It is freed before the result is checked.
                IntPtr lpDEVMODE = Marshal.AllocHGlobal(Marshal.SizeOf(printerSettings));
                System.Runtime.InteropServices.Marshal.StructureToPtr(printerSettings, lpDEVMODE, false);
                dllReturn = _LlSetPrinterInPrinterFile(m_hJob, (int)projectType, projectFile, (int)printerIndex, printerName, (int)lpDEVMODE);
                Marshal.FreeHGlobal(lpDEVMODE);
            }
            else
            {
                dllReturn = _LlSetPrinterInPrinterFile(m_hJob, (int)projectType, projectFile, (int)printerIndex, printerName, 0);
            }

            // -18 is raised with a message about the printer name instead of the generic mapping
            // from CheckReturn.
            if (dllReturn == -18)
                throw new LL_Parameter_Exception("Parameter error - check that printer exists and printer name is spelled correctly. Use the debug mode to determine the exact error.");
            LLException.CheckReturn(dllReturn);

        }

        public void LlSetPrinterInPrinterFile(LlProject projectType, string projectFile, LlPrinterIndex printerIndex, string printerName, int printerSettings)
        {
            LLException.CheckReturn(_LlSetPrinterInPrinterFile(m_hJob, (int)projectType, projectFile, (int)printerIndex, printerName, printerSettings));
        }

        public void LlSetPrinterInPrinterFile(LlProject projectType, string projectFile, string printerName)
        {
            LlSetPrinterInPrinterFile(projectType, projectFile, LlPrinterIndex.AllPages, printerName);
        }

        public void LlSetPrinterInPrinterFile(LlProject projectType, string projectFile, LlPrinterIndex printerIndex, string printerName)
        {
            LLException.CheckReturn(_LlSetPrinterInPrinterFile(m_hJob, (int)projectType, projectFile, (int)printerIndex, printerName, 0));
        }

        public void LlSetPrinterInPrinterFile(LlProject projectType, string projectFile, PrinterSettings printerSettings)
        {
            LlSetPrinterInPrinterFile(projectType, projectFile, LlPrinterIndex.AllPages, printerSettings);
        }

        public void LlSetPrinterInPrinterFile(LlProject projectType, string projectFile, PrinterSettings printerSettings, PageSettings pageSettings)
        {
            LlSetPrinterInPrinterFile(projectType, projectFile, LlPrinterIndex.AllPages, printerSettings, pageSettings);
        }

        public void LlSetPrinterInPrinterFile(LlProject projectType, string projectFile, LlPrinterIndex printerIndex, PrinterSettings printerSettings)
        {
            // GetHdevmode returns a new global memory block that this caller owns. It is locked to
            // get a pointer to the DEVMODE, then unlocked and freed. Casting the handle to int
            // assumes a 32-bit process.
            int mem1 = (int)printerSettings.GetHdevmode();
            int lpDEVMODE = _GlobalLock(mem1);
            LLException.CheckReturn(_LlSetPrinterInPrinterFile(m_hJob, (int)projectType, projectFile, (int)printerIndex, printerSettings.PrinterName, lpDEVMODE));
            // The unlock and free are skipped if CheckReturn throws, so the block is released only
            // on success.
            _GlobalUnlock(mem1);
            _GlobalFree(mem1);
        }

        public void LlSetPrinterInPrinterFile(LlProject projectType, string projectFile, LlPrinterIndex printerIndex, PrinterSettings printerSettings, PageSettings pageSettings)
        {
            int mem1 = (int)printerSettings.GetHdevmode(pageSettings);
            int lpDEVMODE = _GlobalLock(mem1);
            LLException.CheckReturn(_LlSetPrinterInPrinterFile(m_hJob, (int)projectType, projectFile, (int)printerIndex, printerSettings.PrinterName, lpDEVMODE));
            _GlobalUnlock(mem1);
            _GlobalFree(mem1);
        }

        /// <summary>
        /// This import alone uses the Unicode entry point, so the printer name and project file are
        /// passed as wide strings.
        /// </summary>
        [DllImport("cmll13.dll", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Unicode, EntryPoint = "_LlSetPrinterInPrinterFileW@24")]
        static extern int _LlSetPrinterInPrinterFile(int hLlJob, int nObjType, string pszObjName, int nPrinter, string pszPrinter, int pDevMode);

        [DllImport("kernel32.DLL", ExactSpelling = true, EntryPoint = "GlobalLock")]
        extern static int _GlobalLock(int hGlobal);


        [DllImport("kernel32.DLL", ExactSpelling = true, EntryPoint = "GlobalUnlock")]
        extern static bool _GlobalUnlock(int hGlobal);

        [DllImport("kernel32.DLL", ExactSpelling = true, EntryPoint = "GlobalFree")]
        extern static int _GlobalFree(int hGlobal);

        // Callback support

        /// <summary>
        /// Installs the LL callback algorithm.
        /// </summary>
        /// <param name="callback">Callback to install, or null to remove it</param>
        public void LlSetNotificationCallback(LlCallbackHandler callback)
        {
            _LlSetNotificationCallback(m_hJob, callback);
        }

        // RTF objects

        /// <summary>
        /// Creates an instance of a ListLabel RTF object
        /// </summary>
        /// <returns>Element instance handle</returns>
        public int LlRTFCreateObject()
        {
            return _LlRTFCreateObject(m_hJob);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlRTFCreateObject@4")]
        static extern int _LlRTFCreateObject(int hLlJob);

        /// <summary>
        /// Deletes an RTF object instance
        /// </summary>
        /// <param name="objectInstance">Element instance handle from LlRTFCreateObject</param>
        public void LlRTFDeleteObject(int objectInstance)
        {
            _LlRTFDeleteObject(m_hJob, objectInstance);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlRTFDeleteObject@8")]
        static extern int _LlRTFDeleteObject(int hLlJob, int hRTF);

        /// <summary>
        /// Sets the RTF object text
        /// </summary>
        /// <param name="objectInstance">Element instance handle from LlRTFCreateObject</param>
        /// <param name="text">RTF text to set</param>
        public void LlRTFSetText(int objectInstance, string text)
        {
            // Strings are marshalled as ANSI by default, because no CharSet is set.
            _LlRTFSetText(m_hJob, objectInstance, text);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlRTFSetTextA@12")]
        static extern int _LlRTFSetText(int hLlJob, int hRTF, string sText);

        /// <summary>
        /// Returns the RTF code in the desired type
        /// </summary>
        /// <param name="objectInstance">Element instance handle from LlRTFCreateObject</param>
        /// <param name="textMode">RTF text type desired (RTF-code or plain text)</param>
        /// <param name="contentMode">Content of RTF-text (field/text combined or text only)</param>
        /// <returns>RTF text</returns>
        public string LlRTFGetText(int objectInstance, LlRTFTextMode textMode, LlRTFContentMode contentMode)
        {
            // The flags combine bit 1 for plain text with bit 2 for template and text. For
            // example, Plain with TemplateAndText gives 3.
            int lFlags = 0;
            if (textMode == LlRTFTextMode.Plain)
                lFlags = 1;
            if (contentMode == LlRTFContentMode.TemplateAndText)
                lFlags |= 2;

            return LlRTFGetText(objectInstance, lFlags);
        }

        /// <summary>
        /// Returns the RTF code in the desired type
        /// </summary>
        /// <param name="objectInstance">Element instance handle from LlRTFCreateObject</param>
        /// <param name="flags">Predefined format flags</param>
        /// <returns>RTF text</returns>
        public string LlRTFGetText(int objectInstance, int flags)
        {
            // The length is asked for first, so the buffer exactly fits the text. The size call's
            // result is not checked for errors.
            int lResult = _LlRTFGetTextLength(m_hJob, objectInstance, flags);
            // One extra character is reserved for the terminating null. For a 120-character text
            // the capacity is 121.
            StringBuilder sb = new StringBuilder(lResult + 1);
            LLException.CheckReturn(_LlRTFGetText(m_hJob, objectInstance, flags, sb, sb.Capacity));
            return sb.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlRTFGetTextLength@12")]
        static extern int _LlRTFGetTextLength(int hLlJob, int hRTF, int nFlags);

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlRTFGetTextA@20")]
        static extern int _LlRTFGetText(int hLlJob, int hRTF, int nFlags, StringBuilder pszBuffer, int nBufSize);

        /// <summary>
        /// Displays the edit RTF dialog for the object instance
        /// </summary>
        /// <param name="objectInstance">Element instance handle from LlRTFCreateObject</param>
        /// <param name="windowHandle">Parent window handle</param>
        /// <param name="hDC">Device context to use</param>
        /// <param name="projectType">Type of ListLabel project that contains the object. Specify LlProjectCard if using elements
        /// with cards, else LlProject.Label if using only standalone labels or LlProject.List every other case.</param>
        /// <param name="modal">Flag if the editor is displayed modal</param>
        /// <returns>Edit result</returns>
        public int LlRTFEditObject(int objectInstance, IntPtr windowHandle, IntPtr hDC, LlProject projectType, bool modal)
        {
            return _LlRTFEditObject(m_hJob, objectInstance, windowHandle, hDC, (int)projectType, modal);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlRTFEditObject@24")]
        static extern int _LlRTFEditObject(int hLlJob, int hRTF, IntPtr hWnd, IntPtr hDC, int nProjectType, bool bModal);

        /// <summary>
        /// Copies the current RTF object to the Windows clipboard.
        /// </summary>
        /// <param name="objectInstance">Element instance handle from LlRTFCreateObject</param>
        public void LlRTFCopyToClipboard(int objectInstance)
        {
            _LlRTFCopyToClipboard(m_hJob, objectInstance);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlRTFCopyToClipboard@8")]
        static extern int _LlRTFCopyToClipboard(int hLlJob, int hRTF);

        /// <summary>
        /// Display the RTF element and its elements to the specified device context.
        /// </summary>
        /// <param name="objectInstance">Element instance handle from LlRTFCreateObject</param>
        /// <param name="hDC">ListLabel device Context</param>
        /// <param name="rect">RTF element position</param>
        /// <param name="restart"> Indicates if displaying begins from top of RTF element</param>
        /// <param name="state">RTF display state information</param>
        public void LlRTFDisplay(int objectInstance, IntPtr hDC, RECT rect, bool restart, IntPtr state)
        {
            // Same 16-byte RECT copy as in LlStgsysDrawPage. The result of the display call is
            // ignored.
            IntPtr lpRect = Marshal.AllocHGlobal(16);
            System.Runtime.InteropServices.Marshal.StructureToPtr(rect, lpRect, false);
            _LlRTFDisplay(m_hJob, objectInstance, hDC, (int)lpRect, restart, state);
            Marshal.FreeHGlobal(lpRect);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlRTFDisplay@24")]
        static extern int _LlRTFDisplay(int hLlJob, int hRTF, IntPtr hDC, int pRC, bool bRestart, IntPtr pnState);

        /// <summary>
        /// Removes a control from the RTF object if it is displayed
        /// </summary>
        /// <param name="objectInstance">Element instance handle from LlRTFCreateObject</param>
        /// <param name="controlID">Control ID in LLT project to remove</param>
        public void LlRTFEditorProhibitAction(int objectInstance, int controlID)
        {
            _LlRTFEditorProhibitAction(m_hJob, objectInstance, controlID);
        }

        /// <summary>
        /// Removes a control from the RTF object if it is displayed
        /// </summary>
        /// <param name="objectInstance">Element instance handle from LlRTFCreateObject</param>
        /// <param name="action">Control ID in LLT project to remove</param>
        public void LlRTFEditorProhibitAction(int objectInstance, LlRTFEditorAction action)
        {
            _LlRTFEditorProhibitAction(m_hJob, objectInstance, (int)action);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlRTFEditorProhibitAction@12")]
        static extern int _LlRTFEditorProhibitAction(int hLlJob, int hRTF, int nControlID);

        // table remaining size
        /// <summary>
        /// Calculates the remaining width or height for a table. Please refer to the manual.
        /// </summary>
        /// <param name="fieldName">Reference to the table field</param>
        /// <param name="dimension">Dimension to evaluate (the others will be zero.) Specify 0 for rows and 1 for columns.</param>
        public int LlPrintGetRemainingSpacePerTable(string fieldName, int dimension)
        {
            return _LlPrintGetRemainingSpacePerTable(m_hJob, fieldName, dimension);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintGetRemainingSpacePerTableA@12")]
        static extern int _LlPrintGetRemainingSpacePerTable(int hLlJob, string sFieldName, int nDimension);

        // default project parameter
        /// <summary>
        /// Default project parameters
        /// </summary>
        /// <param name="parameter">Parameter variabl name</param>
        /// <param name="value">Value to set</param>
        /// <param name="flags">Flags to set</param>
        public void LlSetDefaultProjectParameter(string parameter, string value, LlProjectParameterFlag flags)
        {
            LLException.CheckReturn(_LlSetDefaultProjectParameter(m_hJob, parameter, value, (int)flags));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlSetDefaultProjectParameterA@16")]
        static extern int _LlSetDefaultProjectParameter(int hLlJob, string sParameter, string sValue, int nFlags);

        /// <summary>
        /// Default project parameters
        /// </summary>
        /// <param name="parameter">Parameter variable name</param>
        /// <param name="flags">Flags to get</param>
        /// <returns>Retrieved value</returns>
        public string LlGetDefaultProjectParameter(string parameter, ref LlProjectParameterFlag flags)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);

            int paramFlags = (int)flags;
            // flags is both sent to the engine and updated from it.
            LLException.CheckReturn(_LlGetDefaultProjectParameter(m_hJob, parameter, s, s.Capacity, ref paramFlags));
            flags = (LlProjectParameterFlag)paramFlags;

            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetDefaultProjectParameterA@20", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetDefaultProjectParameter(int hLlJob, string sParameter, System.Text.StringBuilder pszBuffer, int nBufSize, ref int pnFlags);

        /// <summary>
        /// Project parameters
        /// </summary>
        /// <param name="parameter">Variable name of parameter</param>
        /// <param name="value">String value</param>
        /// <param name="flags">CAdditional flags</param>
        public void LlPrintSetProjectParameter(string parameter, string value, LlProjectParameterFlag flags)
        {
            LLException.CheckReturn(_LlPrintSetProjectParameter(m_hJob, parameter, value, (int)flags));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintSetProjectParameterA@16")]
        static extern int _LlPrintSetProjectParameter(int hLlJob, string sParameter, string sValue, int nFlags);

        /// <summary>
        /// Project parameters
        /// </summary>
        /// <param name="parameter">Variable name of parameter</param>
        /// <param name="evaluated">Flag if evaluated value is desired</param>
        /// <param name="flags">Additional processing flags</param>
        /// <returns>Value string</returns>
        public string LlPrintGetProjectParameter(string parameter, bool evaluated, LlProjectParameterFlag flags)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlPrintGetProjectParameter(m_hJob, parameter, evaluated ? 1 : 0, s, s.Capacity, (int)flags));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi, EntryPoint = "_LlPrintGetProjectParameterA@24")]
        static extern int _LlPrintGetProjectParameter(int hLlJob, string sParameter, int bEvaluated, System.Text.StringBuilder pszBuffer, int nBufSize, int pnFlags);


        // dynamic data support
        /// <summary>
        /// Adds a virtual ListLabel table for data definition
        /// </summary>
        /// <param name="tableName">ID of table being defined</param>
        public void LlDbAddTable(string tableName)
        {

            // get relevant names
            string displayName = string.Empty;
            // A non-null table name needs m_Parent to be set, because the display name is read
            // from its dictionary.
            if (tableName != null)
                displayName = this.m_Parent.Dictionary.Tables.GetItemDisplayName(tableName);

            LLException.CheckReturn(_LlDbAddTable(m_hJob, tableName, displayName));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDbAddTableA@12")]
        static extern int _LlDbAddTable(int hLlJob, string pszTableID, string pszDisplayName);


        /// <summary>
        /// Sets a virtual table to be the master table. 
        /// Usage of this method is optional is some cases, because in many cases ListLabel can determine
        /// if a certain dynamic datasource is a master. It is required only for specific scenarios (such
        /// as unusual master/detail table definitions, for example defining multiple master tables by
        /// using this method)
        /// </summary>
        /// <param name="tableName">Table to be a master table</param>
        public void LlDbSetMasterTable(string tableName)
        {
            LLException.CheckReturn(_LlDbSetMasterTable(m_hJob, tableName));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDbSetMasterTableA@8")]
        static extern int _LlDbSetMasterTable(int hLlJob, string pszTableID);


        /// <summary>
        /// Adds a virtual ListLabel table that acts as slave of an existing (virtual) parent table
        /// </summary>
        /// <param name="tableName">ID of table being defined</param>
        /// <param name="parentTableName">ID of parent table</param>
        /// <param name="relationName">Relationship ID between tables</param>
        public void LlDbAddTableRelation(string tableName, string parentTableName, string relationName)
        {
            string displayName = string.Empty;

            // Same as above: a non-null relation name needs m_Parent.
            if (relationName != null)
                displayName = this.m_Parent.Dictionary.Relations.GetItemDisplayName(relationName);

            LLException.CheckReturn(_LlDbAddTableRelation(m_hJob, tableName, parentTableName, relationName, displayName));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDbAddTableRelationA@20")]
        static extern int _LlDbAddTableRelation(int hLlJob, string pszTableID, string pszParentTableID, string pszRelationID, string pszRelationDisplayName);


        /// <summary>
        /// Adds a virtual PresortIndex for a certain table
        /// </summary>
        /// <param name="tableName">Table owner</param>
        /// <param name="sortOrderName">Name of presort order</param>
        /// <param name="sortOrderDisplayName">Display text for presort order</param>
        internal void LlDbAddTableSortOrder(string tableName, string sortOrderName, string sortOrderDisplayName)
        {
            // first obtain display text from parent
            string displayName = string.Empty;
            if (sortOrderName != null)
                displayName = this.m_Parent.Dictionary.SortOrders.GetItemDisplayName(sortOrderName);

            // The dictionary's display name wins. The given text is used only when the dictionary
            // returns an empty name.
            sortOrderDisplayName = (displayName.Length == 0) ? sortOrderDisplayName : displayName;

            LLException.CheckReturn(_LlDbAddTableSortOrder(m_hJob, tableName, sortOrderName, sortOrderDisplayName));
        }

        /// <summary>
        /// Adds a virtual PresortIndex for a certain table
        /// </summary>
        /// <param name="tableName">Table owner</param>
        /// <param name="sortOrderName">Name of presort order</param>
        public void LlDbAddTableSortOrder(string tableName, string sortOrderName)
        {
            this.LlDbAddTableSortOrder(tableName, sortOrderName, string.Empty);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDbAddTableSortOrderA@16")]
        static extern int _LlDbAddTableSortOrder(int hLlJob, string pszTableID, string pszSortOrderID, string pszSortOrderDisplayName);

        /// <summary>
        /// Gets the current table name that is processed in design or print mode. Works only
        /// if there is a Dynamic data binding in use.
        /// </summary>
        /// <param name="CompletePath">True if the complete parent and relation path should be returned,
        /// false if only the table name should be used.</param>
        /// <returns>The project's current table name if in data binding context, else empty string.</returns>
        public string LlPrintDbGetCurrentTable(bool CompletePath)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlPrintDbGetCurrentTable(m_hJob, s, s.Capacity, CompletePath));
            return s.ToString();
        }

        /// <summary>
        /// Gets the current table name that is processed in design or print mode. Works only
        /// if there is a Dynamic data binding in use.
        /// </summary>
        /// <returns>The project's current table name if in data binding context, else empty string.</returns>
        public string LlPrintDbGetCurrentTable()
        {
            return this.LlPrintDbGetCurrentTable(false);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintDbGetCurrentTableA@16")]
        static extern int _LlPrintDbGetCurrentTable(int hLlJob, System.Text.StringBuilder pszTableID, int nTableIDLength, bool bCompletePath);

        /// <summary>
        /// Gets the current table relation that is processed in design or print mode. Works only
        /// if there is a ADO.NET data binding in use and the project is actually printed or designed.
        /// </summary>
        /// <returns>The project's current table relation in ADO.NET context, else empty string.</returns>
        public string LlPrintDbGetCurrentTableRelation()
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlPrintDbGetCurrentTableRelation(m_hJob, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintDbGetCurrentTableRelationA@12")]
        static extern int _LlPrintDbGetCurrentTableRelation(int hLlJob, System.Text.StringBuilder pszRelationID, int nRelationIDLength);

        /// <summary>
        /// Gets the current presort order that is processed in design or print mode. Works only
        /// if there is a ADO.NET data binding in use and the project is actually printed or designed.
        /// </summary>
        /// <returns>The project's current presort order in ADO.NET context, else empty string.</returns>
        public string LlPrintDbGetCurrentTableSortOrder()
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlPrintDbGetCurrentTableSortOrder(m_hJob, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintDbGetCurrentTableSortOrderA@12")]
        static extern int _LlPrintDbGetCurrentTableSortOrder(int hLlJob, System.Text.StringBuilder pszSortOrderID, int nSortOrderIDLength);

        /// <summary>
        /// Gets the count of tables in a project that have no parent relation.
        /// </summary>
        /// <returns>Table count</returns>
        public int LlPrintDbGetRootTableCount()
        {
            return _LlPrintDbGetRootTableCount(m_hJob);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlPrintDbGetRootTableCount@4")]
        static extern int _LlPrintDbGetRootTableCount(int hLlJob);

        /// <summary>
        /// Returns a list of identifiers used in the specified ListLabel project. 
        /// </summary>
        /// <param name="projectFile">Filename of the project</param>
        /// <returns>List of identifiers of variables or fields used in the project.</returns>
        public ArrayList LlGetUsedIdentifiers(string projectFile)
        {

            ArrayList IdentifierList = new ArrayList();

            int lResult;
            // First try with room for 32768 characters, which avoids a second call for most
            // projects.
            int BufferSize = 1024 * 32;
            StringBuilder s = new StringBuilder(BufferSize);

            lResult = _LlGetUsedIdentifiers(m_hJob, projectFile, s, s.Capacity);
            // -44 means the buffer was too small. The engine is then asked for the needed size,
            // and the call is made again with a buffer of that capacity.
            if (lResult == -44)
            {
                // A null buffer with size 0 makes the function return the needed length.
                BufferSize = _LlGetUsedIdentifiers(m_hJob, projectFile, null, 0); // get size of buffer into BufferSize
                s.Capacity = BufferSize;
                LLException.CheckReturn(_LlGetUsedIdentifiers(m_hJob, projectFile, s, s.Capacity));
            }
            else // other error - not buffer size
            {
                LLException.CheckReturn(lResult);
            }


            // parse result
            string text = s.ToString();
            // An empty result gives an empty list, not a list with one empty entry.
            if (text == null || text.Length == 0)
                return IdentifierList;

            // A trailing separator is dropped before the split. For example, "A;B;" gives
            // ["A","B"] and not ["A","B",""].
            if (text.EndsWith(";"))
                text = text.Substring(0, text.Length - 1);
            string[] identifiers = text.Split(';');

            IdentifierList.AddRange(identifiers);
            return IdentifierList;

        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetUsedIdentifiersA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetUsedIdentifiers(int hLlJob, string pszProjectName, System.Text.StringBuilder pszBuffer, int nBufSize);


        /// <summary>
        /// Prohibits the designer to edit an object
        /// </summary>
        /// <param name="objectName">Name of object to prohibit</param>
        public void LlDesignerProhibitEditingObject(string objectName)
        {
            LLException.CheckReturn(_LlDesignerProhibitEditingObject(m_hJob, objectName));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDesignerProhibitEditingObjectA@8")]
        static extern int _LlDesignerProhibitEditingObject(int hLlJob, string pszObject);

        /// <summary>
        /// Opens a ListLabel project like a lbl, lsb or ltf file
        /// in the designer environment
        /// </summary>
        /// <param name="projectType">Project Type (must match the one used in LlDefineLayout)</param>
        /// <param name="projectFile">Name of project to be opened</param>
        /// <returns>Success of operation</returns>
        public int LlProjectOpen(LlProject projectType, string projectFile, int flags)
        {
            // Must come before the native project open. LlProjectClose removes it again.
            if (this.m_Parent != null)
                this.m_Parent.UpdateLLXBase();

            // If there is a datasource assigned, try popluating fields/vars first
            if (this.m_Parent != null && this.m_Parent.DataSource != null)
            {

                // pass ADO.NET schema  - if project type is list
                if (
                    this.m_Parent.AdvancedDataBinding &&
                    (this.m_Parent.DataSource is System.Data.DataSet || this.m_Parent.DataSource is System.Data.DataViewManager) &&
                    projectType == LlProject.List && this.m_Parent.AutoMasterMode != LlAutoMasterMode.None
                 )
                {
                    // A DataSet or DataViewManager passes its schema only when advanced binding is
                    // on, the project is a list, and an auto master mode is in use.
                    this.m_Parent.PassDataStructure();
                }

                // generic list (through enumerable interface) passed as datasource - pass as dataset with columns
                else if (
                    this.m_Parent.AdvancedDataBinding &&
                    this.m_Parent.DataSource.GetType().IsGenericType
            &&
                    (this.m_Parent.DataSource.GetType().GetGenericTypeDefinition().Equals(typeof(System.Collections.Generic.List<>)) ||
                    this.m_Parent.DataSource is System.Collections.IEnumerable)
                  )
                {
                    // A generic list is turned into a schema DataSet and set as the DataSource for
                    // PassDataStructure. The original source is then put back.
                    GenericListHelper GenericHelper = new GenericListHelper();
                    object tempDataSource = this.m_Parent.DataSource;
                    // Uses the first generic type argument of the source's type as the element
                    // type.
                    System.Data.DataSet schemaDataset = GenericHelper.ReturnDatasetFromEnumInterface(this.m_Parent.DataSource as System.Collections.IEnumerable, this.m_Parent.DataSource.GetType().GetGenericArguments()[0], this.m_Parent.DataMember);
                    this.m_Parent.DataSource = schemaDataset;
                    this.m_Parent.PassDataStructure();
                    this.m_Parent.DataSource = tempDataSource;
                }

                // all other datasources
                else
                {
                    // The remaining sources define variables through the auto-define events.
                    // Fields are defined only for list projects.
                    this.m_Parent.IsAutoDefineMode = true;
                    this.m_Parent.InitDataBinding(true);
                    this.m_Parent.OnAutoDefineVariables(new DefineElementsEventArgs(0, true, 0, false, false));
                    if (projectType == LlProject.List)
                        this.m_Parent.OnAutoDefineFields(new DefineElementsEventArgs(0, true, 0, false, false));
                }
            }

            // The return code is also handed back to the caller after it is checked.
            int iReturn = _LlProjectOpen(m_hJob, (int)projectType, projectFile, flags);
            LLException.CheckReturn(iReturn);
            return iReturn;
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlProjectOpenA@16")]
        static extern int _LlProjectOpen(int hLlJob, int nObjType, string pszProjectName, int nFlags);

        /// <summary>
        /// Saves a project that has been opened with LlProjectOpen to file.
        /// </summary>
        /// <param name="projectFile">Project file to save</param>
        public void LlProjectSave(string projectFile)
        {
            LLException.CheckReturn(_LlProjectSave(m_hJob, projectFile));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlProjectSaveA@8")]
        static extern int _LlProjectSave(int hLlJob, string pszProjectName);


        /// <summary>
        /// Closes a project that has been opened with LlProjectOpen.
        /// </summary>
        public void LlProjectClose()
        {
            // The LLX base is removed before the result is checked, so a failing close still
            // removes it.
            int iReturn = _LlProjectClose(m_hJob);
            if (this.m_Parent != null)
                this.m_Parent.RemoveLLXBase();

            LLException.CheckReturn(iReturn);
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlProjectClose@4")]
        static extern int _LlProjectClose(int hLlJob);

        internal int LlDomGetProject()
        {
            int hDom = 0;
            LLException.CheckReturn(_LlDomGetProject(m_hJob, ref hDom));
            return hDom;
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDomGetProject@8")]
        static extern int _LlDomGetProject(int hLlJob, ref int hDomObj);

        internal string LlDomGetProperty(int domObject, string propertyName)
        {
            StringBuilder sb = null;
            sb = new StringBuilder(1024);
            // First try with a 1024-character buffer.
            int lResult = _LlDomGetProperty(domObject, propertyName, sb, 1024);

            if (lResult == 0)
                return sb.ToString();
            else if (lResult == -44)
            {
                // -44 means the buffer was too small. A null buffer returns the needed length, and
                // the capacity is then grown to at least that length.
                lResult = _LlDomGetProperty(domObject, propertyName, null, 0); // get size of buffer into nReq
                sb.EnsureCapacity(lResult); // real length might be 2 chars for final Null char
                // The call is repeated with the reported length as the buffer size.
                LLException.CheckReturn(_LlDomGetProperty(domObject, propertyName, sb, lResult));
                return sb.ToString();
            }
            else
            {
                // Any other code throws. The empty return is reached only if CheckReturn does not
                // throw for that code.
                LLException.CheckReturn(lResult);
                return string.Empty;
            }
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDomGetPropertyA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDomGetProperty(int hDomObj, string pszName, System.Text.StringBuilder pszBuffer, int nBufferSize);

        internal void LlDomSetProperty(int domObject, string propertyName, string propertyValue)
        {
            LLException.CheckReturn(_LlDomSetProperty(domObject, propertyName, propertyValue));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDomSetPropertyA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDomSetProperty(int hDomObj, string pszName, string pszValue);

        internal int LlDomGetObject(int domObject, string objectName)
        {
            int hDom = 0;
            LLException.CheckReturn(_LlDomGetObject(domObject, objectName, ref hDom));
            return hDom;
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDomGetObjectA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDomGetObject(int hDomObj, string pszName, ref int hDomSubObj);

        internal int LlDomGetSubObjectCount(int domObject)
        {
            int nCount = 0;
            LLException.CheckReturn(_LlDomGetSubObjectCount(domObject, ref nCount));
            return nCount;
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDomGetSubobjectCount@8")]
        static extern int _LlDomGetSubObjectCount(int hDomObj, ref int nCount);

        internal int LlDomGetSubObject(int domObject, int index)
        {
            int hDom = 0;
            LLException.CheckReturn(_LlDomGetSubObject(domObject, index, ref hDom));
            return hDom;
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDomGetSubobject@12")]
        static extern int _LlDomGetSubObject(int hDomObj, int nPosition, ref int hDomSubObj);

        internal int LlDomCreateSubObject(int domObject, int index, string objectType)
        {
            int hDom = 0;
            LLException.CheckReturn(_LlDomCreateSubObject(domObject, index, objectType, ref hDom));
            return hDom;
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDomCreateSubobjectA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDomCreateSubObject(int hDomObj, int nPosition, string pszType, ref int hDomSubObj);

        internal void LlDomDeleteSubObject(int domObject, int index)
        {
            LLException.CheckReturn(_LlDomDeleteSubObject(domObject, index));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDomDeleteSubobject@8")]
        static extern int _LlDomDeleteSubObject(int hDomObj, int nPosition);

        public void LlAssociatePreviewControl(IntPtr controlHandle, int flags)
        {
            LLException.CheckReturn(_LlAssociatePreviewControl(m_hJob, controlHandle, flags));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlAssociatePreviewControl@12")]
        static extern int _LlAssociatePreviewControl(int hLlJob, IntPtr hWndControl, int nFlags);

        public string LlGetErrortext(int errorCode)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlGetErrortext(errorCode, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetErrortextA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlGetErrortext(int nIndex, System.Text.StringBuilder pszBuffer, int nBufSize);

        internal void LlDesignerInvokeAction(int menuId)
        {
            LLException.CheckReturn(_LlDesignerInvokeAction(m_hJob, menuId));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDesignerInvokeAction@8")]
        static extern int _LlDesignerInvokeAction(int hLlJob, int menuId);

        internal void LlDesignerRefreshWorkspace()
        {
            LLException.CheckReturn(_LlDesignerRefreshWorkspace(m_hJob));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDesignerRefreshWorkspace@4")]
        static extern int _LlDesignerRefreshWorkspace(int hLlJob);

        internal bool LlDesignerFileOpen(string fileName, int flags)
        {
            // overloaded for hosting , returns true if success
            try
            {
                // Only an expression error is mapped to false. Every other LLException still
                // reaches the caller.
                LLException.CheckReturn(_LlDesignerFileOpen(m_hJob, fileName, flags));
                return true;
            }
            catch (LL_Expression_Exception)
            {
                return false;
            }
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDesignerFileOpenA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDesignerFileOpen(int hLlJob, string pszFilename, int nFlags);

        internal void LlDesignerFileSave(int flags)
        {
            LLException.CheckReturn(_LlDesignerFileSave(m_hJob, flags));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDesignerFileSaveA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDesignerFileSave(int hLlJob, int nFlags);

        internal void LlDesignerAddAction(int actionID, int flags, string menuText, string menuHierarchy, string tooltipText, int iconId, int voidPointer)
        {
            LLException.CheckReturn(_LlDesignerAddAction(m_hJob, actionID, flags, menuText, menuHierarchy, tooltipText, iconId, voidPointer));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDesignerAddActionA@32", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDesignerAddAction(int hLlJob, int nID, int nFlags, string pszMenuText, string pszMenuHierarchy, string pszTooltipText, int nIcon, int lpPtr);


        internal void LlDesignerSetOptionString(int option, string value)
        {
            LLException.CheckReturn(_LlDesignerSetOptionString(m_hJob, option, value));
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDesignerSetOptionStringA@12", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDesignerSetOptionString(int hLlJob, int nIndex, string pszBuffer);

        internal string LlDesignerGetOptionString(int option)
        {
            StringBuilder s = new StringBuilder(m_BufferSize);
            LLException.CheckReturn(_LlDesignerGetOptionString(m_hJob, option, s, s.Capacity));
            return s.ToString();
        }

        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlDesignerGetOptionStringA@16", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int _LlDesignerGetOptionString(int hLlJob, int nIndex, StringBuilder pszBuffer, int nBufSize);


        [DllImport("kernel32.dll", EntryPoint = "LoadLibrary", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern int LoadLibrary(string lpFileName);

        [DllImport("kernel32.dll", ExactSpelling = true, EntryPoint = "FreeLibrary", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern void FreeLibrary(int handle);

        #region Properties

        /// <summary>
        /// Gets the internal Job-Handle used by the component. Important: Property changes if Language property is changed.
        /// </summary>
        [Browsable(false), Description("Gets the internal Job-Handle used by the component. Important: Property changes if Language property is changed.")]
        public int Handle
        {
            get
            {
                // Reads -1 when no job is open.
                return m_hJob;
            }
        }

        /// <summary>
        /// Returns if the component is currently printing.
        /// </summary>
        [Browsable(false), Description("Returns if the component is currently printing.")]
        public bool IsPrinting
        {
            get
            {
                return this.m_bPrintingActive;
            }
        }
        #endregion
    }
}
