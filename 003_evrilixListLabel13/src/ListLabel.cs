using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Printing;
using System.Globalization;
using System.Collections;
using System.IO;
using System.Reflection;
using System.Threading;

using System.Configuration;
using System.Data;
using System.Data.SqlClient;

using System.Windows.Forms;
using System.Collections.Specialized;
using System.ComponentModel.Design;
using System.Web;
using System.Collections.Generic;
using System.Reflection.Emit;

using evrilix.ListLabel13.Design;

namespace evrilix.ListLabel13
{
    /// <summary>
    /// Component for designing and printing List &amp; Label projects, either by defining
    /// variables and fields in events or by binding a data source.
    /// </summary>
    [DefaultEvent("DefineFields")]
    [Designer(typeof(evrilix.ListLabel13.Design.ListLabelDesigner))]
    [DesignerCategory("Component")]
    [DefaultBindingProperty("")]
    [ComplexBindingProperties("DataSource", "DataMember")]
    [ToolboxItem(true)]
    [ToolboxBitmap(typeof(resfinder), "listlabel13.ListLabel.bmp")]
    [CLSCompliant(true)]
    [DefaultProperty("DataSource")]
    [DesignTimeVisible(true)]
    public class ListLabel : Component,
    IDesignerFunctionEnumeration, IDesignerObjectEnumeration
    {
        private const string CategoryPrintDesign = "Print & Design methods";
        private const string CategoryDesigner = "Designer";
        private const string CategoryPreview = "Preview";
        private const string CategoryPrint = "Print";
        private const string CategoryRepres = "Representation Codes";
        private const string CategoryConfigurations = "Configurations";
        private const string CategoryData = "Data";

        protected const int OBJ_ENHMETAFILE = 13;
        protected const int OBJ_BITMAP = 7;

        internal Hashtable UserObjects = new Hashtable();
        internal Hashtable UserObjectsDialogs = new Hashtable();

        /// <summary>
        /// Allows the localization of database elements like table names, field names etc. in the Designer.
        /// Dictionaries are usually created automatically from the database. See <see cref="ListLabelDictionary"/> for more details.
        /// </summary>
        [LlCategory(CategoryData)]
        [Description("Allows localization of database elements in the Designer.")]
        [Browsable(false)]
        public ListLabelDictionary Dictionary;

        private string m_sLicensingInfo = string.Empty;
        private string m_sProjectPassword = string.Empty;
        private LlLanguage m_Language = LlLanguage.Default;
        private CultureInfo m_Culture;
        protected LlCore m_Core;
        protected LlCallbackHandler m_cb;

        protected LlCore coreForDesignerPrint;

        private int m_MaxRTFVersion = 1025;
        private bool m_bAdvancedDataBinding = true;
        private bool m_EnableCallbacks;
        private DataSet m_oDataSet;
        private DataViewManager m_oDataViewManager;
        private LlDialogBitmapButton m_DialogButtons = LlDialogBitmapButton.Without_Bitmaps;
        private LlDialog3DText m_Dialog3DText;
        private LlDialogFrame m_DialogFrame;
        private LlDialogMode m_DialogMode = LlDialogMode.Office2003;
        private LlDebug m_Debug;
        private DesignerFunctionCollection m_DesignerFunctions;
        private DesignerObjectCollection m_DesignerObjects;
        private DesignerActionCollection m_DesignerActions;
        private ListLabelExportOptions m_ExportOptions = new ListLabelExportOptions();
        private object m_PreviewControl;
        private StringCollection m_VisitedRelations = new StringCollection();
        private FieldCollection m_Fields;
        private VariableCollection m_Variables;
        private ChartFieldCollection m_ChartFields;
        private ListLabelDesignerWorkspace internalDesignerWorkspace;

        private object m_DataSource;
        private string m_DataMember = string.Empty;
        private string m_AutoDesignerFile = string.Empty;
        private LlPrintMode m_AutoDestination = LlPrintMode.Preview;
        private string m_AutoDialogTitle = string.Empty;
        private LlBoxType m_AutoBoxType = LlBoxType.StandardAbort;
        private LlAutoMasterMode m_AutoMasterMode = LlAutoMasterMode.AsFields;
        private LlProject m_AutoProjectType = LlProject.List;
        private bool m_AutoFileAlsoNew = true;
        private bool m_AutoShowPrintOptions = true;
        private bool m_AutoShowSelectFile = true;

        private DesignerFunctionCollection.DesignerFunctionEnumerator m_DesignerFunctionEnumerator;
        private DesignerObjectCollection.DesignerObjectEnumerator m_DesignerObjectEnumerator;

        internal bool IsAutoDefineMode = false;
        protected int CreatingThreadId;
        protected bool DesignerCoreInitializing;

        #region Events

        [Description("This event will be called when a field is declared to List & Label the databound mode. The parameters are supplied By Reference so that they could be modified.")]
        [LlCategory(CategoryData)]
        public event AutoDefineElementHandler AutoDefineField;

        [LlCategory(CategoryData)]
        [Description("This event will be called when a variable is declared to List & Label the databound mode. The parameters are supplied By Reference so that they could be modified.")]
        public event AutoDefineElementHandler AutoDefineVariable;

        [Description("Will be called when a new table line is about to begin in the databound mode. Useful to define additional fields that could even be virtual (not from the database).")]
        [LlCategory(CategoryData)]
        public event AutoDefineNewLineHandler AutoDefineNewLine;

        [LlCategory(CategoryData)]
        [Description("Will be called when a new page is about to begin in the databound mode. Useful to define additional variables that could even be virtual (not from the database).")]
        public event AutoDefineNewPageHandler AutoDefineNewPage;

        [LlCategory(CategoryData)]
        [Description("Will be called when a sort order is declared in the databound mode. Useful to suppress the table or give it an alternative name.")]
        public event AutoDefineDataItemHandler AutoDefineTable;

        [LlCategory(CategoryData)]
        [Description("Will be called when a sort order is declared in the databound mode. Useful to suppress the sort order or give it an alternative name.")]
        public event AutoDefineDataItemHandler AutoDefineTableSortOrder;

        [LlCategory(CategoryData)]
        [Description("Will be called when a data relation is declared in the databound mode. Useful to suppress the relation or give it an alternative name.")]
        public event AutoDefineDataItemHandler AutoDefineTableRelation;

        [Description("This event is called by the methods Print or Design. All variables should be defined here.")]
        [LlCategory(CategoryPrintDesign)]
        public event DefineVariablesHandler DefineVariables;

        [LlCategory(CategoryPrintDesign)]
        [Description("This event is called by the methods Print or Design for list typed projects. All fields should be defined here.")]
        public event DefineFieldsHandler DefineFields;

        [Description("This event is called by the methods Print or Design for allowing any Options to be set after LlPrint[WithBox]Start.")]
        [LlCategory(CategoryPrintDesign)]
        public event DefinePrintOptionsHandler DefinePrintOptions;

        [Description("This event can be used to provide an external help system.")]
        [LlCategory(CategoryDesigner)]
        public event ShowHelpHandler ShowHelp;

        [LlCategory(CategoryDesigner)]
        [Description("This event can be used by the application to control which menu items and buttons are available in the designer. The event is called when List & Label changes a menu, i.e. more often than CmndModifyMenu.")]
        public event EnableMenuHandler EnableMenu;

        [LlCategory(CategoryDesigner)]
        [Description("This event can be used by the application to disable menu items and toolbar buttons. It is called whenever List & Label creates a menu.")]
        public event ModifyMenuHandler ModifyMenu;

        [LlCategory(CategoryDesigner)]
        [Description("This event is triggered, if a menu item or toolbar button was clicked in the designer.")]
        public event SelectMenuHandler SelectMenu;

        [Description("This event is used to query the status of the toolbar buttons in the stand alone real data preview.")]
        [LlCategory(CategoryPreview)]
        public event ViewerButtonStateHandler ViewerButtonState;

        [LlCategory(CategoryPreview)]
        [Description("This event is called by List & Label if a button was clicked in the stand alone real data preview.")]
        public event ViewerButtonClickedHandler ViewerButtonClicked;

        [LlCategory(CategoryDesigner)]
        [Description("This event can be used by the application to provide description texts for a variable or field.")]
        public event VariableHelpTextHandler VariableHelpText;

        [Description("This event is called if an expression error was detected within a project.")]
        [LlCategory(CategoryPrint)]
        public event ExpressionErrorHandler ExpressionError;

        [LlCategory(CategoryPrint)]
        [Description("This event is called if the last record passed to List & Label was not printed because it did not match the filter condition.")]
        public event FailsFilterHandler FailsFilter;

        [Description("This event allows the host application to modify the printer DC.")]
        [LlCategory(CategoryPrint)]
        public event ChangeDCPropertiesCreateHandler ChangeDCPropertiesCreate;

        [Description("This event allows the host application to modify the printer DC.")]
        [LlCategory(CategoryPrint)]
        public event ChangeDCPropertiesPageHandler ChangeDCPropertiesPage;

        [Description("This event allows the host application to modify the printer DC.")]
        [LlCategory(CategoryPrint)]
        public event ChangeDCPropertiesDocHandler ChangeDCPropertiesDoc;

        [LlCategory(CategoryDesigner)]
        [Description("A message from List & Label that a possibly time consuming operation with the objects will be performed.")]
        public event InfoMeterHandler InfoMeter;

        [LlCategory(CategoryPrint)]
        [Description("This event can be used to modify the colouring of table lines, e.g. colour every second line. It is triggered if the property TableColoring is set to COLORING_PROGRAM or COLORING_DONTCARE.")]
        public event DrawTableLineHandler DrawTableLine;

        [LlCategory(CategoryPrint)]
        [Description("This event can be used to modify the colouring of table fields. It is triggered if TableColoring is set to COLORING_PROGRAM or COLORING_DONTCARE.")]
        public event DrawTableFieldHandler DrawTableField;

        [Description("This event can be used by the application to provide additional drawings on label- or card-projects. Important: No List & Label method resulting in output (e.g. LlPrint) may be called within the event.")]
        [LlCategory(CategoryPrint)]
        public event DrawProjectHandler DrawProject;

        [Description("This event can be used by the application to provide additional drawings on a page.")]
        [LlCategory(CategoryPrint)]
        public event DrawPageHandler DrawPage;

        [Description("This event can be used by the application to influence the output of a certain object. The application itself can draw into the object rectangle or hide the object. Important: No List & Label method resulting in output (e.g. LlPrint) may be called within the event. ")]
        [LlCategory(CategoryPrint)]
        public event DrawObjectHandler DrawObject;

        [Description("This event allows the application to provide one or two device contexts to use with the designer and for printing.")]
        [LlCategory(CategoryPrint)]
        public event HostPrinterHandler HostPrinter;

        [Description("Asks the application for the interpretation of the contents of the function External$ in an expression.")]
        [LlCategory(CategoryPrint)]
        public event EvaluateHandler Evaluate;

        [Category("Designer")]
        [Description("This event asks the program to provide an object specific dialog for an user object. This dialog should provide settings for the object parameters. It is only called for variables/fields declared as LL_DRAWING_USEROBJ_DLG. Important: No List & Label method resulting in output (e.g. LlPrint) may be called within the event.")]
        public event EditUserObjectHandler EditUserObject;

        [Description("This event is called to provide drawing routines for an user object. Important: No List & Label method resulting in output (e.g. LlPrint) may be called within the event.")]
        [LlCategory(CategoryPrint)]
        public event DrawUserObjectHandler DrawUserObject;

        [LlCategory(CategoryPrint)]
        [Description("This event informs the application about the progress of the print job. For status codes, see JOB_STATUS_XXX constants in the Windows API documentation.")]
        public event PrintJobInfoHandler PrintJobInfo;

        [Description("This event is called by List & Label if a project file is stored in the designer.")]
        [LlCategory(CategoryDesigner)]
        public event SaveFilenameHandler SaveFilename;

        [LlCategory(CategoryPrint)]
        [Description("This event is called whenever the progress information is updated in databound mode.")]
        public event NotifyProgressHandler NotifyProgress;

        [LlCategory(CategoryDesigner)]
        [Description("This event is called whenever a project is loaded in the Designer.")]
        public event ProjectLoadedHandler ProjectLoaded;

        [Description("This event is used to provide printing events for the Designer.")]
        [LlCategory(CategoryDesigner)]
        public event DesignerPrintJobHandler DesignerPrintJob;

        #endregion

        /// <summary>
        /// Initializes a new instance of the <see cref="T:ListLabel"/> class. 
        /// </summary>
        public ListLabel()
        {
            Init(m_Language, null, true, null);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="T:ListLabel"/> class
        /// using user interface language (message language) and the enabling/disabling of callbacks.
        /// </summary>
        /// <param name="language">the user interface language for List &amp; Label (see <see cref="LlLanguage"/>).</param>
        public ListLabel(LlLanguage language)
        {
            Init(language, null, true, null);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="T:ListLabel"/> class
        /// using user interface language (message language) and the enabling/disabling of callbacks.
        /// </summary>
        /// <param name="language">the user interface language for List &amp; Label (see <see cref="LlLanguage"/>).</param>
        /// <param name="enableCallbacks">If <c>false</c>, List &amp; Label callback events are disabled for performance reason. 
        /// Default is <c>true</c>, callbacks are active.</param> 
        public ListLabel(LlLanguage language, bool enableCallbacks)
        {
            Init(language, null, enableCallbacks, null);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="T:ListLabel"/> class
        /// using user interface language (message language), the enabling/disabling of callbacks and Debug parameters
        /// </summary>
        /// <param name="language">the user interface language for List &amp; Label (see <see cref="LlLanguage"/>).</param>
        /// <param name="enableCallbacks">If <c>false</c>, List &amp; Label callback events are disabled for performance reason. 
        /// Default is <c>true</c>, callbacks are active.</param> 
        /// <param name="debugLogFilePath">Path and complete filename of log file.</param>
        public ListLabel(LlLanguage language, bool enableCallbacks, string debugLogFilePath)
        {
            Init(language, null, enableCallbacks, debugLogFilePath);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="T:ListLabel"/> class using the culture for List &amp; Label UI.
        /// </summary>
        /// <param name="culture">The culture used for the List &amp; Label UI.</param>
        public ListLabel(CultureInfo culture)
        {
            Init(LlLanguage.Default, culture, true, null);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="T:ListLabel"/> class
        /// using the culture for List &amp; Label UI and the enabling/disabling of callbacks.
        /// </summary>
        /// <param name="culture">The culture used for the List &amp; Label UI.</param>
        /// <param name="enableCallbacks">If <c>false</c>, List &amp; Label callback events are disabled for performance reason. 
        /// Default is <c>true</c>, callbacks are active.</param> 
        public ListLabel(CultureInfo culture, bool enableCallbacks)
        {
            Init(LlLanguage.Default, culture, enableCallbacks, null);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="T:ListLabel"/> class
        /// using the culture for List &amp; Label UI, the enabling/disabling of callbacks and Debug parameters.
        /// </summary>
        /// <param name="culture">The culture used for the List &amp; Label UI.</param>
        /// <param name="enableCallbacks">If <c>false</c>, List &amp; Label callback events are disabled for performance reason. 
        /// Default is <c>true</c>, callbacks are active.</param>
        /// <param name="debugLogFilePath">Path and complete filename of log file.</param>
        public ListLabel(CultureInfo culture, bool enableCallbacks, String debugLogFilePath)
        {
            Init(LlLanguage.Default, culture, enableCallbacks, debugLogFilePath);
        }

        #region Init, Destroy, Util methods

        /// <summary>
        /// Initializes the <see cref="T:ListLabel"/> object with a specific language.
        /// </summary>
        /// <param name="language">The user interface language for the List &amp; Label messages, 
        /// see <see cref="LlLanguage"/> for details.</param>
        /// <param name="culture">The culture used for the List &amp; Label UI.</param>
        /// <param name="enableCallbacks">Enables or disables List &amp; Label callback events for performance reason.</param>
        /// <param name="debugLogFilePath">Path and complete filename of log file.</param>
        protected void Init(LlLanguage language, CultureInfo culture, bool enableCallbacks, String debugLogFilePath)
        {
            // Stores the creating thread so Core can tell later calls from the designer's print
            // worker apart.
            CreatingThreadId = GetCurrentThreadId();
            DesignerCoreInitializing = false;
            worker = new ListLabelPrintWorker(this);

            // we could already be initialized in design mode
            if (Core == null)
            {
                m_Core = new LlCore(this);
            }

            Dictionary = new ListLabelDictionary(this);
            Debug = LlDebug.Disabled;

            // Debug settings from config file        
            string DebugLogFilePath = ConfigurationManager.AppSettings["ListLabel DebugLogFilePath"];
            if (DebugLogFilePath != null)
                Core.LlSetOptionString(LlOptionString.LogFilePath, DebugLogFilePath);

            string DebugEnabled = ConfigurationManager.AppSettings["ListLabel EnableDebug"];
            // Debug is switched on only for the exact value "1". Any other value or a missing key
            // leaves it disabled.
            if ((DebugEnabled != null) && (DebugEnabled == "1"))
            {
                if (DebugLogFilePath != null)
                    Debug = LlDebug.Enabled | LlDebug.LogToFile;
                else
                    Debug = LlDebug.Enabled;
            }

            // An explicit language argument wins. The config key is read only when Default was
            // passed.
            if (language == LlLanguage.Default)
            {
                string strLanguage = ConfigurationManager.AppSettings["ListLabel Language"];
                if (strLanguage != null)
                {
                    try
                    {
                        language = (LlLanguage)Enum.Parse(typeof(LlLanguage), strLanguage, true);
                    }
                    // to be precise we're catching ArgumentException and OverflowException 
                    catch
                    {
                        language = LlLanguage.Default;
                    }
                }
            }

            // A log path passed to the constructor overrides the config path and always turns on
            // logging to file.
            if (debugLogFilePath != null)
            {
                Core.LlSetOptionString(LlOptionString.LogFilePath, debugLogFilePath);
                Debug = LlDebug.Enabled | LlDebug.LogToFile;
            }

            // A culture opens the job by LCID and leaves m_Language at its previous value. Only
            // the language path records the language.
            if (culture != null)
            {
                m_Culture = culture;
                Core.LlJobOpenLCID(culture.LCID);
            }
            else
            {
                m_Language = language;
                Core.LlJobOpen((int)language);
            }

            UpdateDlgboxMode();

            m_EnableCallbacks = enableCallbacks;
            if (m_EnableCallbacks)
            {
                // The delegate is kept in a field because the native engine holds only a function
                // pointer. Without the field it could be collected while callbacks still arrive.
                m_cb = GeneralLlCallback;
                Core.LlSetNotificationCallback(m_cb);
                // int.MaxValue sets every mask bit, so all callback kinds are delivered and
                // filtered in GeneralLlCallback instead.
                Core.LlSetOption(LlOption.CallbackMask, int.MaxValue);
            }

            m_Fields = new FieldCollection(this);
            m_Variables = new VariableCollection(this);
            m_ChartFields = new ChartFieldCollection(this);

            m_DesignerFunctions = new DesignerFunctionCollection();
            m_DesignerObjects = new DesignerObjectCollection();
            m_DesignerActions = new DesignerActionCollection();

            // default settings
            LicensingInfo = string.Empty;
            ProjectPassword = string.Empty;
            HelpAvailable = true;
            AutoMultipage = true;
            SpaceOptimization = true;
            VarsCaseSensitive = false;
            MaxRTFVersion = 1025;
            XlatVarNames = true;
            CreateInfo = true;
            AddVarsToFields = false;
            ConvertCRLF = false;
            DelayTableHeader = true;
            EMFResolution = 0;
            MultipleTableLines = true;
            NewExpressions = LlNewExpressions.Formula;
            NoNoTableCheck = false;
            NoParameterCheck = false;
            OfnDialogExplorer = true;
            SortVariables = true;
            StorageSystem = LlStorageSystem.SingleFile;
            SupportPageBreak = true;
            TableColoring = LlTableColoring.ListLabel;
            UseBarcodeSizes = false;
            UseHostprinter = false;
            InterCharSpacing = false;
            IncludeFontDescent = true;
            UseChartFields = false;
            EnableCallbacks = enableCallbacks;
            Dialog3DText = LlDialog3DText.Texts_2D;
            CompressStorage = false;
            PreviewZoom = 100;
            TabStops = LlTabStop.Delete;
            DialogButtons = LlDialogBitmapButton.Without_Bitmaps;
            DialogFrame = LlDialogFrame.Standard;
            DialogMode = LlDialogMode.Office2003;
            NoPrintJobSupervision = false;
            IncrementalPreview = true;
        }

        /// <summary>
        /// Destructor. Not needed in .NET because of automatic garbage collection.
        /// </summary>
        ~ListLabel()
        {
            Dispose(false);
        }

        /// <summary>
        /// Releases any resources (e.g. LL workspace) allocated by derived classes.
        /// You never need to call this method directly.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Disposes the element collections first, then the core.
            if (m_Fields != null)
                m_Fields.Dispose();

            if (m_Variables != null)
                m_Variables.Dispose();

            if (m_ChartFields != null)
                m_ChartFields.Dispose();

            // The notification callback is removed before the core is disposed, so native code is
            // not left holding a pointer into this object.
            if (Core != null)
                if (Core.Handle != -1)
                {
                    if (m_EnableCallbacks)
                        Core.LlSetNotificationCallback(null);

                    Core.Dispose();
                }

            base.Dispose(disposing);

            // Suppressing finalization here means the finalizer does not run Dispose a second time
            // after an explicit dispose.
            GC.SuppressFinalize(this);
        }



        /// <summary>
        /// Updates all available LlXXX events. If this event is set to the appropriate value, the respective events are sent.
        /// </summary>
        internal protected void UpdateLLXBase()
        {
            // The interface is cleared first, so a component with no designer functions or objects
            // leaves none registered on either core.
            m_Core.LlSetOption(LlOption.LLXInterface, 0);

            if (coreForDesignerPrint != null)
                coreForDesignerPrint.LlSetOption(LlOption.LLXInterface, 0);

            if (m_DesignerFunctions.Count != 0 || m_DesignerObjects.Count != 0)
            {
                // GetIUnknownForObject adds a reference. It is released after the pointer has been
                // handed to both cores.
                IntPtr ipUnknown = Marshal.GetIUnknownForObject(this);
                // The IUnknown pointer is passed as an int, which only holds a full pointer in a
                // 32-bit process.
                m_Core.LlSetOption(LlOption.LLXInterface, (int)ipUnknown);

                if (coreForDesignerPrint != null)
                    coreForDesignerPrint.LlSetOption(LlOption.LLXInterface, (int)ipUnknown);

                Marshal.Release(ipUnknown);
            }
        }

        internal protected void RemoveLLXBase()
        {
            m_Core.LlSetOption(LlOption.LLXInterface, 0);

            if (coreForDesignerPrint != null)
                coreForDesignerPrint.LlSetOption(LlOption.LLXInterface, 0);
        }

        /// <summary>
        /// Converts a <see cref="DateTime"/> structure to an <see cref="Double"/> .
        /// </summary>
        /// <returns>Julian Date.</returns>
        /// <param name="myDate">Date to convert.</param>
        protected double DateToJulian(DateTime myDate)
        {
            // Days counted from 30 Dec 1899 plus the time as a fraction of 86400 seconds. Example:
            // 1 Jan 1900 12:00 gives 2 days + 43200/86400 = 2.5.
            DateTime minD = new DateTime(1899, 12, 30, 0, 0, 0);
            DateTime currD = new DateTime(myDate.Year, myDate.Month, myDate.Day, 0, 0, 0);
            TimeSpan diffDay = currD - minD;
            TimeSpan diffTime = myDate - currD;
            return diffDay.TotalDays + diffTime.TotalSeconds / 86400;
        }

        /// <summary>
        /// Converts an <see cref="Double"/> structure to a <see cref="DateTime"/> .
        /// </summary>
        /// <returns><see cref="DateTime"/> value.</returns>
        /// <param name="myDate">Julian date to convert.</param>
        protected DateTime JulianToDate(double myDate)
        {
            // Formats the number as at least eight digits and reads them as ddMMyyyy. Example:
            // 25121999 gives day 25, month 12, year 1999. The fraction is rounded away by the
            // format.
            string szJulian = myDate.ToString("00000000");
            return new DateTime(
            int.Parse(szJulian.Substring(4, 4)),
            int.Parse(szJulian.Substring(2, 2)),
            int.Parse(szJulian.Substring(0, 2)));
        }

        /// <summary>
        /// Maps the dialog mode to the engine's style and mode flags. The Office modes use mode 10
        /// with style 2 for XP and style 1 for 2003. Any other mode is passed through as the mode
        /// itself with style 0.
        /// </summary>
        protected void UpdateDlgboxMode()
        {
            int nStyle;
            int nMode = 10;
            switch ((int)m_DialogMode)
            {
                // Office XP Style
                case (int)LlDialogMode.OfficeXP:
                    nStyle = 2;
                    break;
                case (int)LlDialogMode.Office2003:
                    nStyle = 1;
                    break;
                // Standard
                default:
                    nStyle = 0;
                    nMode = (int)m_DialogMode;
                    break;
            }

            // Combine Flags
            nMode = nMode | (int)m_DialogFrame | (int)m_Dialog3DText | (int)m_DialogButtons;
            Core.LlSetDlgboxMode(nMode);
            // The UI style and the dialog box mode are set separately, and both are recomputed
            // whenever any one of the four dialog properties changes.
            Core.LlSetOption(LlOption.UIStyle, nStyle);
        }

        /// <summary>
        /// Example: 0x00030005 gives 3 from the high word and 5 from the low word.
        /// </summary>
        private int GetHIWORD(int Value)
        {
            return (Value >> 16) & 0xffff;
        }

        private int GetLOWORD(int Value)
        {
            return Value & 0xffff;
        }

        protected bool IsRunningInWebApp()
        {
            if (HttpContext.Current != null)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Compares only the low four bits, so flag bits such as FileAlsoNew or NoNameInTitle do
        /// not affect the type check.
        /// </summary>
        private bool VerifyProjectType(LlProject projectFlag, LlProject projectFlagToCheck)
        {
            return ((projectFlag & (LlProject)0x0f) == projectFlagToCheck);
        }

        #endregion

        #region Core Callbacks - Event dispatching

        /// <summary>
        /// Callback from LlXXXCore.RegisterGeneralCB().
        /// </summary>
        /// <returns>Windows message: TRUE - processed; FALSE - not processed</returns>
        /// <param name="nMsg">the actual LL event.</param>
        /// <param name="lParam">the event-specific additional information.</param>
        /// <param name="lUserParam">user-supplied parameter - not used here.</param>
        private int GeneralLlCallback(short nMsg, IntPtr lParam, int lUserParam)
        {
            switch ((LlCallback)nMsg)
            {
                case LlCallback.Evaluate:
                    if (Evaluate != null)
                    {
                        EvaluateEventArgs e = new EvaluateEventArgs((LlExtFct)Marshal.PtrToStructure(lParam, typeof(LlExtFct)));
                        OnEvaluate(e);

                        // The struct is written back because the handler may change the result the
                        // engine reads.
                        Marshal.StructureToPtr(e.CallbackData, lParam, true);
                    }
                    break;

                case LlCallback.UserobjCallback:

                    if (DrawUserObject != null || UserObjects.Count > 0)
                    {
                        LlDrawUserObj llcallback = (LlDrawUserObj)Marshal.PtrToStructure(lParam, typeof(LlDrawUserObj));
                        DrawUserObjectEventArgs e = new DrawUserObjectEventArgs(llcallback);
                        // Handlers registered by name in UserObjects take precedence over the
                        // general DrawUserObject event. Names are matched in lower case.
                        if (UserObjects.Contains(e.Name.ToLower()))
                        {
                            DrawUserObjectHandler handler = (DrawUserObjectHandler)UserObjects[e.Name.ToLower()];
                            handler.Invoke(this, e);
                        }
                        else
                            OnDrawUserObject(e);
                        // The Graphics is flushed before the struct is copied back and the args
                        // disposed, so drawing is complete before control returns to the engine.
                        e.Graphics.Flush();
                        Marshal.StructureToPtr(e.CallbackData, lParam, true);
                        e.Dispose();
                    }
                    break;

                case LlCallback.UserobjEditCallback:
                    if (EditUserObject != null || UserObjectsDialogs.Count > 0)
                    {
                        LlEditUserObj llcallback = (LlEditUserObj)Marshal.PtrToStructure(lParam, typeof(LlEditUserObj));
                        EditUserObjectEventArgs e = new EditUserObjectEventArgs(llcallback);
                        // Per-name dialog handlers take precedence over the EditUserObject event,
                        // in the same way as the draw case.
                        if (UserObjectsDialogs.Contains(e.Name.ToLower()))
                        {
                            EditUserObjectHandler handler = (EditUserObjectHandler)UserObjectsDialogs[e.Name.ToLower()];
                            handler.Invoke(this, e); // because we modify the user data
                        }
                        else
                            OnEditUserObject(e);
                        Marshal.StructureToPtr(e.CallbackData, lParam, true);
                    }
                    break;

                case LlCallback.TableLineCallback:
                    if (DrawTableLine != null)
                    {
                        DrawTableLineEventArgs e = new DrawTableLineEventArgs((LlTableLine)Marshal.PtrToStructure(lParam, typeof(LlTableLine)));
                        OnDrawTableLine(e);
                        e.Dispose();
                    }
                    break;

                case LlCallback.TableCBCallback:
                    if (DrawTableField != null)
                    {
                        DrawTableFieldEventArgs e = new DrawTableFieldEventArgs((LlTableField)Marshal.PtrToStructure(lParam, typeof(LlTableField)));
                        OnDrawTableField(e);
                        e.Dispose();
                    }
                    break;

                case LlCallback.ProjectCBCallback:
                    if (DrawProject != null)
                    {
                        DrawProjectEventArgs e = new DrawProjectEventArgs((LlProjectStruct)Marshal.PtrToStructure(lParam, typeof(LlProjectStruct)));
                        OnDrawProject(e);
                        e.Dispose();
                    }
                    break;

                case LlCallback.PageCBCallback:
                    if (DrawPage != null)
                    {
                        DrawPageEventArgs e = new DrawPageEventArgs((LlPage)Marshal.PtrToStructure(lParam, typeof(LlPage)));
                        OnDrawPage(e);
                        e.Dispose();
                    }
                    break;

                case LlCallback.ObjectCBCallback:
                    if (DrawObject != null)
                    {
                        DrawObjectEventArgs e = new DrawObjectEventArgs((LlObject)Marshal.PtrToStructure(lParam, typeof(LlObject)));
                        OnDrawObject(e);
                        // The HideObject flag is turned into the callback result: 1 hides the
                        // object, 0 draws it.
                        int retval = e.HideObject ? 1 : 0;
                        Marshal.StructureToPtr(e.CallbackData, lParam, true);
                        e.Dispose();
                        return retval;
                    }
                    break;

                case LlCallback.HelpCallback:
                    if (ShowHelp != null)
                    {
                        // The help type comes from the high word of lParam and the help id from
                        // the low word.
                        ShowHelpEventArgs e = new ShowHelpEventArgs((LlHelpType)GetHIWORD((int)lParam), GetLOWORD((int)lParam), new DesignerWindow());
                        OnShowHelp(e);
                        if (!e.IsProcessed)
                            return 0;
                        else
                            return 1;
                    }
                    break;

                case LlCallback.EnableMenuCallback:
                    if (EnableMenu != null)
                    {
                        OnEnableMenu(new EnableMenuEventArgs(lParam, new DesignerWindow()));
                    }
                    break;

                case LlCallback.ModifyMenuCallback:
                    if (ModifyMenu != null)
                    {
                        OnModifyMenu(new ModifyMenuEventArgs(lParam, new DesignerWindow()));
                    }
                    break;

                case LlCallback.SelectMenuCallback:
                    // A designer action whose menu id matches handles the click and returns 1
                    // before the SelectMenu event is asked.
                    foreach (DesignerAction action in DesignerActions)
                    {
                        if (action.MenuId == (int)lParam)
                        {
                            action.OnExecuteAction(new EventArgs());
                            return 1;
                        }
                    }
                    if (SelectMenu != null)
                    {
                        SelectMenuEventArgs e = new SelectMenuEventArgs((int)lParam, new DesignerWindow());
                        OnSelectMenu(e);
                        if (!e.IsProcessed)
                            return 0;
                        else
                            return 1;
                    }
                    break;

                case LlCallback.ViewerButtonStateCallback:
                    if (ViewerButtonState != null)
                    {
                        // The button id comes from the high word and the current state from the
                        // low word. The state set by the handler is returned to the engine.
                        ViewerButtonStateEventArgs e = new ViewerButtonStateEventArgs(GetHIWORD((int)lParam), (LlViewerButtonState)GetLOWORD((int)lParam), new ViewerWindow());
                        OnViewerButtonState(e);
                        return (int)e.State;
                    }
                    break;

                case LlCallback.ViewerButtonClickCallback:
                    if (ViewerButtonClicked != null)
                    {
                        ViewerButtonClickedEventArgs e = new ViewerButtonClickedEventArgs((int)lParam, new ViewerWindow());
                        OnViewerButtonClicked(e);
                        if (!e.IsProcessed)
                            return 0;
                        else
                            return 1;
                    }
                    break;

                case LlCallback.VariableHelpTextCallback:
                    if (VariableHelpText != null)
                    {
                        VariableHelpTextEventArgs e = new VariableHelpTextEventArgs(Marshal.PtrToStringAnsi(lParam));
                        OnVariableHelpText(e);
                        // The help text is returned as a pointer to ANSI memory allocated here,
                        // cast to int, so the engine receives a 32-bit address.
                        return (int)Marshal.StringToCoTaskMemAnsi(e.HelpText);
                    }
                    break;

                case LlCallback.ExpressionError:
                    if (ExpressionError != null)
                    {
                        OnExpressionError(new ExpressionErrorEventArgs(Marshal.PtrToStringAnsi(lParam)));
                    }
                    break;

                case LlCallback.FailsFilter:
                    if (FailsFilter != null)
                    {
                        OnFailsFilter(new EventArgs());
                    }
                    break;

                case LlCallback.InfoMeterCallback:
                    if (InfoMeter != null)
                    {
                        OnInfoMeter(new InfoMeterEventArgs((LlMeterInfo)Marshal.PtrToStructure(lParam, typeof(LlMeterInfo))));
                    }
                    break;

                case LlCallback.HostprinterCallback:
                    if (HostPrinter != null)
                    {
                        HostPrinterEventArgs e = new HostPrinterEventArgs((LlPrinter)Marshal.PtrToStructure(lParam, typeof(LlPrinter)));
                        OnHostPrinter(e);
                        Marshal.StructureToPtr(e.CallbackData, lParam, true);
                        // HostPrinter supplies its own result value after its struct changes have
                        // been written back.
                        return e.ResultValue;
                    }
                    break;

                case LlCallback.ChangeDCPropertiesCreateCallback:
                    if (ChangeDCPropertiesCreate != null)
                    {
                        ChangeDCPropertiesCreateEventArgs e = new ChangeDCPropertiesCreateEventArgs((LlPrinter)Marshal.PtrToStructure(lParam, typeof(LlPrinter)));
                        OnChangeDCPropertiesCreate(e);
                        Marshal.StructureToPtr(e.CallbackData, lParam, true);
                    }
                    break;

                case LlCallback.ChangeDCPropertiesDocCallback:
                    if (ChangeDCPropertiesDoc != null)
                    {
                        ChangeDCPropertiesDocEventArgs e = new ChangeDCPropertiesDocEventArgs((LlPrinter)Marshal.PtrToStructure(lParam, typeof(LlPrinter)));
                        OnChangeDCPropertiesDoc(e);
                        Marshal.StructureToPtr(e.CallbackData, lParam, true);
                    }
                    break;

                case LlCallback.ChangeDCPropertiesPageCallback:
                    if (ChangeDCPropertiesPage != null)
                    {
                        ChangeDCPropertiesPageEventArgs e = new ChangeDCPropertiesPageEventArgs((LlPrinter)Marshal.PtrToStructure(lParam, typeof(LlPrinter)));
                        OnChangeDCPropertiesPage(e);
                        Marshal.StructureToPtr(e.CallbackData, lParam, true);
                    }
                    break;

                case LlCallback.PrintJobInfoCallback:
                    if (PrintJobInfo != null)
                    {
                        PrintJobInfoEventArgs e = new PrintJobInfoEventArgs((LlPrintJobInfo)Marshal.PtrToStructure(lParam, typeof(LlPrintJobInfo)));
                        OnPrintJobInfo(e);
                    }
                    break;

                case LlCallback.SaveFilename:
                    if (SaveFilename != null)
                    {
                        OnSaveFilename(new SaveFilenameEventArgs(Marshal.PtrToStringAnsi(lParam)));
                    }
                    break;

                case LlCallback.ProjectLoaded:
                    if (ProjectLoaded != null)
                    {
                        OnProjectLoaded(new EventArgs());
                    }
                    break;

                case LlCallback.DesignerPrintjob:
                    if (DesignerPrintJob != null)
                    {
                        DesignerPrintJobEventArgs e = new DesignerPrintJobEventArgs((LlDesignerPrintJobInfo)Marshal.PtrToStructure(lParam, typeof(LlDesignerPrintJobInfo)));
                        OnDesignerPrintJob(e);
                        // The designer print job result is taken from the event args, which the
                        // handler fills in.
                        return e.ReturnValue;
                    }
                    break;
                // this event is used by the designer menu 
                case LlCallback.ActionGetstate:
                    // The action id is taken from the high word of lParam. The unsigned cast keeps
                    // the shift free of sign extension.
                    int id = (int)(((uint)(int)lParam & 0xFFFF0000) >> 16);
                    foreach (DesignerAction action in DesignerActions)
                    {
                        if (id == action.MenuId)
                        {
                            GetActionStateEventArgs e = new GetActionStateEventArgs(LlActionState.Enabled);
                            action.OnGetActionState(e);
                            return (int)e.ActionState;
                        }
                    }
                    // When no action matches, the state returned is 1.
                    return 1;

                default:
                    // ignore unknown callbacks
                    break;
            }
            // ok
            return 0;
        }

        #endregion

        #region Event handling

        /// <summary>
        /// Raises event DefineVariables.
        /// </summary>
        protected virtual void OnDefineVariables(DefineElementsEventArgs e)
        {
            if (DefineVariables != null)
            {
                DefineVariables(this, e);
            }
        }

        /// <summary>
        /// Raises event DefineFields.
        /// </summary>
        protected virtual void OnDefineFields(DefineElementsEventArgs e)
        {
            if (DefineFields != null)
            {
                DefineFields(this, e);
            }
        }

        /// <summary>
        /// Raises event DefinePrintOption.
        /// </summary>
        protected virtual void OnDefinePrintOptions(EventArgs e)
        {
            if (DefinePrintOptions != null)
            {
                DefinePrintOptions(this, e);
            }
        }

        /// <summary>
        /// Raises event FailsFilter.
        /// </summary>
        protected virtual void OnFailsFilter(EventArgs e)
        {
            if (FailsFilter != null)
            {
                FailsFilter(this, e);
            }
        }

        /// <summary>
        /// Raises event DrawUserObject.
        /// </summary>
        protected virtual void OnDrawUserObject(DrawUserObjectEventArgs e)
        {
            if (DrawUserObject != null)
            {
                DrawUserObject(this, e);
            }
        }

        /// <summary>
        /// Raises event EditUserObjectDlg.
        /// </summary>
        protected virtual void OnEditUserObject(EditUserObjectEventArgs e)
        {
            if (EditUserObject != null)
            {
                EditUserObject(this, e);
            }
        }

        /// <summary>
        /// Raises event ShowHelp.
        /// </summary>
        protected virtual void OnShowHelp(ShowHelpEventArgs e)
        {
            if (ShowHelp != null)
            {
                ShowHelp(this, e);
            }
        }

        /// <summary>
        /// Raises event EnableMenu.
        /// </summary>
        protected virtual void OnEnableMenu(EnableMenuEventArgs e)
        {
            if (EnableMenu != null)
            {
                EnableMenu(this, e);
            }
        }

        /// <summary>
        /// Raises event ModifyMenu.
        /// </summary>
        protected virtual void OnModifyMenu(ModifyMenuEventArgs e)
        {
            if (ModifyMenu != null)
            {
                ModifyMenu(this, e);
            }
        }

        /// <summary>
        /// Raises event SelectMenu.
        /// </summary>
        protected virtual void OnSelectMenu(SelectMenuEventArgs e)
        {
            if (SelectMenu != null)
            {
                SelectMenu(this, e);
            }
        }

        /// <summary>
        /// Raises event ViewerButtonState.
        /// </summary>
        protected virtual void OnViewerButtonState(ViewerButtonStateEventArgs e)
        {
            if (ViewerButtonState != null)
            {
                ViewerButtonState(this, e);
            }
        }

        /// <summary>
        /// Raises event ViewerButtonClicked.
        /// </summary>
        protected virtual void OnViewerButtonClicked(ViewerButtonClickedEventArgs e)
        {
            if (ViewerButtonClicked != null)
            {
                ViewerButtonClicked(this, e);
            }
        }

        /// <summary>
        /// Raises event VariableHelpText.
        /// </summary>
        protected virtual void OnVariableHelpText(VariableHelpTextEventArgs e)
        {
            if (VariableHelpText != null)
            {
                VariableHelpText(this, e);
            }
        }

        /// <summary>
        /// Raises event ExpressionError.
        /// </summary>
        protected virtual void OnExpressionError(ExpressionErrorEventArgs e)
        {
            if (ExpressionError != null)
            {
                ExpressionError(this, e);
            }
        }

        /// <summary>
        /// Raises event Evaluate.
        /// </summary>
        protected virtual void OnEvaluate(EvaluateEventArgs e)
        {
            if (Evaluate != null)
            {
                Evaluate(this, e);
            }
        }

        /// <summary>
        /// Raises event ChangeDCPropertiesCreate.
        /// </summary>
        protected virtual void OnChangeDCPropertiesCreate(ChangeDCPropertiesCreateEventArgs e)
        {
            if (ChangeDCPropertiesCreate != null)
            {
                ChangeDCPropertiesCreate(this, e);
            }
        }

        /// <summary>
        /// Raises event ChangeDCPropertiesPage.
        /// </summary>
        protected virtual void OnChangeDCPropertiesPage(ChangeDCPropertiesPageEventArgs e)
        {
            if (ChangeDCPropertiesPage != null)
            {
                ChangeDCPropertiesPage(this, e);
            }
        }

        /// <summary>
        /// Raises event ChangeDCPropertiesDoc.
        /// </summary>
        protected virtual void OnChangeDCPropertiesDoc(ChangeDCPropertiesDocEventArgs e)
        {
            if (ChangeDCPropertiesDoc != null)
            {
                ChangeDCPropertiesDoc(this, e);
            }
        }

        /// <summary>
        /// Raises event InfoMeter.
        /// </summary>
        protected virtual void OnInfoMeter(InfoMeterEventArgs e)
        {
            if (InfoMeter != null)
            {
                InfoMeter(this, e);
            }
        }

        /// <summary>
        /// Raises event PrintJobInfo.
        /// </summary>
        protected virtual void OnPrintJobInfo(PrintJobInfoEventArgs e)
        {
            if (PrintJobInfo != null)
            {
                PrintJobInfo(this, e);
            }
        }

        /// <summary>
        /// Raises event DrawTableLine.
        /// </summary>
        protected virtual void OnDrawTableLine(DrawTableLineEventArgs e)
        {
            if (DrawTableLine != null)
            {
                DrawTableLine(this, e);
            }
        }

        /// <summary>
        /// Raises event DrawTableField.
        /// </summary>
        protected virtual void OnDrawTableField(DrawTableFieldEventArgs e)
        {
            if (DrawTableField != null)
            {
                DrawTableField(this, e);
            }
        }

        /// <summary>
        /// Raises event DrawProject.
        /// </summary>
        protected virtual void OnDrawProject(DrawProjectEventArgs e)
        {
            if (DrawProject != null)
            {
                DrawProject(this, e);
            }
        }

        /// <summary>
        /// Raises event DrawPage.
        /// </summary>
        protected virtual void OnDrawPage(DrawPageEventArgs e)
        {
            if (DrawPage != null)
            {
                DrawPage(this, e);
            }
        }

        /// <summary>
        /// Raises event DrawObject.
        /// </summary>
        protected virtual void OnDrawObject(DrawObjectEventArgs e)
        {
            if (DrawObject != null)
            {
                DrawObject(this, e);
            }
        }

        /// <summary>
        /// Raises event HostPrinter.
        /// </summary>
        protected virtual void OnHostPrinter(HostPrinterEventArgs e)
        {
            if (HostPrinter != null)
            {
                HostPrinter(this, e);
            }
        }

        /// <summary>
        /// Raises event AutoDefineVariable.
        /// </summary>
        protected virtual void OnAutoDefineVariable(AutoDefineElementEventArgs e)
        {
            if (AutoDefineVariable != null)
            {
                AutoDefineVariable(this, e);
            }
        }

        /// <summary>
        /// Raises event AutoDefineField.
        /// </summary>
        protected virtual void OnAutoDefineField(AutoDefineElementEventArgs e)
        {
            if (AutoDefineField != null)
            {
                AutoDefineField(this, e);
            }
        }

        /// <summary>
        /// Raises event AutoDefineTable.
        /// </summary>
        protected virtual void OnAutoDefineTable(AutoDefineDataItemEventArgs e)
        {
            if (AutoDefineTable != null)
            {
                AutoDefineTable(this, e);
            }
        }
        /// <summary>
        /// Raises event AutoDefineTableRelation.
        /// </summary>
        protected virtual void OnAutoDefineTableRelation(AutoDefineDataItemEventArgs e)
        {
            if (AutoDefineTableRelation != null)
            {
                AutoDefineTableRelation(this, e);
            }
        }

        /// <summary>
        /// Raises event AutoDefineTableSortOrder.
        /// </summary>
        protected virtual void OnAutoDefineTableSortOrder(AutoDefineDataItemEventArgs e)
        {
            if (AutoDefineTableSortOrder != null)
            {
                AutoDefineTableSortOrder(this, e);
            }
        }

        /// <summary>
        /// Raises event AutoDefineNewLine.
        /// </summary>
        protected virtual void OnAutoDefineNewLine(AutoDefineNewLineEventArgs e)
        {
            if (AutoDefineNewLine != null)
            {
                AutoDefineNewLine(this, e);
            }
        }

        /// <summary>
        /// Raises event AutoDefineNewPage.
        /// </summary>
        protected virtual void OnAutoDefineNewPage(AutoDefineNewPageEventArgs e)
        {
            if (AutoDefineNewPage != null)
            {
                AutoDefineNewPage(this, e);
            }
        }

        /// <summary>
        /// Raises event SaveFilename.
        /// </summary>
        protected virtual void OnSaveFilename(SaveFilenameEventArgs e)
        {
            if (SaveFilename != null)
            {
                SaveFilename(this, e);
            }
        }

        /// <summary>
        /// Raises event NotifyProgress.
        /// </summary>
        protected virtual void OnNotifyProgress(NotifyProgressEventArgs e)
        {
            // Progress is not raised while the designer's print core exists, so host progress
            // handlers see only normal print jobs.
            if (coreForDesignerPrint == null && NotifyProgress != null)
            {
                NotifyProgress(this, e);
            }
        }

        /// <summary>
        /// Raises event ProjectLoaded.
        /// </summary>
        protected virtual void OnProjectLoaded(EventArgs e)
        {
            if (ProjectLoaded != null)
            {
                ProjectLoaded(this, e);
            }
        }

        /// <summary>
        /// Raises event DesignerPrintJob.
        /// </summary>
        protected virtual void OnDesignerPrintJob(DesignerPrintJobEventArgs e)
        {
            if (DesignerPrintJob != null)
            {
                DesignerPrintJob(this, e);
            }
        }

        #endregion

        #region List & Label Core methods / wrappers

        /// <summary>
        /// Triggers the designer. Uses the AutoMode to determine the target and choose if the user has to choose a project.
        /// </summary>
        public void Design()
        {
            // With a bound data source, the project type and FileAlsoNew flag come from the Auto
            // properties. Otherwise a list project that may also be new is used.
            if (m_DataSource != null)
                Design(AutoFileAlsoNew ? AutoProjectType | LlProject.FileAlsoNew : AutoProjectType);
            else
                Design(LlProject.List | LlProject.FileAlsoNew);
        }

        /// <summary>
        /// Triggers the designer. 
        /// </summary>
        /// <param name="projectType">The type of project you want to create (<see cref="LlProject"/>).</param>
        public void Design(LlProject projectType)
        {
            // The bound overloads take title, file and file dialog choice from the Auto
            // properties. The unbound ones use a null title, no file and show the dialog.
            if (m_DataSource != null)
                Design(AutoDialogTitle, projectType, AutoDesignerFile, AutoShowSelectFile);
            else
                Design((string)null, projectType, string.Empty, true);
        }

        /// <summary>
        /// Triggers the designer. 
        /// </summary>
        /// <param name="projectType">The type of project you want to create (<see cref="LlProject"/>).</param>
        /// <param name="projectFile">The filename of the project, e.g. "c:\work\Customers.lst"</param>
        public void Design(LlProject projectType, string projectFile)
        {
            // An explicit file in unbound mode skips the file dialog, while bound mode still
            // follows AutoShowSelectFile.
            if (m_DataSource != null)
                Design(AutoDialogTitle, projectType, projectFile, AutoShowSelectFile);
            else
                Design((string)null, projectType, projectFile, false);
        }

        /// <summary>
        /// Triggers the designer. 
        /// </summary>
        /// <param name="designerTitle">Title of the designer window.</param>
        /// <param name="projectType">The type of project you want to create (<see cref="LlProject"/>).</param>
        /// <param name="projectFile">The filename of the project, e.g. "c:\work\Customers.lst"</param>
        /// <param name="showFileSelect">Show File Select Dialog</param>
        public void Design(String designerTitle, LlProject projectType, String projectFile, Boolean showFileSelect)
        {
            Design(null, Core.GetActiveWindow(), designerTitle, projectType, projectFile, showFileSelect);
        }

        /// <summary>
        /// Triggers the designer. 
        /// </summary>
        /// <param name="userData">User-supplied parameter -- not used here.</param>
        /// <param name="owner">The owner window of the designer.</param>
        /// <param name="designerTitle">Title of the designer window.</param>
        /// <param name="projectType">The type of project you want to create (<see cref="LlProject"/>).</param>
        /// <param name="projectFile">The filename of the project, e.g. "c:\work\Customers.lst"</param>
        /// <param name="showFileSelect">Show File Select Dialog</param>
        public void Design(Object userData, IWin32Window owner, String designerTitle, LlProject projectType, String projectFile, Boolean showFileSelect)
        {
            Design(userData, owner.Handle, designerTitle, projectType, projectFile, showFileSelect);
        }

        /// <summary>
        /// Triggers the designer. 
        /// </summary>
        /// <param name="userData">User-supplied parameter -- not used here.</param>
        /// <param name="windowHandle">The owner window handle of the designer.</param>
        /// <param name="designerTitle">Title of the designer window.</param>
        /// <param name="projectType">The type of project you want to create (<see cref="LlProject"/>).</param>
        /// <param name="projectFile">The filename of the project, e.g. "c:\work\Customers.lst"</param>
        /// <param name="showFileSelect">Show File Select Dialog</param>
        public void Design(Object userData, IntPtr windowHandle, String designerTitle, LlProject projectType, String projectFile, Boolean showFileSelect = false)
        {
            // AutoProjectType is swapped temporarily because the auto-define code reads it, and it
            // is restored in finally even if the designer throws.
            LlProject oldAutoProjectType = AutoProjectType;
            AutoProjectType = projectType;

            try
            {
                if (m_DataSource != null)
                    AutoDesign(designerTitle, projectType, projectFile, showFileSelect);
                else
                    SimpleDesign(userData, windowHandle, designerTitle, projectType, projectFile, showFileSelect);
            }
            finally
            {
                AutoProjectType = oldAutoProjectType;
            }
        }

        /// <summary>
        /// Triggers the designer. 
        /// </summary>
        /// <param name="userData">User-supplied parameter -- not used here.</param>
        /// <param name="windowHandle">The owner window handle of the designer.</param>
        /// <param name="designerTitle">Title of the designer window.</param>
        /// <param name="projectType">The type of project you want to create (<see cref="LlProject"/>).</param>
        /// <param name="projectFile">The filename of the project, e.g. "c:\tmp\invoice.lst"</param>
        /// <param name="showFileSelect">True if File Select Dialog should be shown, otherwise false.</param>
        protected virtual void SimpleDesign(Object userData, IntPtr windowHandle, String designerTitle, LlProject projectType, String projectFile, Boolean showFileSelect)
        {
            if (IsRunningInWebApp())
                throw new LL_NoWebDesigner_Exception("The Designer is not available in web applications. Make sure to deploy predefined projects or a Winforms application for design.");

            LlProject OriginalProjectType = projectType;
            int ProgressPercent = 0;  // Must be an Int32!!! 
            bool IsLastRecord = false;

            // A null title falls back to the category text "Designer".
            if (designerTitle == null)
                designerTitle = CategoryDesigner;

            if (showFileSelect)
                Core.LlSelectFileDlgTitleEx(windowHandle, designerTitle, projectType, ref projectFile);

            // clear the LlProject constant bits
            if ((projectType & (LlProject)0x0f) == LlProject.Label)
                projectType = LlProject.Label;
            else if ((projectType & (LlProject)0x0f) == LlProject.Card)
                projectType = LlProject.Card;
            else if ((projectType & (LlProject)0x0f) == LlProject.List)
                projectType = LlProject.List;

            if ((OriginalProjectType & LlProject.NoNameInTitle) == LlProject.NoNameInTitle)
                projectType = projectType | LlProject.NoNameInTitle;

            // Variables are defined before fields, each in a fresh args object. Progress and
            // last-record state carry over from the variable pass to the field pass.
            ChartFields.Clear();
            Variables.Clear();
            DefineElementsEventArgs e;

            e = new DefineElementsEventArgs(userData, true, ProgressPercent, IsLastRecord, false);
            if (IsAutoDefineMode)
                OnAutoDefineVariables(e);
            else
                OnDefineVariables(e);
            ProgressPercent = e.ProgressPercent;
            IsLastRecord = e.IsLastRecord;

            Fields.Clear();

            e = new DefineElementsEventArgs(userData, true, ProgressPercent, IsLastRecord, false);
            if (IsAutoDefineMode)
                OnAutoDefineFields(e);
            else
                OnDefineFields(e);

            ProgressPercent = e.ProgressPercent;
            IsLastRecord = e.IsLastRecord;

            object oldPreviewControl = PreviewControl;
            
           
            // A data reader can only be read forward once, so no designer-print core is set up for
            // it. For other sources the designer gets a second core to run previews on a worker
            // thread.
            if (DataSource != null && !(DataSource is IDataReader))
            {
                // The preview control is replaced with a marker string during design and restored
                // after LlDefineLayout returns.
                PreviewControl = "LLDesignerPreview";
                coreForDesignerPrint = new LlCore(this);
                DesignerPrintJob += AutoDesignerPrintJobHandler;

                // With this flag set, Core returns the new designer-print core, so assigning
                // Language to itself opens that core's job and copies every option onto it.
                DesignerCoreInitializing = true;
                Language = Language;
                DesignerCoreInitializing = false;
            }

            m_Core.LlDefineLayout(windowHandle, designerTitle, projectType, projectFile);
            // The designer-print core is torn down only after the designer has closed, and the
            // handler is unhooked so the next design session does not add it a second time.
            if (DataSource != null && !(DataSource is IDataReader))
            {
                coreForDesignerPrint.Dispose();
                coreForDesignerPrint = null;
                PreviewControl = oldPreviewControl;
                DesignerPrintJob -= AutoDesignerPrintJobHandler;
            }

           
        }

        /// <summary>
        /// Apply any export options for the selected destination as key=value pairs
        /// </summary>
        /// <param name="printMode">The print mode indicating the destination the settings shall be applied to</param>
        protected void SetExportOptions(LlPrintMode printMode)
        {
            string exportTarget = String.Empty;
            // The export target is read only for Export mode. For preview modes exportTarget stays
            // empty while the other keys are still passed on.
            if (ExportOptions.Contains("Export.Target") && printMode == LlPrintMode.Export)
            {
                exportTarget = ExportOptions["Export.Target"].ToString();
                Core.LlPrintSetOptionString(LlPrintOptionString.Export, exportTarget);
            }

            foreach (string key in ExportOptions.Keys)
            {
                string exportvalue = ExportOptions[key];
                if (exportvalue != null && key != null && key.Length > 0)
                {
                    // Export.Target has already been set as the export option string, so it is not
                    // passed again as a parameter.
                    if (key != "Export.Target")
                    {
                        Core.LlXSetParameter(LlExtensionType.Export, exportTarget, key, exportvalue);
                    }
                }
            }

            bool isWebApp = IsRunningInWebApp();
            // In a web application non-preview exports are forced quiet and unsigned, since no
            // dialog can be shown there.
            if (isWebApp && exportTarget != "PRV")
                Core.LlXSetParameter(LlExtensionType.Export, exportTarget, "Export.Quiet", "1"); // no messageboxes!

            if (isWebApp && exportTarget != "PRV")
                Core.LlXSetParameter(LlExtensionType.Export, exportTarget, "Export.SignResult", "0");
        }

        /// <summary>
        /// Wrapper for LlPrintWithBoxStart. Automatically opens a suitable project file (see <see cref="AutoProjectType"/>) and displays a selection dialog
        /// for file and printer.  
        /// </summary>
        public void Print()
        {
            if (m_DataSource != null)
                Print(AutoProjectType);
            else
                Print(LlProject.List);
        }

        /// <summary>
        /// Wrapper for LlPrintWithBoxStart. Opens a suitable project file (see <see cref="AutoProjectType"/>)
        /// and displays a selection dialog for file and printer.  
        /// </summary>
        /// <param name="projectType">The type of the project you are about to print with this statement.</param>
        public void Print(LlProject projectType)
        {
            if (m_DataSource != null)
                Print(projectType, AutoDesignerFile, AutoShowSelectFile);
            else
                Print(projectType, string.Empty, true);
        }

        /// <summary>
        /// Print overload for supplying the file name from within the application. 
        /// </summary>
        /// <param name="projectType">The type of the project you are about to print with this statement.</param>
        /// <param name="projectFile">The filename of your project - usually stored in one of the possible connection constants. One
        /// of the database connection constants will have to be used, but you are not restricted to a single master table per project. Example: c:\work\orders.lst.</param>
        public void Print(LlProject projectType, string projectFile)
        {
            if (m_DataSource != null)
                Print(projectType, projectFile, AutoShowSelectFile);
            else
                Print(projectType, projectFile, false);
        }

        /// <summary>
        /// Wrapper for LlPrintWithBoxStart. Opens a suitable project file (see <see cref="AutoProjectType"/>) and
        /// displays a selection dialog for the printer.  
        /// </summary>
        /// <param name="projectType">The type of the project you are about to print with this statement.</param>
        /// <param name="projectFile">The filename of your project - usually stored in one of the possible 
        /// connection constants. One of the database connection constants will have to be used, but you are not 
        /// restricted to a single master table per project. Example: "c:\work\orders.lst"</param>
        /// <param name="showFileSelect">If true the user can select another project file.  
        /// This parameter refers to the MVCX_FileSelect parameter which is transferred to the MVCX DLL.
        /// This dialog is also used for choosing preview files.</param>
        public void Print(LlProject projectType, string projectFile, bool showFileSelect)
        {
            // Unbound calls without a mode default to Export, while bound calls use
            // AutoDestination.
            if (m_DataSource != null)
                Print(projectType, projectFile, showFileSelect, AutoDestination);
            else
                Print(projectType, projectFile, showFileSelect, LlPrintMode.Export);
        }

        /// <summary>
        /// Wrapper for LlPrintWithBoxStart.
        /// Use this method if there is a printer error and the user will have to assess the situation.
        /// </summary>
        /// <param name="projectType">The type of the project you are about to print with this statement.</param>
        /// <param name="projectFile">The filename of your project - usually stored in one of the possible 
        /// connection constants. One of the database connection constants will have to be used, but you are not 
        /// restricted to a single master table per project. Example: "c:\work\orders.lst"</param> 
        /// <param name="showFileSelect">If true - the user can select another project file.  
        /// This parameter refers to the MVCX_FileSelect parameter which is transferred to the
        /// MVCX DLL. This dialog is also used for choosing preview files.</param>
        /// <param name="printMode">Selects the mode: "<c>LL_PRINTMODE_DEFAULT</c>", "<c>LL_PRINTMODE_PRINT</c>" or "<c>LL_PRINTMODE_DESIGN</c>"</param>
        public void Print(LlProject projectType, string projectFile, bool showFileSelect, LlPrintMode printMode)
        {
            // Bound calls take box type, title and options dialog from the Auto properties.
            // Unbound calls use Normalwait, no title and show the options.
            if (m_DataSource != null)
                Print(null, projectType, projectFile, showFileSelect, printMode, AutoBoxType, Core.GetActiveWindow(), AutoDialogTitle, AutoShowPrintOptions, Core.TempPath);
            else
                Print(null, projectType, projectFile, showFileSelect, printMode, LlBoxType.Normalwait, Core.GetActiveWindow(), string.Empty, true, Core.TempPath);
        }

        /// <summary>
        /// Wrapper for LlPrintWithBoxStart -- fully configurable.
        /// </summary>
        /// <param name="userData">User-supplied parameter -- not used here.</param>
        /// <param name="projectType">The type of the project you are about to print with this statement.</param>
        /// <param name="projectFile">The filename of your project - usually stored in one of the possible connection constants. 
        /// One of the database connection constants will have to be used, but you are not 
        /// restricted to a single master table per project. Example: c:\work\orders.lst.</param> 
        /// <param name="showFileSelect">If true - the user can select another project file.  
        /// This parameter refers to the MVCX_FileSelect parameter which is transferred to the
        /// MVCX DLL. This dialog is also used for choosing preview files.</param>
        /// <param name="printMode">Selects the mode: "<c>LL_PRINTMODE_DEFAULT</c>", "<c>LL_PRINTMODE_PRINT</c>" or "<c>LL_PRINTMODE_DESIGN</c>".</param>
        /// <param name="boxType">List &amp; Label provides the abort box to inform the user about the printing status.
        /// See <see cref="LlBoxType"/> for details.</param>
        /// <param name="owner">The owner window of the print designer.</param>
        /// <param name="dialogTitle">Title of the print options dialog window.</param>
        /// <param name="showPrintOptions">TRUE shows the dialog, default.</param>
        /// <param name="tempPath">Temporary path for preview files.</param>
        public void Print(Object userData, LlProject projectType, string projectFile,
                          bool showFileSelect, LlPrintMode printMode,
                          LlBoxType boxType, IWin32Window owner,
                          string dialogTitle, bool showPrintOptions, string tempPath)
        {
            Print(userData, projectType, projectFile, showFileSelect, printMode, boxType, owner.Handle, dialogTitle, showPrintOptions, tempPath);
        }

        /// <summary>
        /// Wrapper for LlPrintWithBoxStart - fully configurable.
        /// </summary>
        /// <param name="projectType">The type of the project you are about to print with this statement.</param>
        /// <param name="projectFile">The filename of your project - usually stored in one of the possible 
        /// connection constants. One of the database connection constants will have to be used, but you are not 
        /// restricted to a single master table per project. Example: "C:\\Work\\Orders.lst"</param>
        /// <param name="showFileSelect">If true - the user can select another project file.  
        /// This parameter refers to the MVCX_FileSelect parameter which is transferred to the
        /// MVCX DLL. This dialog is also used for choosing preview files.</param>
        /// <param name="printMode">Selects the mode: "<c>LL_PRINTMODE_DEFAULT</c>", "<c>LL_PRINTMODE_PRINT</c>" or "<c>LL_PRINTMODE_DESIGN</c>".</param>
        /// <param name="boxType">List &amp; Label provides the abort box to inform the user about the printing status.
        /// See <see cref="LlBoxType"/> for details.</param>
        /// <param name="dialogTitle">Title of the print options dialog window</param>
        /// <param name="showPrintOptions">TRUE shows the dialog, default is TRUE</param>
        /// <param name="tempPath">Temporary path for preview files</param> 
        public void Print(LlProject projectType, string projectFile,
                          bool showFileSelect, LlPrintMode printMode,
                          LlBoxType boxType, string dialogTitle,
                          bool showPrintOptions, string tempPath)
        {
            Print(null, projectType, projectFile, showFileSelect, printMode, boxType, Core.GetActiveWindow(), dialogTitle, showPrintOptions, tempPath);
        }

        /// <summary>
        /// Wrapper for LlPrintWithBoxStart -- fully configurable.
        /// </summary>
        /// <param name="userData">User-supplied parameter.</param>
        /// <param name="projectType">The type of the project you are about to print with this statement.</param>
        /// <param name="projectFile">The filename of your project - usually stored in one of the possible 
        /// connection constants. One of the database connection constants will have to be used, but you are not 
        /// restricted to a single master table per project. Example: "C:\\Work\\Orders.lst"</param>
        /// <param name="showFileSelect">If true - the user can select another project file.  
        /// This parameter refers to the MVCX_FileSelect parameter which is transferred to the
        /// MVCX DLL. This dialog is also used for choosing preview files.</param>
        /// <param name="printMode">Selects the mode: "<c>LL_PRINTMODE_DEFAULT</c>", "<c>LL_PRINTMODE_PRINT</c>" or "<c>LL_PRINTMODE_DESIGN</c>".</param>
        /// <param name="boxType">List &amp; Label provides the abort box to inform the user about the printing status.
        /// See <see cref="LlBoxType"/> for details.</param>
        /// <param name="windowHandle">The owner window handle of the print designer.</param>
        /// <param name="dialogTitle">Title of the print options dialog window.</param>
        /// <param name="showPrintOptions">TRUE shows the dialog, default.</param>
        /// <param name="tempPath">Temporary path for preview files.</param>
        public void Print(Object userData, LlProject projectType, string projectFile,
                          bool showFileSelect, LlPrintMode printMode,
                          LlBoxType boxType, IntPtr windowHandle,
                          string dialogTitle, bool showPrintOptions = true, string tempPath = "")
        {
            // As in Design, the requested type is stored in AutoProjectType for the auto-define
            // code and restored afterwards.
            LlProject oldAutoProjectType = AutoProjectType;
            AutoProjectType = projectType;

            try
            {
                if (m_DataSource != null)
                    AutoPrint(projectType, projectFile, showFileSelect, printMode, boxType, windowHandle, dialogTitle, showPrintOptions, tempPath);
                else
                    SimplePrint(userData, projectType, projectFile, showFileSelect, printMode, boxType, windowHandle, dialogTitle, showPrintOptions, tempPath);
            }
            finally
            {
                AutoProjectType = oldAutoProjectType;
            }
        }

        /// <summary>
        /// Wrapper for LlPrintWithBoxStart -- fully configurable.
        /// </summary>
        /// <param name="userData">User-supplied parameter -- not used here.</param>
        /// <param name="projectType">The type of the project you are about to print with this statement.</param>
        /// <param name="projectFile">The filename of your project - usually stored in one of the possible connection constants. 
        /// One of the database connection constants will have to be used, but you are not 
        /// restricted to a single master table per project. Example: c:\work\orders.lst.</param> 
        /// <param name="showFileSelect">If true - the user can select another project file.  
        /// This parameter refers to the MVCX_FileSelect parameter which is transferred to the
        /// MVCX DLL. This dialog is also used for choosing preview files.</param>
        /// <param name="printMode">Selects the mode: "<c>LL_PRINTMODE_DEFAULT</c>", "<c>LL_PRINTMODE_PRINT</c>" or "<c>LL_PRINTMODE_DESIGN</c>".</param>
        /// <param name="boxType">List &amp; Label provides the abort box to inform the user about the printing status.
        /// See <see cref="LlBoxType"/> for details.</param>
        /// <param name="windowHandle">The owner window handle of the print designer.</param>
        /// <param name="dialogTitle">Title of the print options dialog window.</param>
        /// <param name="showPrintOptions">TRUE shows the dialog, default.</param>
        /// <param name="tempPath">Temporary path for preview files.</param>
        protected virtual void SimplePrint(Object userData, LlProject projectType, string projectFile,
                          bool showFileSelect, LlPrintMode printMode,
                          LlBoxType boxType, IntPtr windowHandle,
                          string dialogTitle, bool showPrintOptions, string tempPath)
        {
            bool PageFull = false;
            bool oldIncrementalPreview = IncrementalPreview;
            bool resetProjectState = false;
            Int32 ProgressPercent = 0;  // Must be an Int32!!!
            bool IsLastRecord = false;
            bool PreviewMode = (printMode == LlPrintMode.Preview);
            string PreviewFilename = string.Empty;

            // The value read here is not used.
            Core.LlGetOption(LlOption.DelayTableHeader);

            int PrintedRecords = 0;
            int TablePrintCount = 0;
            // The row count is known up front only for bound DataTable or DataView sources. It is
            // used to compute progress from the records printed so far.
            if (IsAutoDefineMode && AdvancedDataBinding && (DataSource is DataTable))
            {
                DataTable tbl = DataSource as DataTable;
                TablePrintCount = tbl.Rows.Count;
            }
            else if (IsAutoDefineMode && AdvancedDataBinding && (DataSource is DataView))
            {
                DataView dv = DataSource as DataView;
                TablePrintCount = dv.Count;
            }

            // When printing to a preview control without one attached, incremental preview is
            // switched off for this job and restored at the end.
            if (printMode == LlPrintMode.PreviewControl)
            {
                if (PreviewControl == null)
                    IncrementalPreview = false;
                if (PreviewControl is System.Windows.Forms.PrintPreviewControl)
                {
                    System.Windows.Forms.PrintPreviewControl pc =
                    PreviewControl as System.Windows.Forms.PrintPreviewControl;

                    // The previous document is disposed before a new preview is built, so the old
                    // preview file is released.
                    if (pc.Document != null)
                        pc.Document.Dispose();
                }
                else if (PreviewControl is ListLabelPreviewControl)
                {
                    ListLabelPreviewControl pc =
                    PreviewControl as ListLabelPreviewControl;
                    pc.FileName = string.Empty;
                }
            }

            // No file dialog appears in a web application, whatever showFileSelect says.
            if (showFileSelect && !IsRunningInWebApp())
                Core.LlSelectFileDlgTitleEx(windowHandle, dialogTitle, projectType, ref projectFile);

            // clear the LlProject constant bits
            if ((projectType & (LlProject)0x0f) == LlProject.Label)
                projectType = LlProject.Label;
            else if ((projectType & (LlProject)0x0f) == LlProject.Card)
                projectType = LlProject.Card;
            else if ((projectType & (LlProject)0x0f) == LlProject.List)
                projectType = LlProject.List;

            Core.FileNamePendingPrint = projectFile;

            // Label and card projects print one record per LlPrint and have no table fields. List
            // projects print rows through LlPrintFields.
            bool isLayoutProjectType = projectType == LlProject.Label || projectType == LlProject.Card;

            ChartFields.Clear();
            Variables.Clear();

            // OnDefineVariables
            DefineElementsEventArgs e = new DefineElementsEventArgs(userData, true, ProgressPercent, IsLastRecord, false);
            if (IsAutoDefineMode)
                OnAutoDefineVariables(e);
            else
                OnDefineVariables(e);

            ProgressPercent = e.ProgressPercent;
            // no EOF here!!!

            if (!isLayoutProjectType)
            {
                Fields.Clear();

                // OnDefineFields
                e = new DefineElementsEventArgs(userData, true, ProgressPercent, IsLastRecord, false);
                if (IsAutoDefineMode)
                    OnAutoDefineFields(e);
                else
                    OnDefineFields(e);

                ProgressPercent = e.ProgressPercent;
                // no EOF here!!!
            }

            // A web request has no file dialog, so an empty project file is rejected before the
            // print job starts.
            if (IsRunningInWebApp() && projectFile == string.Empty)
                throw new LL_CfgNotFound_Exception("Make sure to set the AutoDesignerFile property to the project of your choice!");

            LlBoxType myBoxType = boxType;
            // No progress box is shown in a web application.
            if (IsRunningInWebApp())
                myBoxType = LlBoxType.None;

            // Start the printing Process
            Core.LlPrintWithBoxStart(projectType, projectFile, printMode, myBoxType, windowHandle, dialogTitle);

            int NumberOfLogicalCopies = 1;

            // A web job needs either export options or a DefinePrintOptions handler to set a
            // destination. Otherwise it fails here, after the job has started.
            if (IsRunningInWebApp() && ExportOptions.Count == 0 && DefinePrintOptions == null)
                throw new LL_NoDestination_Exception("No destination error - make sure to add \"Export.File\", \"Export.Target\" and \"Export.Path\" to the ExportOptions enumeration!");

            OnDefinePrintOptions(EventArgs.Empty);

            if (printMode == LlPrintMode.Export || printMode == LlPrintMode.Preview || printMode == LlPrintMode.PreviewControl)
            {
                SetExportOptions(printMode);
            }

            // Label copies are read before the dialog. Without a dialog they are forced to 1 and
            // printed by repeating LlPrint instead.
            if (isLayoutProjectType)
            {
                NumberOfLogicalCopies = Core.LlPrintGetOption(LlPrintOption.Copies);

                if (!showPrintOptions)
                    Core.LlPrintSetOption(LlPrintOption.Copies, 1);
            }

            if (showPrintOptions && !IsRunningInWebApp())
            {
                // Before the dialog, labels show their logical copy count, while lists allow only
                // printer copies.
                if (isLayoutProjectType)
                    Core.LlPrintSetOption(LlPrintOption.Copies, NumberOfLogicalCopies);
                else
                    Core.LlPrintSetOption(LlPrintOption.Dialog_OnlyPrinterCopies, 1);

                Core.LlPrintOptionsDialog(windowHandle, dialogTitle);
                // The start page is reset to 1 after the dialog, whatever the user entered.
                Core.LlPrintSetOption(LlPrintOption.StartPage, 1);

                // A destination value of 2 in the dialog is treated as preview, so the preview is
                // shown after printing.
                if (printMode != LlPrintMode.PreviewControl)   // Destination is read-only - no need to ask
                    PreviewMode = Core.LlPrintGetOption(LlPrintOption.Dialog_Destination) == 2;

                if (isLayoutProjectType)
                {
                    // The copy count chosen in the dialog becomes the logical count, and the
                    // engine is set back to one copy per LlPrint.
                    NumberOfLogicalCopies = Core.LlPrintGetOption(LlPrintOption.Copies);
                    Core.LlPrintSetOption(LlPrintOption.Copies, 1);
                }
                else
                {
                    // Get a notion if the user has chosen a printer or LL_PREVIEW/EXPORT
                    // If he has chosen another print engine, specifying multiple copies
                    // will result in multiple pages being printed.
                    if (Core.LlPrintGetOption(LlPrintOption.Copies_Supported) == 0)
                        Core.LlPrintSetOption(LlPrintOption.Copies, 1);
                }
            }

            string PrinterName = string.Empty;
            string szPrinterPort = string.Empty;
            Core.LlPrintGetPrinterInfo(ref PrinterName, ref szPrinterPort);

            string szPrintInfo = PrinterName;

            // The preview file takes the project's name and is written under tempPath.
            if (PreviewMode || printMode == LlPrintMode.PreviewControl)
            {
                PreviewFilename = projectFile;
                Core.LlPreviewSetTempPath(tempPath);
            }

            if (isLayoutProjectType)
            {
                // For labels and cards each pass defines one record's variables. The loop ends
                // when the handler sets IsLastRecord.
                while (!IsLastRecord)
                {
                    // OnDefineVariables
                    e = new DefineElementsEventArgs(userData, false, ProgressPercent, IsLastRecord, false);
                    if (IsAutoDefineMode)
                        OnAutoDefineVariables(e);
                    else
                        OnDefineVariables(e);

                    PrintedRecords++;

                    if (IsAutoDefineMode && AdvancedDataBinding && TablePrintCount > 0)
                        ProgressPercent = Convert.ToInt32((PrintedRecords / (double)TablePrintCount) * 100.00);
                    else
                        ProgressPercent = e.ProgressPercent;

                    IsLastRecord = e.IsLastRecord;

                    // Progress is clamped to 0..100 whichever source supplied it.
                    if (ProgressPercent < 0)
                        ProgressPercent = 0;
                    if (ProgressPercent > 100)
                        ProgressPercent = 100;

                    if (NotifyProgress != null)
                    {
                        NotifyProgressEventArgs ee = new NotifyProgressEventArgs(ref szPrintInfo, ProgressPercent);
                        OnNotifyProgress(ee);
                    }

                    Core.LlPrintSetBoxText(szPrintInfo, ProgressPercent);

                    int NumberOfPhysicalCopies = NumberOfLogicalCopies;
                    // Each logical copy repeats LlPrint for the same record until it returns true.
                    while (NumberOfPhysicalCopies > 0)
                    {
                        while (!Core.LlPrint())
                        {
                        }
                        NumberOfPhysicalCopies--;
                    }
                }
            }
            else
            {
                // ReprintRow is set when LlPrintFields returns -998. The next pass then reprints
                // the same row without asking the handler for new data.
                bool ReprintRow = false;

                // The outer loop starts a page with variables, and the inner loop feeds rows until
                // the last record or a -998 result.
                while (((ReprintRow && IsLastRecord && !PageFull) || (!IsLastRecord && !PageFull)))
                {
                    if (!ReprintRow)
                    {
                        // OnDefineVariables
                        e = new DefineElementsEventArgs(userData, false, ProgressPercent, IsLastRecord, false);
                        if (IsAutoDefineMode)
                            OnAutoDefineVariables(e);
                        else
                            OnDefineVariables(e);

                        ProgressPercent = e.ProgressPercent;
                        IsLastRecord = e.IsLastRecord;
                    }

                    PageFull = false;

                    try
                    {
                        while (Core.LlPrint() == false)
                        {
                        }
                    }
                    catch (LL_CannotCreateTempFile_Exception)
                    {
                        // A temp-file failure is rethrown with a message about the export path and
                        // file rights.
                        throw new LL_CannotCreateTempFile_Exception("No sufficient rights to create a file. When printing to export, make sure you have assigned sufficient rights to Export.Path and Export.File");
                    }

                    // A start page beyond the last page ends the job early. For a preview control
                    // with a designer core present, the job is aborted as well.
                    if (Core.LlPrintGetOption(LlPrintOption.StartPage) > Core.LlPrintGetOption(LlPrintOption.LastPage))
                    {
                        if (InternalCore(true) != null && AutoDestination == LlPrintMode.PreviewControl)
                            Core.LlPrintAbort();
                        break;
                    }

                    while (((ReprintRow && IsLastRecord && !PageFull) || (!IsLastRecord && !PageFull)))
                    {
                        if (!ReprintRow)
                        {
                            // OnDefineFields
                            e = new DefineElementsEventArgs(userData, false, ProgressPercent, IsLastRecord, resetProjectState);
                            if (IsAutoDefineMode)
                                OnAutoDefineFields(e);
                            else
                                OnDefineFields(e);
                            PrintedRecords++;

                            if (IsAutoDefineMode && AdvancedDataBinding && (TablePrintCount > 0))
                                ProgressPercent = Convert.ToInt32((PrintedRecords / (double)TablePrintCount) * 100.00);
                            else
                                ProgressPercent = e.ProgressPercent;

                            IsLastRecord = e.IsLastRecord;
                            resetProjectState = e.ResetProjectState;
                        }

                        if (ProgressPercent < 0)
                            ProgressPercent = 0;
                        if (ProgressPercent > 100)
                            ProgressPercent = 100;

                        if (NotifyProgress != null)
                        {
                            NotifyProgressEventArgs ee = new NotifyProgressEventArgs(ref szPrintInfo, ProgressPercent);
                            OnNotifyProgress(ee);
                        }

                        Core.LlPrintSetBoxText(szPrintInfo, ProgressPercent);

                        // LlPrintFields
                        PageFull = (Core.LlPrintFields() == -998);

                        if (!ReprintRow)
                        {
                            try
                            {
                                // A chart row failure is ignored, so charts cannot stop table
                                // printing.
                                if (UseChartFields)
                                    Core.LlPrintDeclareChartRow(LlDeclareChartRow.ForObjects);
                            }
                            catch
                            {
                            }
                        }

                        if (PageFull)
                        {
                            ReprintRow = true;
                            PageFull = false;
                            break;
                        }
                        else
                            ReprintRow = false;

                        // When the handler asks for a reset and more records follow, the table is
                        // closed, the project state reset, new variables defined and LlPrint
                        // repeated until it succeeds.
                        if (resetProjectState && !IsLastRecord)
                        {
                            while (Core.LlPrintFieldsEnd() == -998)
                            {
                            }
                            Core.LlPrintResetProjectState();
                            e = new DefineElementsEventArgs(userData, false, ProgressPercent, IsLastRecord, false);
                            if (IsAutoDefineMode)
                                OnAutoDefineVariables(e);
                            else
                                OnDefineVariables(e);


                            while (!Core.LlPrint())
                            {
                            }

                            resetProjectState = false;
                        }
                    }
                }

                // LlPrintFieldsEnd is called again for as long as it returns -998, so the table
                // footer has finished before LlPrintEnd.
                while (Core.LlPrintFieldsEnd() == -998)
                {
                }
            }

            Core.LlPrintEnd();

            if (PreviewMode)
            {
                Core.LlPreviewDisplay(PreviewFilename, tempPath, windowHandle);
                // The preview files are deleted right after the preview window closes.
                Core.LlPreviewDeleteFiles(PreviewFilename, tempPath);
            }

            if (printMode == LlPrintMode.PreviewControl)
            {
                if (PreviewControl == null)
                    IncrementalPreview = oldIncrementalPreview;

                // The preview control file uses the project name with the ".ll" extension, moved
                // into tempPath when one is given. Example: c:\work\orders.lst with tempPath
                // c:\tmp gives c:\tmp\orders.ll.
                string absoluteFileName = Path.ChangeExtension(projectFile, ".ll");
                if (tempPath != string.Empty)
                {
                    string Filename = Path.GetFileName(absoluteFileName);
                    absoluteFileName = Path.Combine(tempPath, Filename);
                }
                if (PreviewControl != null)
                {
                    if (PreviewControl is System.Windows.Forms.PrintPreviewControl)
                    {
                        System.Windows.Forms.PrintPreviewControl pc = PreviewControl as System.Windows.Forms.PrintPreviewControl;
                        pc.Document = new ListLabelDocument(new evrilix.ListLabel13.PreviewFile(absoluteFileName, true));
                    }
                    if (PreviewControl is System.Windows.Forms.PrintPreviewDialog)
                    {
                        System.Windows.Forms.PrintPreviewDialog pc = PreviewControl as System.Windows.Forms.PrintPreviewDialog;
                        pc.Document = new ListLabelDocument(new evrilix.ListLabel13.PreviewFile(absoluteFileName, true));
                    }
                    if (PreviewControl is ListLabelDocument)
                    {
                        ListLabelDocument pc = PreviewControl as ListLabelDocument;
                        pc.PreviewFile = new evrilix.ListLabel13.PreviewFile(absoluteFileName, true);
                    }
                    if (PreviewControl is ListLabelPreviewControl)
                    {
                        ListLabelPreviewControl pc = PreviewControl as ListLabelPreviewControl;
                        pc.FileName = absoluteFileName;
                    }
                }
            }
        }

        /// <summary>
        /// Evaluates a formula.
        /// Before calling this method, you need to declare all fields and variables you are about to use in your expression.
        /// </summary>
        /// <param name="expression">The expression you want to evaluate.</param>
        /// <param name="includeFields">TRUE if fields should be present in the expression.</param>
        public object EvaluateExpression(string expression, bool includeFields)
        {
            // A handle of 0 means the parse failed. The handle is freed only after a successful
            // evaluation.
            int ExpressionHandle = Core.LlExprParse(expression, includeFields);

            if (ExpressionHandle != 0)
            {
                object val = Core.LlExprEvaluateVar(ExpressionHandle);

                Core.LlExprFree(ExpressionHandle);

                return val;
            }

            // The engine's parse error text is included in the exception.
            throw new LL_Expression_Exception(string.Format("Expression invalid: \"{0}\"", Core.LlExprError()));
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Personal license information.
        /// </summary>
        [LlCategory(CategoryConfigurations)]
        [Browsable(true)]
        [DefaultValue("")]
        [Description("Sets your personal license information. Important: Has to be set before redistribution.")]
        public string LicensingInfo
        {
            get { return m_sLicensingInfo; }
            set
            {
                // The value is written to the engine first and then cached, so a failing set
                // leaves the cached value unchanged.
                Core.LlSetOptionString(LlOptionString.LicensingInfo, value);
                m_sLicensingInfo = value;
            }
        }

        /// <summary>
        /// The user password for encryption of project and layout files
        /// </summary>
        [LlCategory(CategoryConfigurations)]
        [Browsable(true)]
        [DefaultValue("")]
        [Description("Sets a password for encryption of the project files")]
        public string ProjectPassword
        {
            get { return m_sProjectPassword; }
            set
            {
                Core.LlSetOptionString(LlOptionString.ProjectPassword, value);
                m_sProjectPassword = value;
            }
        }

        /// <summary>
        /// Allows the access and addition of field variables. Use field variables to transfer data from your application to the report.
        /// </summary>
        [Description("Access and add fields")]
        [Browsable(false)]
        public FieldCollection Fields
        {
            get { return m_Fields; }
        }

        /// <summary>
        /// Allows the access and addition of variables. Use text and numeric variables to transfer data from your application to the report.
        /// </summary>
        [Description("Access and add variables")]
        [Browsable(false)]
        public VariableCollection Variables
        {
            get { return m_Variables; }
        }

        /// <summary>
        /// Allows the access and addition of chart fields. Chart fields are only used in a chart project set up for chart with table printing.
        /// </summary>
        [Browsable(false)]
        [Description("Access and add chart fields")]
        public ChartFieldCollection ChartFields
        {
            get { return m_ChartFields; }
        }

        /// <summary>
        /// Language which is used for the List &amp; Label user interface.
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(LlLanguage.Default)]
        [Description("Sets the language for the configuration dialogs.")]
        [Localizable(true)]
        public LlLanguage Language
        {
            get { return m_Language; }
            set
            {
                // A culture given at construction is kept until a different language is set.
                if (value != m_Language)
                    m_Culture = null;
                m_Language = value;
                // A handle of -1 means no job is open yet. Only an open job has to be closed and
                // have its settings restored.
                bool reopenJobNeeded = (Core.Handle != -1);
                // get the current settings and backup them first
                String oldLicensing = LicensingInfo;
                String oldPassword = ProjectPassword;
                bool oldHelpAvailable = HelpAvailable;
                bool oldAutoMultipage = AutoMultipage;
                bool oldSpaceOptimization = SpaceOptimization;
                bool oldVarsCaseSensitive = VarsCaseSensitive;
                bool oldXlatVarNames = XlatVarNames;
                bool oldNoPrintJobSupervision = NoPrintJobSupervision;
                bool oldCreateInfo = CreateInfo;
                bool oldAddVarsToFields = AddVarsToFields;
                bool oldConvertCRLF = ConvertCRLF;
                bool oldDelayTableHeader = DelayTableHeader;
                int oldEMFResolution = EMFResolution;
                bool oldMultipleTableLines = MultipleTableLines;
                LlNewExpressions oldNewExpressions = NewExpressions;
                bool oldNoNoTableCheck = NoNoTableCheck;
                bool oldNoParameterCheck = NoParameterCheck;
                bool oldOfnDialogExplorer = OfnDialogExplorer;
                bool oldSortVariables = SortVariables;
                LlStorageSystem oldStorageSystem = StorageSystem;
                bool oldSupportPageBreak = SupportPageBreak;
                LlTableColoring oldTableColoring = TableColoring;
                bool oldUseBarcodeSizes = UseBarcodeSizes;
                bool oldUseHostprinter = UseHostprinter;
                bool oldInterCharSpacing = InterCharSpacing;
                bool oldIncludeFontDescent = IncludeFontDescent;
                bool oldUseChartFields = UseChartFields;
                bool oldEnableCallbacks = EnableCallbacks;
                LlDialog3DText oldDialog3DText = Dialog3DText;
                bool oldCompressStorage = CompressStorage;
                int oldPreviewZoom = PreviewZoom;
                bool oldIncrementalPreview = IncrementalPreview;
                LlTabStop oldTabStops = TabStops;
                LlDialogBitmapButton oldDialogButtons = DialogButtons;
                LlDialogFrame oldDialogFrame = DialogFrame;
                LlDialogMode oldDialogMode = DialogMode;

                if (reopenJobNeeded)
                {
                    if (m_EnableCallbacks)
                        Core.LlSetNotificationCallback(null);

                    Core.LlJobClose();
                }

                // The maximum RTF version is set between closing and reopening the job. This is
                // why setting MaxRTFVersion reassigns Language.
                Core.LlSetOption(LlOption.MaxRtfVersion, m_MaxRTFVersion);

                if (m_Culture != null)
                    Core.LlJobOpenLCID(m_Culture.LCID);
                else
                    Core.LlJobOpen((int)Language);

                // Restoring goes through the public setters, so each value is written to the newly
                // opened job.
                if (reopenJobNeeded)
                {
                    // immediate restoring of previous settings
                    LicensingInfo = oldLicensing;
                    ProjectPassword = oldPassword;
                    HelpAvailable = oldHelpAvailable;
                    AutoMultipage = oldAutoMultipage;
                    SpaceOptimization = oldSpaceOptimization;
                    VarsCaseSensitive = oldVarsCaseSensitive;
                    XlatVarNames = oldXlatVarNames;
                    CreateInfo = oldCreateInfo;
                    AddVarsToFields = oldAddVarsToFields;
                    ConvertCRLF = oldConvertCRLF;
                    DelayTableHeader = oldDelayTableHeader;
                    EMFResolution = oldEMFResolution;
                    MultipleTableLines = oldMultipleTableLines;
                    NewExpressions = oldNewExpressions;
                    NoNoTableCheck = oldNoNoTableCheck;
                    NoParameterCheck = oldNoParameterCheck;
                    OfnDialogExplorer = oldOfnDialogExplorer;
                    SortVariables = oldSortVariables;
                    StorageSystem = oldStorageSystem;
                    SupportPageBreak = oldSupportPageBreak;
                    TableColoring = oldTableColoring;
                    UseBarcodeSizes = oldUseBarcodeSizes;
                    UseHostprinter = oldUseHostprinter;
                    InterCharSpacing = oldInterCharSpacing;
                    IncludeFontDescent = oldIncludeFontDescent;
                    UseChartFields = oldUseChartFields;
                    EnableCallbacks = oldEnableCallbacks;
                    Dialog3DText = oldDialog3DText;
                    CompressStorage = oldCompressStorage;
                    PreviewZoom = oldPreviewZoom;
                    TabStops = oldTabStops;
                    DialogButtons = oldDialogButtons;
                    DialogFrame = oldDialogFrame;
                    DialogMode = oldDialogMode;
                    NoPrintJobSupervision = oldNoPrintJobSupervision;
                    IncrementalPreview = oldIncrementalPreview;
                }

                UpdateDlgboxMode();
                Core.LlSetDebug(m_Debug);

                // The callback is re-registered after the reopen. If m_cb is missing it is
                // recreated, so the delegate passed to native code stays referenced by this
                // object.
                if (m_EnableCallbacks)
                {
                    if (m_cb == null)
                        m_cb = GeneralLlCallback;
                    Core.LlSetNotificationCallback(m_cb);
                    Core.LlSetOption(LlOption.CallbackMask, int.MaxValue);
                }
            }
        }

        /// <summary>
        /// Allows to disable the List &amp; Label callbacks for performance purposes.
        /// </summary>
        [LlCategory(CategoryConfigurations)]
        [DefaultValue(true)]
        [Description("Allows to disable the List & Label callbacks/ events for performance purposes.")]
        public bool EnableCallbacks
        {
            get { return m_EnableCallbacks; }
            set { m_EnableCallbacks = value; }
        }

        /// <summary>
        /// Sets the debug mode. You may link multiple options, e.g. <c>lDebug = LlDebug.Enabled|LlDebug.LogToFile</c>.
        /// </summary>
        [DefaultValue(LlDebug.Disabled)]
        [LlCategory(CategoryConfigurations)]
        [Description("Sets the debug mode. You may link multiple options like \"LlDebug.Enabled | LlDebug.LogToFile\".")]
        public LlDebug Debug
        {
            get { return m_Debug; }
            set
            {
                Core.LlSetDebug(value);
                m_Debug = value;
            }
        }

        /// <summary>
        /// Sets the path for the logfile if logging to file is enabled.
        /// </summary>
        [LlCategory(CategoryConfigurations)]
        [Browsable(false)]
        [Description("Sets the log file's path if log to file is enabled (Debug = LlDebug.Enabled | LlDebug.LogToFile.")]
        public String DebugLogFilePath
        {
            get
            {
                // Any failure to read the option yields null instead of throwing.
                try { return Core.LlGetOptionString(LlOptionString.LogFilePath); }
                catch { return null; }
            }

            set
            {
                // Null is stored as an empty path.
                String sLogFile = (value != null) ? value : string.Empty;
                Core.LlSetOptionString(LlOptionString.LogFilePath, sLogFile);
            }
        }

        /// <summary>
        /// Determines whether button texts are displayed in 3D-style or not.
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(LlDialog3DText.Texts_2D)]
        [Description("Determines whether button texts are displayed in 3D-style or not.")]
        public LlDialog3DText Dialog3DText
        {
            get { return m_Dialog3DText; }
            set
            {
                m_Dialog3DText = value;
                UpdateDlgboxMode();
            }
        }

        /// <summary>
        /// Determines whether the buttons in List &amp; Label dialogs are with or without bitmaps.
        /// </summary>
        [Description("Determines whether button are displayed with bitmaps or not.")]
        [DefaultValue(LlDialogBitmapButton.Without_Bitmaps)]
        [LlCategory(CategoryDesigner)]
        public LlDialogBitmapButton DialogButtons
        {
            get { return m_DialogButtons; }
            set
            {
                m_DialogButtons = value;
                UpdateDlgboxMode();
            }
        }

        /// <summary>
        /// Sets different frame styles for List &amp; Label dialogs.
        /// </summary>
        [Description("Sets different frame styles for List & Label dialogs.")]
        [LlCategory(CategoryDesigner)]
        [DefaultValue(LlDialogFrame.Standard)]
        public LlDialogFrame DialogFrame
        {
            get { return m_DialogFrame; }
            set
            {
                m_DialogFrame = value;
                UpdateDlgboxMode();
            }
        }

        /// <summary>
        /// Sets different dialog styles.
        /// </summary>
        [DefaultValue(LlDialogMode.Office2003)]
        [LlCategory(CategoryDesigner)]
        [Description(" Sets the dialog box style for List & Label.")]
        public LlDialogMode DialogMode
        {
            get { return m_DialogMode; }
            set
            {
                m_DialogMode = value;
                UpdateDlgboxMode();
            }
        }

        /// <summary>
        /// If TRUE, variables are also displayed in field select dialogs.
        /// </summary>
        [DefaultValue(false)]
        [Description("If true, variables are also displayed in field select dialogs.")]
        [LlCategory(CategoryDesigner)]
        public Boolean AddVarsToFields
        {
            get { return Core.LlGetOption(LlOption.AddVarsToFields) == 1; }
            set { Core.LlSetOption(LlOption.AddVarsToFields, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// Page breaks are handled automatically by List &amp; Label.
        /// The user is still informed about page breaks by the progress box.
        /// </summary>
        [LlCategory(CategoryPrint)]
        [Description("Page breaks are handled automatically by List & Label. The user is still informed about page breaks.")]
        [DefaultValue(true)]
        public Boolean AutoMultipage
        {
            get { return (Core.LlGetOption(LlOption.AutoMultiPage) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.AutoMultiPage, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// If TRUE, the preview file is compressed for faster loading via internet.
        /// </summary>
        [LlCategory(CategoryPreview)]
        [DefaultValue(false)]
        [Description("The preview files are stored in a compressed format.")]
        public Boolean CompressStorage
        {
            // Only the low byte is checked, and the setter writes -1 for true, so any nonzero low
            // byte reads as true.
            get { return (Core.LlGetOption(LlOption.CompressStorage) & 0xff) == 0 ? false : true; }
            set { Core.LlSetOption(LlOption.CompressStorage, value ? -1 : 0); }
        }

        /// <summary>
        /// If TRUE, CR-LF combinations in field and variable contents are changed to LF.
        /// This setting prevents doubled line feeds.
        /// </summary>
        [LlCategory(CategoryPrint)]
        [DefaultValue(false)]
        [Description("CR-LF combinations in field and variable contents are changed to LF. This setting prevents doubled line feeds.")]
        public Boolean ConvertCRLF
        {
            get { return (Core.LlGetOption(LlOption.ConvertCRLF) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.ConvertCRLF, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// If TRUE, informations about the creation are being added to the project file.
        /// This information contains e.g. the date and List &amp; Label DLL version info.
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(true)]
        [Description("If this property is set to TRUE, informations about the creation are being added to the project file. This information contains e.g. the date and List & Label DLL version info.")]
        public Boolean CreateInfo
        {
            get { return (Core.LlGetOption(LlOption.SetCreationInfo) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.SetCreationInfo, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// If TRUE the table header is only printed if data will be supplied to the table.
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(true)]
        [Description("If this property is set to TRUE the header of a table will only be printed if data for the table is supplied.")]
        public Boolean DelayTableHeader
        {
            get { return (Core.LlGetOption(LlOption.DelayTableHeader) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.DelayTableHeader, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// Sets the resolution for the temporary metafile, which is created during print to preview, printer or file.
        /// </summary>
        /// <returns>0 = Default, 1 = Undersampling, 2 = Oversampling.</returns>
        [LlCategory(CategoryPrint)]
        [DefaultValue(0)]
        [Description("Sets the resolution for the temporary metafile, which is created during print to preview, printer or file, to 1/n mm.")]
        public int EMFResolution
        {
            get { return Core.LlGetOption(LlOption.EmfResolution); }
            set { Core.LlSetOption(LlOption.EmfResolution, value); }
        }

        /// <summary>
        /// The character code of the character that is used to divide an expression in multiple lines in the expression wizard. This value might have to be set when using List &amp; Label in foreign languages or character sets.
        /// </summary>
        [LlCategory(CategoryRepres)]
        [Description("Sets the code of the character that is used to divide an expression in multiple lines in the expression wizard. This value might have to be set when using List & Label in foreign languages or character sets.")]
        [DefaultValue(164)]
        public int ExpressionSeparator
        {
            get { return Core.LlGetOption(LlOption.ExpressionSeparatorRepresentationCode); }
            set { Core.LlSetOption(LlOption.ExpressionSeparatorRepresentationCode, value); }
        }

        /// <summary>
        /// If TRUE, help buttons are shown.
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [Description("Determines whether to show help buttons or not.")]
        [DefaultValue(true)]
        public Boolean HelpAvailable
        {
            get { return (Core.LlGetOption(LlOption.HelpAvailable) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.HelpAvailable, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// When using fonts with extreme descent the descent is added to the line height.
        /// </summary>
        [LlCategory(CategoryPrint)]
        [Description("When using fonts with extreme descent the descent is added to the line height.")]
        [DefaultValue(true)]
        public Boolean IncludeFontDescent
        {
            get { return (Core.LlGetOption(LlOption.IncludeFontDescent) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.IncludeFontDescent, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// When using justified text the spacing between the individual characters can be varied.
        /// This yields a more harmonic justification.
        /// </summary>
        [LlCategory(CategoryPrint)]
        [Description("When using justified text the spacing between the individual characters can be varied. This yields a more harmonic justification.")]
        [DefaultValue(false)]
        public Boolean InterCharSpacing
        {
            get { return (Core.LlGetOption(LlOption.InterCharSpacing) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.InterCharSpacing, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// The character code character that represents a 'line break lock' in the designer. This value might have to be set when using List &amp; Label in foreign languages or character sets.
        /// </summary>
        [DefaultValue(3)]
        [LlCategory(CategoryRepres)]
        [Description("Character code of the character that represents a 'line break lock' in the designer. This value might have to be set when using List & Label in foreign languages or character sets.")]
        public int LockNextChar
        {
            get { return Core.LlGetOption(LlOption.LockNextCharRepresentationCode); }
            set { Core.LlSetOption(LlOption.LockNextCharRepresentationCode, value); }
        }

        /// <summary>
        /// List &amp; Label uses the Windows RTF control. As there are different versions of this control, List &amp; Label has to know which version to use. With this property you provide the maximum version number for List &amp; Label to use. (Example: HEX0100 = Version 1.0, HEX0200 = Version 2.0).
        /// </summary>
        [Description("List & Label uses the Windows RTF control. As there are different versions of this control, List & Label has to know which version to use. With this property you provide the maximum version number for List & Label to use.\nHEX0100: Version 1.0\nHEX0200: Version 2.0\n")]
        [LlCategory(CategoryPrint)]
        [DefaultValue(0x0401)]
        public Int32 MaxRTFVersion
        {
            get { return m_MaxRTFVersion; }
            set
            {
                m_MaxRTFVersion = value;
                // Assigning Language to itself closes and reopens the job, which is how the new
                // RTF limit reaches the engine.
                Language = Language;  // reset everything
            }
        }

        /// <summary>
        /// Sets the smallest length unit used by List &amp; Label.
        /// </summary>
        [LlCategory(CategoryPrint)]
        [Description("Sets the smallest length unit used by List & Label.")]
        [DefaultValue(LlUnits.SysDefault)]
        public LlUnits Unit
        {
            get { return (LlUnits)(Core.LlGetOption(LlOption.Units)); }
            set { Core.LlSetOption(LlOption.Units, (int)value); }
        }

        /// <summary>
        /// If TRUE tables can contain multiple line definitions.
        /// </summary>
        [Description("Determines whether tables can contain multiple line definitions or not.")]
        [LlCategory(CategoryDesigner)]
        [DefaultValue(true)]
        public bool MultipleTableLines
        {
            get { return Core.LlGetOption(LlOption.MultipleTableLines) == 1; }
            set { Core.LlSetOption(LlOption.MultipleTableLines, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// Defines the expression mode used.
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(LlNewExpressions.Formula)]
        [Description("Determines the used expression mode.")]
        public LlNewExpressions NewExpressions
        {
            get { return (LlNewExpressions)(Core.LlGetOption(LlOption.NewExpressions)); }
            set { Core.LlSetOption(LlOption.NewExpressions, (int)value); }
        }

        /// <summary>
        /// If TRUE, no check is made if some data has been defined for a table. Default is FALSE, which means all tables containing no data are suppressed.
        /// </summary>
        [LlCategory(CategoryPrint)]
        [Description("If a LlProject.List typed project is loaded, List & Label usually checks for a table and returns an error if there is none. If this option is set to TRUE, the check is ommited.")]
        [DefaultValue(false)]
        public bool NoNoTableCheck
        {
            get { return Core.LlGetOption(LlOption.NoNoTableCheck) == 1; }
            set { Core.LlSetOption(LlOption.NoNoTableCheck, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// List &amp; Label checks all function parameters for validity by default.
        /// Set this property to TRUE to switch off this check for improved performance.
        /// </summary>
        [LlCategory(CategoryPrint)]
        [Description("List & Label usually checks all function parameters for validity. You may switch off this check by setting this property to TRUE. This can  provide a higher printing speed.")]
        [DefaultValue(false)]
        public bool NoParameterCheck
        {
            get { return Core.LlGetOption(LlOption.NoParameterCheck) == 1; }
            set { Core.LlSetOption(LlOption.NoParameterCheck, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// If TRUE, explorer style shell dialogs are used.
        /// </summary>
        [DefaultValue(true)]
        [LlCategory(CategoryDesigner)]
        [Description("Explorer style shell dialogs are used.")]
        public Boolean OfnDialogExplorer
        {
            get { return (Core.LlGetOption(LlOption.OpenFileDialog_Explorer) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.OpenFileDialog_Explorer, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// This option is used to select the representation character for the 'phantom space'. A 'phantom space' is used to mark the position in a word where a line break may occur. This value might have to be set when using List &amp; Label in foreign languages or character sets.
        /// </summary>
        [LlCategory(CategoryRepres)]
        [DefaultValue(2)]
        [Description("This option is used to select the representation character for the 'phantom space'. A 'phantom space' is used to mark the position in a word where a line break may occur. This value might have to be set when using List & Label in foreign languages or character sets.")]
        public int PhantomSpace
        {
            get { return Core.LlGetOption(LlOption.PhantomspaceRepresentationCode); }
            set { Core.LlSetOption(LlOption.PhantomspaceRepresentationCode, value); }
        }

        /// <summary>
        /// The dimension and position of the window at the last call of the preview.
        /// </summary>
        [DefaultValue(typeof(Rectangle), "-1,-1,1,1")]
        [Description("The dimension and position of the window at the last call of the preview.")]
        [LlCategory(CategoryPreview)]
        public Rectangle PreviewRectangle
        {
            get
            {
                int nLeft = Core.LlGetOption(LlOption.Preview_RectLeft);
                int nTop = Core.LlGetOption(LlOption.Preview_RectTop);
                int nWidth = Core.LlGetOption(LlOption.Preview_RectWidth);
                int nHeight = Core.LlGetOption(LlOption.Preview_RectHeight);
                return new Rectangle(nLeft, nTop, nWidth, nHeight);
            }
            set
            {
                Core.LlSetOption(LlOption.Preview_RectLeft, value.Left);
                Core.LlSetOption(LlOption.Preview_RectTop, value.Top);
                Core.LlSetOption(LlOption.Preview_RectWidth, value.Width);
                Core.LlSetOption(LlOption.Preview_RectHeight, value.Height);
            }
        }

        /// <summary>
        /// The PreviewZoom percentage.
        /// </summary>
        [LlCategory(CategoryPreview)]
        [Description("Initial real data preview zoom factor in percents.")]
        [DefaultValue(100)]
        public int PreviewZoom
        {
            get { return Core.LlGetOption(LlOption.Preview_Zoom_Percent); }
            set { Core.LlSetOption(LlOption.Preview_Zoom_Percent, value); }
        }

        /// <summary>
        /// If TRUE, Fields and Variables are ordered alphabetically in the selection dialogs.
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(true)]
        [Description("Fields and variables are ordered alphabetically in the selection dialogs.")]
        public Boolean SortVariables
        {
            get { return (Core.LlGetOption(LlOption.SortVariables) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.SortVariables, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// If TRUE, multiple blanks in text are optimized.
        /// The property affects only texts created afterwards.
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(true)]
        [Description("If set to TRUE, multiple blanks in text are optimized. The property affects only texts created afterwards.")]
        public Boolean SpaceOptimization
        {
            get { return (Core.LlGetOption(LlOption.SpaceOptimization) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.SpaceOptimization, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// Determines whether the uses the old (multiple files) or new (single file) method to store data for preview.
        /// </summary>
        [LlCategory(CategoryPreview)]
        [Description("Determines whether the uses the old (multiple files) or new (single file) method to store data for preview.")]
        [DefaultValue(LlStorageSystem.SingleFile)]
        public LlStorageSystem StorageSystem
        {
            get { return (LlStorageSystem)(Core.LlGetOption(LlOption.StorageSystem)); }
            set { Core.LlSetOption(LlOption.StorageSystem, (int)value); }
        }

        /// <summary>
        /// If TRUE 'page break' check box is shown and can be checked by the user.
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(true)]
        [Description("Determines whether the 'page break' check box is shown and can be checked by the user.")]
        public Boolean SupportPageBreak
        {
            get { return (Core.LlGetOption(LlOption.SupportPagebreak) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.SupportPagebreak, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// This property sets the table coloring mode.
        /// </summary>
        [LlCategory(CategoryPrint)]
        [Description("This property sets the table coloring mode.")]
        [DefaultValue(LlTableColoring.ListLabel)]
        public LlTableColoring TableColoring
        {
            get { return (LlTableColoring)(Core.LlGetOption(LlOption.TableColoring)); }
            set { Core.LlSetOption(LlOption.TableColoring, (int)value); }
        }

        /// <summary>
        /// The character representing the tab.
        /// </summary>
        [LlCategory(CategoryRepres)]
        [DefaultValue(247)]
        [Description("This property sets the char representing the tab.")]
        public int Tab
        {
            get { return Core.LlGetOption(LlOption.TabRepresentationCode); }
            set { Core.LlSetOption(LlOption.TabRepresentationCode, value); }
        }

        /// <summary>
        /// Determines what to do with tabulators -- replace them with cartridge return, delete them or keep character
        /// unchanged.</summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(LlTabStop.Delete)]
        [Description("Determines what to do with tabulators.")]
        public LlTabStop TabStops
        {
            get { return (LlTabStop)(Core.LlGetOption(LlOption.TabStops)); }
            set { Core.LlSetOption(LlOption.TabStops, (int)value); }
        }

        /// <summary>
        /// The character code of the character that is used to embrace text saved in the project. Thus this character may not occur in the normal text.This value might have to be set when using List &amp; Label in foreign languages or character sets.
        /// </summary>
        [LlCategory(CategoryRepres)]
        [Description("Sets the code of the character that is used to embrace text saved in the project file. Thus this character may not occur in the normal text.This value might have to be set when using List & Label in foreign languages or character sets.")]
        [DefaultValue(1)]
        public int TextQuote
        {
            get { return Core.LlGetOption(LlOption.TextquoteRepresentationCode); }
            set { Core.LlSetOption(LlOption.TextquoteRepresentationCode, value); }
        }

        /// <summary>
        /// If TRUE the sizes of the barcode bars are printed according to the respective standard.
        /// </summary>
        [Description("If this Proberty is set to TRUE, the sizes of the barcode bars are printed according to the respective standard.")]
        [LlCategory(CategoryDesigner)]
        [DefaultValue(false)]
        public bool UseBarcodeSizes
        {
            get { return Core.LlGetOption(LlOption.UseBarcodeSizes) == 1; }
            set { Core.LlSetOption(LlOption.UseBarcodeSizes, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// If TRUE the data is supplied to charting objects via the Chart-API, otherwise chart objects and table objects are sharing the
        /// same data.
        /// </summary>
        [Description("If this Property is set to TRUE, the data is supplied to charting objects via the Chart-API. If set to NO, chart objects and table objects are sharing the same data.")]
        [DefaultValue(false)]
        [LlCategory(CategoryDesigner)]
        public bool UseChartFields
        {
            get { return Core.LlGetOption(LlOption.UseChartFields) == 1; }
            set { Core.LlSetOption(LlOption.UseChartFields, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// This option enables the host application to offer its own printer DC and override the List &amp; Label printing managment in this way. If this option is set to TRUE, the Hostprinter event is triggered.
        /// </summary>
        [DefaultValue(false)]
        [Description("Enables the host application to offer its own printer DC and override the List & Label printing managment in this way. If this option is set to TRUE, the Hostprinter event is triggered.")]
        [LlCategory(CategoryPrint)]
        public bool UseHostprinter
        {
            get { return Core.LlGetOption(LlOption.UseHostprinter) == 1; }
            set { Core.LlSetOption(LlOption.UseHostprinter, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// If TRUE, variable and field names are treated case sensitive.
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(false)]
        [Description("If set to TRUE, variable and field names are treated case sensitive.")]
        public Boolean VarsCaseSensitive
        {
            get { return (Core.LlGetOption(LlOption.VarsCaseSensitive) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.VarsCaseSensitive, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// If TRUE, symbol-characters in variable- and fieldnames are transformed automatically to underscores "_".
        /// </summary>
        [LlCategory(CategoryDesigner)]
        [DefaultValue(true)]
        [Description("Symbol-characters in variable- and fieldnames are transformed automatically to underscores \"_\".")]
        public Boolean XlatVarNames
        {
            get { return (Core.LlGetOption(LlOption.XlatVarnames) == 1) ? true : false; }
            set { Core.LlSetOption(LlOption.XlatVarnames, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// If TRUE, the print job watchdog is deactivated. The watchdog controls spooler settings for resource conservation and 
        /// prevents the system from getting bogged down by print out errors.
        /// </summary>
        [LlCategory(CategoryPrint)]
        [DefaultValue(false)]
        [Description("Suppress spooler supervision for print out.")]
        public bool NoPrintJobSupervision
        {
            get { return Core.LlGetOption(LlOption.NoPrintJobSupervision) == 1; }
            set { Core.LlSetOption(LlOption.NoPrintJobSupervision, Convert.ToInt32(value)); }
        }

        /// <summary>
        /// Enables the advanced data binding mode. Set to false to use the legacy data binding mode.
        /// </summary>
        [LlCategory(CategoryData)]
        [DefaultValue(true)]
        [Description("Can be used to enable the legacy databinding mode. Compatibility option only.")]
        [Browsable(false)]
        public bool AdvancedDataBinding
        {
            get { return m_bAdvancedDataBinding; }
            set { m_bAdvancedDataBinding = value; }
        }
        /// <summary>
        /// Used in silent export mode to set export options. Contains export.File, export.Path and export.Target
        /// </summary>
        [LlCategory(CategoryData)]
        [Browsable(false)]
        [Description("Export options hashtable.")]
        public ListLabelExportOptions ExportOptions
        {
            get { return m_ExportOptions; }
        }

        [LlCategory(CategoryDesigner)]
        [DefaultValue(true)]
        [Description("If set to True, a preview will be displayed as soon as the first page is printed.")]
        public Boolean IncrementalPreview
        {
            get { return (Core.LlGetOption(LlOption.IncrementalPreview) == 1) ? true : false; }
            set
            {
                Core.LlSetOption(LlOption.IncrementalPreview, Convert.ToInt32(value));
                // Toggling incremental preview attaches or detaches a ListLabelPreviewControl
                // right away.
                if (PreviewControl != null && PreviewControl is ListLabelPreviewControl)
                {
                    ListLabelPreviewControl previewControl = PreviewControl as ListLabelPreviewControl;
                    if (value)
                        previewControl.Attach(this);
                    else
                        previewControl.Detach();
                }
            }
        }

        [Description("Set the ListLabelDocument control.")]
        [Editor(typeof(PreviewControlEditor), typeof(UITypeEditor))]
        [LlCategory(CategoryPrint)]
        public object PreviewControl
        {
            get { return m_PreviewControl; }
            set
            {
                // The old control is detached before it is replaced, and only when incremental
                // preview has it attached.
                if (m_PreviewControl != null && IncrementalPreview && m_PreviewControl is ListLabelPreviewControl)
                {
                    ListLabelPreviewControl previewControl = m_PreviewControl as ListLabelPreviewControl;
                    previewControl.Detach();
                }
                m_PreviewControl = value;
                if (IncrementalPreview && value is ListLabelPreviewControl)
                {
                    ListLabelPreviewControl previewControl = value as ListLabelPreviewControl;
                    previewControl.Attach(this);
                }
            }
        }

        /// <summary>
        /// Allows to add custom designer funtions to the designer.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor(typeof(CollectionEditor), typeof(UITypeEditor))]
        [LlCategory(CategoryDesigner)]
        [Description("Allows to add custom designer funtions.")]
        public DesignerFunctionCollection DesignerFunctions
        {
            get { return m_DesignerFunctions; }
        }

        /// <summary>
        /// Allows to add custom designer objects to the designer.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor(typeof(CollectionEditor), typeof(UITypeEditor))]
        [LlCategory(CategoryDesigner)]
        [Description("Allows to add custom designer objects.")]
        public DesignerObjectCollection DesignerObjects
        {
            get { return m_DesignerObjects; }
        }

        /// <summary>
        /// Allows to add custom designer actions to the designer.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor(typeof(CollectionEditor), typeof(UITypeEditor))]
        [LlCategory(CategoryDesigner)]
        [Description("Allows to add custom designer actions.")]
        public DesignerActionCollection DesignerActions
        {
            get { return m_DesignerActions; }
        }

        /// <summary>
        /// Gives access to the designer workspace of this component.
        /// </summary>
        [Browsable(false)]
        public ListLabelDesignerWorkspace DesignerWorkspace
        {
            get
            {
                if (internalDesignerWorkspace == null)
                    internalDesignerWorkspace = new ListLabelDesignerWorkspace(this);
                return internalDesignerWorkspace;
            }
        }

        // properties hidden in designer

        /// <summary>
        /// Returns an object for a low level interface enclosing the wrapped core library from List &amp; Label.
        /// </summary>
        [Browsable(false)]
        [Description("Access to the internal List & Label core methods.")]
        public LlCore Core
        {
            // While the designer's print core exists, calls from any thread other than the
            // creating one, and calls made during its initialization, are routed to that second
            // core. The designer's own thread keeps using the main core.
            get {
                if (coreForDesignerPrint != null)
                {
                    // The thread check is what lets the print worker started by the designer talk
                    // to its own engine job while the designer still holds the main job.
                    if (DesignerCoreInitializing || GetCurrentThreadId() != CreatingThreadId)
                    {
                        return coreForDesignerPrint;
                    }
                }
                return m_Core; 
            }
        }

        /// <summary>
        /// Managed thread ids are compared with CreatingThreadId to route Core calls.
        /// </summary>
        internal int GetCurrentThreadId()
        {
            return Thread.CurrentThread.ManagedThreadId;
        }

        internal LlCore InternalCore(bool designerPrintCore)
        {
            if (designerPrintCore)
                return coreForDesignerPrint;
            else
                return m_Core;
        }

        /// <summary>
        /// Will be set automatically if a supported .Net databinding property is set. The <see cref="DataMember"/> property contains
        /// the name of the <see cref="DataTable"/> that will be bound. This is an advanced mode that analyzes the data and relations in order to provide a native
        /// method to link .Net datasources to List &amp; Label.
        /// </summary>
        [LlCategory(CategoryData)]
        [Description("The DataSet used for DataBinding.")]
        [AttributeProvider(typeof(IListSource))]
        [DefaultValue((string)null)]
        public object DataSource
        {
            get { return m_DataSource; }
            set { m_DataSource = value; }
        }

        /// <summary>
        /// Name of the <see cref="DataTable"/> used in the Datasource and which is the top node of a national table or the start for the national mail print. (Only supported with .Net datasources.) 
        /// </summary>
        [LlCategory(CategoryData)]
        [Description("The DataMember (TableName) used for DataBinding.")]
        [DefaultValue("")]
        [Editor(typeof(DataMemberEditor), typeof(UITypeEditor))]
        public string DataMember
        {
            get { return m_DataMember; }
            set { m_DataMember = value; }
        }

        /// <summary>
        /// Path and file name of the project file for data binding mode.
        /// </summary>
        [LlCategory(CategoryData)]
        [DefaultValue("")]
        [Description("Filename of the List & Label project file.")]
        [Editor(typeof(DesignerFileEditor), typeof(UITypeEditor))]
        public string AutoDesignerFile
        {
            get { return m_AutoDesignerFile; }
            set { m_AutoDesignerFile = value; }
        } 

        /// <summary>
        /// Destination for data binding mode.
        /// </summary>
        [LlCategory(CategoryData)]
        [Description("Sets the print destination for the databound mode.")]
        [DefaultValue(LlPrintMode.Preview)]
        public LlPrintMode AutoDestination
        {
            get { return m_AutoDestination; }
            set { m_AutoDestination = value; }
        }

        /// <summary>
        /// Caption for print options dialog in data binding mode.
        /// </summary>
        [LlCategory(CategoryData)]
        [Description("Sets the title for the printoptions dialog in databound mode.")]
        [DefaultValue("")]
        public string AutoDialogTitle
        {
            get { return m_AutoDialogTitle; }
            set { m_AutoDialogTitle = value; }
        }

        /// <summary>
        /// Type of print job box in data binding mode.
        /// </summary>
        [LlCategory(CategoryData)]
        [Description("Sets the progress box type for the databound mode.")]
        [DefaultValue(LlBoxType.StandardAbort)]
        public LlBoxType AutoBoxType
        {
            get { return m_AutoBoxType; }
            set { m_AutoBoxType = value; }
        }

        /// <summary>
        /// Indicates how a master/detail database should be printed. An extended explanation of the different modes is available in 
        /// <see cref="LlAutoMasterMode"/>.
        /// </summary>
        [LlCategory(CategoryData)]
        [DefaultValue(LlAutoMasterMode.AsFields)]
        [Description("Sets the \"mode\" for the Master/Detail - print.")]
        public LlAutoMasterMode AutoMasterMode
        {
            get { return m_AutoMasterMode; }
            set { m_AutoMasterMode = value; }
        }

        /// <summary>
        /// Combination of mandatory project type and optional flags in data binding mode.
        /// </summary>
        [LlCategory(CategoryData)]
        [Description("List & Label project type, for the databound mode.")]
        [DefaultValue(LlProject.List)]
        public LlProject AutoProjectType
        {
            get { return m_AutoProjectType; }
            set
            {
                m_AutoProjectType = value;
                // FileAlsoNew in the value sets AutoFileAlsoNew to true but never clears it. The
                // stored type keeps only Label, Card or List plus NoNameInTitle.
                if ((m_AutoProjectType & LlProject.FileAlsoNew) == LlProject.FileAlsoNew)
                {
                    AutoFileAlsoNew = true;
                }
                if ((m_AutoProjectType & (LlProject)0x0f) == LlProject.Label)
                    m_AutoProjectType = LlProject.Label;
                else if ((m_AutoProjectType & (LlProject)0x0f) == LlProject.Card)
                    m_AutoProjectType = LlProject.Card;
                else if ((m_AutoProjectType & (LlProject)0x0f) == LlProject.List)
                    m_AutoProjectType = LlProject.List;
                if ((value & LlProject.NoNameInTitle) == LlProject.NoNameInTitle)
                    m_AutoProjectType = m_AutoProjectType | LlProject.NoNameInTitle;
            }
        }

        /// <summary>
        /// Determines whether a limited dialog has to be used in data binding mode.
        /// </summary>
        [LlCategory(CategoryData)]
        [Description("Determines if it is allowed to create a new project file in databound mode.")]
        [DefaultValue(true)]
        public Boolean AutoFileAlsoNew
        {
            get { return m_AutoFileAlsoNew; }
            set { m_AutoFileAlsoNew = value; }
        }

        /// <summary>
        /// Indicates if the printoptions dialog should be used in data binding mode.
        /// </summary>
        [LlCategory(CategoryData)]
        [DefaultValue(true)]
        [Description("Determines if the the print-options dialog should be displayed in databound mode.")]
        public Boolean AutoShowPrintOptions
        {
            get { return m_AutoShowPrintOptions; }
            set { m_AutoShowPrintOptions = value; }
        }

        /// <summary>
        /// Indicates if a file select dialog should be used in data binding mode.
        /// </summary>
        [LlCategory(CategoryData)]
        [DefaultValue(true)]
        [Description("Determines if a file selection dialog should be displayed in databound mode.")]
        public Boolean AutoShowSelectFile
        {
            get { return m_AutoShowSelectFile; }
            set { m_AutoShowSelectFile = value; }
        }

        /// <summary>
        /// Not used in Visual Studio Add-On configuration - for compatibility reasons only
        /// </summary>
        [Browsable(false)]
        public string LastDesignerFile
        {
            get
            {
                string strSubKey = string.Format(@"Software\evrilix\CMBTLL\{0}", Process.GetCurrentProcess().ProcessName);
                Microsoft.Win32.RegistryKey subKeyValue = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSubKey);
                // Throws if the registry key or value is missing, since neither is checked for
                // null.
                return subKeyValue.GetValue("LastFile").ToString();
            }
        }

        #endregion

        #region Advanced data binding methods

        /// <summary>
        /// The equivalent to setting the <see cref="DataSource"/> and <see cref="DataMember"/> 
        /// properties in one step.
        /// </summary>
        public virtual void SetDataBinding(Object dataSource, string dataMember)
        {
            DataSource = dataSource;
            DataMember = dataMember;
        }

        /// <summary>
        /// Overload, no DataMember.
        /// </summary>
        public virtual void SetDataBinding(Object dataSource)
        {
            SetDataBinding(dataSource, "");
        }

        /// <summary>
        /// Used only for designer preview.
        /// </summary>
        protected virtual void DefineBoundData()
        {
            // Does nothing in design mode or without both a data member and a data source.
            if (!DesignMode && m_DataMember != null && m_DataMember.Length > 0 && m_DataSource != null)
            {
                int ProgressPercent = 0;  // Must be an Int32!!!
                bool IsLastRecord = false;

                InitDataBinding(DesignMode);

                ChartFields.Clear();
                Variables.Clear(); // clear the list

                DefineElementsEventArgs e;

                e = new DefineElementsEventArgs(0, true, ProgressPercent, IsLastRecord, false);
                OnAutoDefineVariables(e);
                Fields.Clear();

                e = new DefineElementsEventArgs(0, true, ProgressPercent, IsLastRecord, false);
                OnAutoDefineFields(e);
            }
        }

        /// <summary>
        /// Derived classes or hosting programs may override this method. Template for running the designer. 
        /// </summary>
        /// <param name="designerTitle">The title of the designer.</param>
        /// <param name="projectType">The type of the project (<see cref="LlProject"/>)</param>
        /// <param name="projectFile">File name for saving/loading the project; may be null</param>
        /// <param name="showFileSelect">Show a file select dialog, or not</param>
        protected virtual void AutoDesign(string designerTitle, LlProject projectType, string projectFile, Boolean showFileSelect)
        {
            Fields.Clear();
            Variables.Clear();

            object originalDataSource = null;
            string originalDataMember = null;

            try
            {
                // A BindingSource is unwrapped to its inner source and member for the duration of
                // the call. The originals are restored in finally.
                if (DataSource.GetType().Equals(typeof(BindingSource)))
                {
                    originalDataSource = DataSource;
                    originalDataMember = DataMember;
                    DataMember = (DataSource as BindingSource).DataMember;
                    DataSource = (DataSource as BindingSource).DataSource;
                }

                if (AdvancedDataBinding)
                {
                    if ((DataSource is DataSet) || (DataSource is DataViewManager))
                    {
                        // The relation-aware path is used only for list projects from a DataSet or
                        // DataViewManager with a master mode other than None.
                        if (VerifyProjectType(projectType, LlProject.List) && AutoMasterMode != LlAutoMasterMode.None)
                        {
                            AdvancedAutoDesign(designerTitle, projectType, projectFile, showFileSelect);
                            // LlDbAddTable(null) clears the declared tables after the advanced
                            // designer returns.
                            Core.LlDbAddTable(null);
                            return;
                        }
                    }
                }

                if (AdvancedDataBinding && DataSource.GetType().IsGenericType)
                {
                    // Generic enumerables are converted into a DataSet for the advanced path, and
                    // the original source is put back afterwards.
                    if ((DataSource.GetType().GetGenericTypeDefinition().Equals(typeof(List<>)) || DataSource is IEnumerable))
                    {
                        GenericListHelper helper = new GenericListHelper();
                        object oldSource = DataSource;
                        DataSet dataSet = helper.ReturnDatasetFromEnumInterface(DataSource as IEnumerable, DataSource.GetType().GetGenericArguments()[0], DataMember);
                        DataSource = dataSet;

                        AdvancedAutoDesign(designerTitle, projectType, projectFile, showFileSelect);
                        Core.LlDbAddTable(null);
                        DataSource = oldSource;
                        return;
                    }
                }

                // Auto-define mode sends SimpleDesign's define calls through the bound data
                // instead of the user events.
                IsAutoDefineMode = true;

                InitDataBinding(true);
                SimpleDesign(null, Core.GetActiveWindow(), designerTitle, projectType, projectFile, showFileSelect);
            }
            finally
            {
                if ((originalDataMember != null) && (originalDataSource != null))
                {
                    DataSource = originalDataSource;
                    DataMember = originalDataMember;
                }
                IsAutoDefineMode = false;
            }
        }

        /// <summary>
        /// Derived classes or hosting programs may override this method
        /// Template for running the designer. 
        /// </summary>
        /// <param name="projectFile">The filename of your project - usually stored in one of the possible 
        /// connection constants. One of the database connection constants will have to be used, but you are not 
        /// restricted to a single master table per project. Example: c:\work\orders.lst.</param> 
        /// <param name="showFileSelect">If TRUE - the user can select another project file.  This parameter refers to the MVCX_FileSelect parameter which is transferred to the MVCX DLL. This dialog is also used for choosing preview files.</param>
        /// <param name="printMode">Selects the mode: "<c>LL_PRINTMODE_DEFAULT</c>", "<c>LL_PRINTMODE_PRINT</c>" or "<c>LL_PRINTMODE_DESIGN</c>"</param>
        /// <param name="boxType">List &amp; Label provides the abort box to inform the user about the printing status. See <see cref="LlBoxType"/> for details.</param> 
        /// <param name="projectType">The type of the project you are about to print with this statement.</param>
        /// <param name="windowHandle">The owner window handle of the designer.</param>
        /// <param name="dialogTitle">Title of the designer window.</param>
        /// <param name="showPrintOptions">TRUE shows the dialog, default is TRUE</param>
        /// <param name="tempPath">Temporary path for preview files</param> 
        protected virtual void AutoPrint(LlProject projectType, string projectFile, bool showFileSelect, LlPrintMode printMode, LlBoxType boxType, IntPtr windowHandle, string dialogTitle, bool showPrintOptions, string tempPath)
        {
            object originalDataSource = null;
            string originalDataMember = null;

            try
            {
                IsAutoDefineMode = true;
                LlProject realProjectType = projectType;
                if (DataSource.GetType().Equals(typeof(BindingSource)))
                {
                    originalDataSource = DataSource;
                    originalDataMember = DataMember;
                    DataMember = (DataSource as BindingSource).DataMember;
                    DataSource = (DataSource as BindingSource).DataSource;
                }

                if (AdvancedDataBinding)
                {
                    if ((DataSource is DataSet) || (DataSource is DataViewManager))
                    {
                        if (VerifyProjectType(projectType, LlProject.List) && AutoMasterMode != LlAutoMasterMode.None)
                        {
                            AdvancedAutoPrint(projectFile, showFileSelect, printMode, boxType, windowHandle, dialogTitle, showPrintOptions, tempPath);
                            Core.LlDbAddTable(null);
                            return;
                        }
                    }
                }

                if (AdvancedDataBinding && DataSource.GetType().IsGenericType)
                {
                    if ((DataSource.GetType().GetGenericTypeDefinition().Equals(typeof(List<>)) || DataSource is IEnumerable))
                    {
                        GenericListHelper helper = new GenericListHelper();
                        object oldSource = DataSource;
                        DataSet dataSet = helper.ReturnDatasetFromEnumInterface(DataSource as IEnumerable, DataSource.GetType().GetGenericArguments()[0], DataMember);
                        DataSource = dataSet;

                        AdvancedAutoPrint(projectFile, showFileSelect, printMode, boxType, windowHandle, dialogTitle, showPrintOptions, tempPath);
                        Core.LlDbAddTable(null);
                        DataSource = oldSource;
                        return;
                    }
                }
                InitDataBinding(false);
                SimplePrint(null, realProjectType, projectFile, showFileSelect, printMode, boxType, windowHandle, dialogTitle, showPrintOptions, tempPath);
            }
            finally
            {
                if ((originalDataMember != null) && (originalDataSource != null))
                {
                    DataSource = originalDataSource;
                    DataMember = originalDataMember;
                }
                IsAutoDefineMode = false;
            }
        }

        /// <summary>
        /// Adds a schema placeholder with a default value that matches the type. Dates get the
        /// current time, booleans false, numbers 0 and all other types an empty string.
        /// </summary>
        public void DefineSchemaElement(string name, Type dataType, bool asFields)
        {
            object defaultValue;

            if (dataType == typeof(DateTime))
            {
                defaultValue = DateTime.Now;
            }
            else if (dataType == typeof(Boolean))
            {
                defaultValue = false;
            }
            else if (dataType == typeof(short) || dataType == typeof(int) ||
                     dataType == typeof(long) || dataType == typeof(float) ||
                     dataType == typeof(double) || dataType == typeof(decimal))
            {
                defaultValue = 0;
            }
            else
                defaultValue = string.Empty;

            if (asFields)
                Fields.Add(name, defaultValue);
            else
                Variables.Add(name, defaultValue);
        }
        #endregion

        #region Anchor Method-Wrappers & Event-Dispatchers


        private LlDataSource m_MasterSource;
        private LlDataSourceEnumerator m_MasterSourceEnumerator;

        /// <summary>
        /// Positions the enumerator on the first record. An empty source is an error only when
        /// printing, while design still runs on the schema.
        /// </summary>
        internal void InitDataBinding(bool isDesignMode)
        {
            m_MasterSource = new LlDataSource(DataSource, DataMember);
            m_MasterSourceEnumerator = (LlDataSourceEnumerator)m_MasterSource.GetEnumerator();

            if (!m_MasterSourceEnumerator.MoveNext() && !isDesignMode)
                throw new LL_NoData_Exception("Database contains no data or is not accessible.");
        }

        internal void OnAutoDefineVariables(DefineElementsEventArgs e)
        {
            // also define LL.Page variables
            OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(e.IsDesignMode));

            // Cards and labels take one master row as variables per pass and advance the cursor
            // afterwards. This sets IsLastRecord when no row follows.
            if (AutoProjectType == LlProject.Card || AutoProjectType == LlProject.Label)
            {
                DefineMasterRow(e.IsDesignMode, false, e.ProgressPercent);

                if (!e.IsDesignMode)
                    e.IsLastRecord = !m_MasterSourceEnumerator.MoveNext();
            }
            else if (AutoMasterMode == LlAutoMasterMode.AsVariables)
            {
                DefineMasterRow(e.IsDesignMode, false, e.ProgressPercent);
            }
        }

        internal void OnAutoDefineFields(DefineElementsEventArgs e)
        {
            OnAutoDefineNewLine(new AutoDefineNewLineEventArgs(e.IsDesignMode));

            // Sources other than a DataSet always define the master row as fields.
            if (!(DataSource is DataSet))
                DefineMasterRow(e.IsDesignMode, true, e.ProgressPercent);
            else
            {
                switch (AutoMasterMode)
                {
                    case LlAutoMasterMode.None:
                        {
                            DefineMasterRow(e.IsDesignMode, true, e.ProgressPercent);
                        }
                        break;

                    case LlAutoMasterMode.AsFields:
                        {
                            DefineMasterRow(e.IsDesignMode, true, e.ProgressPercent);
                            DefineDetailRows(e.IsDesignMode, true, e.ProgressPercent);
                        }
                        break;

                    case LlAutoMasterMode.AsVariables:
                        {
                            DefineDetailRows(e.IsDesignMode, true, e.ProgressPercent);

                            // we need to do that here as we passed the user information to the fields collection
                            if (!e.IsDesignMode)
                            {
                                // In AsVariables mode the detail rows of one master are printed
                                // here. The next master then starts after a project reset and new
                                // variables.
                                bool moreRecordsLeft = m_MasterSourceEnumerator.MoveNext();

                                if (moreRecordsLeft)
                                {
                                    while (Core.LlPrintFields() == -998)
                                    {
                                        OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(e.IsDesignMode));
                                        Core.LlPrint();
                                    }

                                    while (Core.LlPrintFieldsEnd() == -998)
                                    {
                                        OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(e.IsDesignMode));
                                    }

                                    Core.LlPrintResetProjectState();

                                    OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(e.IsDesignMode));
                                    // The design-mode flag is also passed as the last-record flag
                                    // in these nested args.
                                    OnAutoDefineVariables(new DefineElementsEventArgs(e.UserData, e.IsDesignMode, e.ProgressPercent, e.IsDesignMode, false));
                                    while (!Core.LlPrint())
                                    {
                                        OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(e.IsDesignMode));
                                    }

                                    DefineElementsEventArgs e1 = new DefineElementsEventArgs(e.UserData, e.IsDesignMode, e.ProgressPercent, e.IsDesignMode, false);
                                    // Recurses into itself for the next master. The innermost call
                                    // decides IsLastRecord for the whole chain.
                                    OnAutoDefineFields(e1);
                                    e.IsLastRecord = e1.IsLastRecord;
                                }
                                else
                                {
                                    e.IsLastRecord = !moreRecordsLeft;
                                }
                            }
                        }
                        break;
                }
            }

            // stop, data is empty!
            if (!e.IsDesignMode)
            {
                // move cursor to next record
                if (AutoMasterMode == LlAutoMasterMode.AsFields || AutoMasterMode == LlAutoMasterMode.None)
                    e.IsLastRecord = !m_MasterSourceEnumerator.MoveNext();
            }
        }

        private void DefineMasterRow(bool isDesignMode, bool asFields, int progressPercent)
        {
            // In advanced mode the current DataRow is defined directly. Otherwise the record and
            // its parent rows are defined through LlDataRecord.
            System.Data.DataRow dataRow = AdvancedDataBinding ? m_MasterSourceEnumerator.GetCurrentRow(isDesignMode) : null;
            if (dataRow != null)
            {
                // Only list projects take the master row as fields. Cards and labels always get
                // variables.
                if (asFields && AutoProjectType == LlProject.List)
                {
                    Fields.AddFromDataRow(dataRow, dataRow.Table.TableName, AutoDefineField);
                }
                else
                    Variables.AddFromDataRow(dataRow, dataRow.Table.TableName, AutoDefineVariable);
            }
            else
            {
                LlDataRecord MasterRow = (LlDataRecord)m_MasterSourceEnumerator.Current;
                DefineRecord(isDesignMode, asFields, MasterRow, progressPercent);

                LlDataSource ParentRows = MasterRow.GetParentRows();
                if (ParentRows != null)
                {
                    foreach (LlDataRecord Row in ParentRows)
                    {
                        DefineRecord(isDesignMode, asFields, Row, progressPercent);
                    }
                }
            }
        }

        private void RecursivelyDefineDetailRows(bool isDesignMode, bool asFields, int progressPercent, LlDataSource DetailSource)
        {
            // Records whether any detail row has children of its own. Rows are printed inline only
            // when none do.
            bool noSubRows = true;
            if (DetailSource != null)
            {
                LlDataSourceEnumerator detailEnumerator = (LlDataSourceEnumerator)DetailSource.GetEnumerator();
                bool moreRecordsLeft = detailEnumerator.MoveNext(); // can be overridden by event

                //all subrows
                while (moreRecordsLeft)
                {
                    DefineRecord(isDesignMode, true, (LlDataRecord)detailEnumerator.Current, progressPercent);
                    LlDataSource ChildRows = ((LlDataRecord)detailEnumerator.Current).GetChildRows();
                    if (ChildRows != null && ChildRows.GetEnumerator().MoveNext())
                        noSubRows = false;

                    moreRecordsLeft = detailEnumerator.MoveNext(); // can be overridden by event
                }

                // single subrows
                detailEnumerator = (LlDataSourceEnumerator)DetailSource.GetEnumerator();
                moreRecordsLeft = detailEnumerator.MoveNext(); // can be overridden by event
                while (moreRecordsLeft)
                {
                    LlDataRecord dr = (LlDataRecord)detailEnumerator.Current;
                    // find out how many sub sub rows we have
                    LlDataSource ChildRows = dr.GetChildRows();
                    if (ChildRows != null)
                    {
                        RecursivelyDefineDetailRows(isDesignMode, asFields, progressPercent, ChildRows);
                    }

                    DefineRecord(isDesignMode, true, (LlDataRecord)detailEnumerator.Current, progressPercent);

                    moreRecordsLeft = detailEnumerator.MoveNext(); // can be overridden by event

                    // The last detail row is not printed here. The caller's LlPrintFields prints
                    // it.
                    if (!isDesignMode && moreRecordsLeft && noSubRows)
                    {
                        while (Core.LlPrintFields() == -998)
                        {
                            OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(isDesignMode));
                            Core.LlPrint();
                        }
                    }
                }
            }
        }

        private void DefineDetailRows(bool isDesignMode, bool asFields, int progressPercent)
        {
            LlDataRecord DetailRow = (LlDataRecord)m_MasterSourceEnumerator.Current;

            LlDataSource ChildRows = DetailRow.GetChildRows();

            RecursivelyDefineDetailRows(isDesignMode, asFields, progressPercent, ChildRows);
        }

        private void DefineRecord(bool isDesignMode, bool asFields, LlDataRecord record, int progressPercent)
        {
            if (asFields)
            {
                foreach (LlDataItem item in record)
                {
                    // maybe we are connected to the app via callback event, e.g. to change types or values?
                    if (AutoDefineField != null)
                    {
                        AutoDefineElementEventArgs e = new AutoDefineElementEventArgs(isDesignMode, item.Name, item.Value, 0);
                        OnAutoDefineField(e);

                        if (!e.Suppress)
                        {
                            if (e.FieldType != LlFieldType.Unknown)
                                // LL wants a string here
                                Fields.Add(record.Prefix + e.Name, e.Value.ToString(), e.FieldType);
                            else
                                Fields.Add(record.Prefix + e.Name, e.Value);
                            // Assigning to the progressPercent parameter changes only the local
                            // copy.
                            progressPercent = e.ProgressPercent;
                        }
                    }
                    else
                        Fields.Add(record.Prefix + item.Name, item.Value);

                    // The table name is the prefix with its dots removed and is set again for each
                    // item.
                    string TableName = record.Prefix.Replace(".", string.Empty);
                    Fields.Add("LL.TableName", TableName);
                }
            }
            else
            {
                foreach (LlDataItem item in record)
                {
                    if (AutoDefineVariable != null)
                    {
                        AutoDefineElementEventArgs e = new AutoDefineElementEventArgs(isDesignMode, item.Name, item.Value, 0);
                        OnAutoDefineVariable(e);

                        if (!e.Suppress)
                        {
                            if (e.FieldType != LlFieldType.Unknown)
                                // LL wants a string here
                                Variables.Add(record.Prefix + e.Name, e.Value.ToString(), e.FieldType);
                            else
                                Variables.Add(record.Prefix + e.Name, e.Value);
                            progressPercent = e.ProgressPercent;
                        }
                    }
                    else
                        Variables.Add(record.Prefix + item.Name, item.Value);
                }
            }
        }

        #endregion

        #region Advanced basic databinding: Auto designer, projects, masterdetail, images
        /// <summary>
        /// Prints a data view and, recursively, the child views of its rows as requested by the project.
        /// </summary>
        /// <param name="view">The data view to print.</param> 
        /// <param name="Level">Level of recursion</param>
        /// <param name="CurrentTableNo">The current table's number. Used in progress bar.</param>
        /// <param name="sPrintBoxInfo">The individual progress bar's text.</param>
        /// <returns>The last return value of the List &amp; Label print functions.</returns>
        int PrintDataView(DataView view, int Level, int CurrentTableNo, string sPrintBoxInfo)
        {
            int res = 0;

            if (view.Count > 0)
            {
                // progress bar stuff
                int ProgressStep = Convert.ToInt32(100 / Core.LlPrintDbGetRootTableCount());
                int TotalRecords = view.Count;

                IEnumerator enumerator = view.GetEnumerator();
                enumerator.Reset();

                for (int currentRecord = 0; enumerator.MoveNext(); currentRecord++)
                {
                    DataRowView dataRV = (DataRowView)enumerator.Current;
                    DefineData(dataRV.Row, Level);

                    if (Level == 0)
                    {
                        int ProgressPercent = (ProgressStep * (CurrentTableNo - 1)) + Convert.ToInt32(currentRecord / (double)TotalRecords * ProgressStep);
                        // pass the data to the host application...
                        if (NotifyProgress != null)
                        {
                            NotifyProgressEventArgs e = new NotifyProgressEventArgs(ref sPrintBoxInfo, ProgressPercent);
                            OnNotifyProgress(e);
                        }
                        Core.LlPrintSetBoxText(sPrintBoxInfo, ProgressPercent);
                    }

                    OnAutoDefineNewLine(new AutoDefineNewLineEventArgs(false));

                    // While LlPrintFields returns -998, new page variables are defined, LlPrint is
                    // called and line fields are defined again before the retry.
                    for (res = Core.LlPrintFields(); res == -998; res = Core.LlPrintFields())
                    {
                        OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(false));
                        Core.LlPrint();
                        OnAutoDefineNewLine(new AutoDefineNewLineEventArgs(false));
                    }

                    if (Core.LlPrintGetOption(LlPrintOption.StartPage) > Core.LlPrintGetOption(LlPrintOption.LastPage))
                    {
                        if (InternalCore(true) != null && AutoDestination == LlPrintMode.PreviewControl)
                            Core.LlPrintAbort();
                        break;
                    }

                    // Follow child relations
                    while (res == -996) // End of current group - at least one, may be more (multiple relations)
                    {
                        // The static table holds no data rows. It is printed and closed in place
                        // without a child view.
                        if (Core.LlPrintDbGetCurrentTable() == "LLStaticTable")
                        {
                            res = Core.LlPrintFields();
                            for (; res == -998; res = Core.LlPrintFields())
                            {
                                Core.LlPrint();
                            }

                            do
                            {
                                res = Core.LlPrintFieldsEnd();
                            }
                            while (res == -998);
                            continue;
                        }

                        // The child view uses the relation the engine names for the current table,
                        // and the data view manager's row filter is reapplied.
                        DataView childView = dataRV.CreateChildView(m_oDataSet.Relations[Core.LlPrintDbGetCurrentTableRelation()]);

                        if (childView == null)
                            LLException.CheckReturn(-55);

                        if (m_oDataViewManager != null)
                        {
                            childView.RowFilter = m_oDataViewManager.DataViewSettings[childView.Table.TableName].RowFilter;
                        }

                        string sSort = Core.LlPrintDbGetCurrentTableSortOrder();
                        if (sSort != null && sSort.Length > 0)
                            childView.Sort = sSort;
                        // Children recurse with level plus one and table number 0, so progress is
                        // only reported at level 0.
                        res = PrintDataView(childView, Level + 1, 0, sPrintBoxInfo);
                    }

                    if (currentRecord > TotalRecords)
                        break;
                }
            }
            // close detail dsbs and bands - useful only for OL, if OLs are nested we need to close them after EACH dataset has ended
            res = Core.LlPrintFieldsEnd();

            for (; res == -998; res = Core.LlPrintFieldsEnd())
            {
                OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(false));
            }

            return res;
        }

        /// <summary>
        /// Define a data row, then recursively all child and parent rows.
        /// </summary>
        /// <param name="Row">The row to define.</param> 
        /// <param name="Level">Level of recursion</param>
        private void DefineData(DataRow Row, int Level)
        {
            DefineData(Row, string.Empty, Level, 0);
        }

        /// <summary>
        /// Define a data row and its columns with respect to a given prefix.
        /// </summary>
        /// <param name="Row">The row to define.</param> 
        /// <param name="Prefix">The prefix to use.</param>
        /// <param name="Level">Level of recursion.</param>
        /// <param name="RecursionLevel">Level of recursion.</param>
        private void DefineData(DataRow Row, string Prefix, int Level, int RecursionLevel)
        {
            // The visited-relation set is reset only at the top of each recursion, so it tracks
            // the relations of one root row at a time.
            if (RecursionLevel == 0)
                m_VisitedRelations.Clear();
            
            // only print tables and columns that are required, as we do not call LlPrintIsXXX for the configuration table  
            if ((Prefix == null || Prefix.Length == 0) && 
                (!Core.LlPrintIsFieldUsed(Row.Table.TableName + "*") && !Core.LlPrintIsVariableUsed(Row.Table.TableName + "*")))
            {
                return;
            }

            // The master row at level 0 goes into variables only in AsVariables mode; every other
            // level and mode defines the row as fields.
            if (Level != 0 || (Level == 0 && AutoMasterMode != LlAutoMasterMode.AsVariables))
            {
                if (Prefix == null || Prefix.Length == 0)
                    Fields.AddFromDataRow(Row, AutoDefineField);
                else
                    Fields.AddFromDataRow(Row, Prefix, AutoDefineField);
            }
            
            else if (Level == 0 && AutoMasterMode == LlAutoMasterMode.AsVariables)
            {
                if (Prefix == null || Prefix.Length == 0)
                    Variables.AddFromDataRow(Row, AutoDefineVariable);
                else
                    Variables.AddFromDataRow(Row, Prefix, AutoDefineVariable);
            }

            // Define next recursion level a.k.a print child tables
            foreach (DataRelation dr in m_oDataSet.Relations)
            {
                if (Row.Table.TableName == dr.ChildTable.TableName)
                {
                    string sKey = Prefix + dr.ChildTable.TableName + "." + dr.ChildColumns[0].ColumnName + "@" + dr.ParentTable.TableName + "." + dr.ParentColumns[0].ColumnName;

                    // A relation already followed in this DefineData pass is skipped, which stops
                    // cycles in the relation graph from recursing forever.
                    if (!m_VisitedRelations.Contains(sKey))
                    {
                        m_VisitedRelations.Add(sKey);
                        string sPrefix;

                        // LL prefixes for tables named "A" and "A1" would collide: the prefix for "A" is "A:", the prefix
                        // for "A1" is "A1:", so the full relation path is used instead.

                        if (Prefix == null || Prefix.Length == 0)
                            sPrefix = sKey + ":";
                        else
                        {
                            // A prefix without a trailing colon gets only the column path
                            // appended, while a prefix ending in a colon also gets the child table
                            // name, so nested prefixes chain as Parent:Child.Col@...:.
                            if (!Prefix.EndsWith(":"))
                                sPrefix = Prefix + "." + dr.ChildColumns[0].ColumnName + "@" + dr.ParentTable.TableName + "." + dr.ParentColumns[0].ColumnName + ":";
                            else
                                sPrefix = Prefix + dr.ChildTable.TableName + "." + dr.ChildColumns[0].ColumnName + "@" + dr.ParentTable.TableName + "." + dr.ParentColumns[0].ColumnName + ":";
                        }

                        // Parent rows are only followed if the project uses something under the
                        // new prefix, which keeps the recursion limited to what the layout refers
                        // to.
                        if (Core.LlPrintIsFieldUsed(sPrefix + "*") || Core.LlPrintIsVariableUsed(sPrefix + "*"))
                        {
                            DataRow[] dra = Row.GetParentRows(dr);
                            DataRow dri = (dra.Length > 0) ? dra[0] : null;

                            // Ensure LL_COLUMNDATA_ERROR is available
                            if (dri == null)
                                dri = GetSchemaRow(dr.ParentTable);

                            DefineData(dri, sPrefix, Level, RecursionLevel + 1);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns a new row that is never added to the table, so its columns hold their defaults
        /// and carry the schema without changing the data.
        /// </summary>
        protected DataRow GetSchemaRow(DataTable dt)
        {
            return dt.NewRow();
        }

        /// <summary>
        /// Passes information about databases, tables and relations to List &amp; Label if a DataSet is used as DataSource. 
        /// </summary>
        internal void PassDataStructure()
        {
            // Clears earlier declarations and always declares the static table first.
            Core.LlDbAddTable(null);

            Core.LlDbAddTable("LLStaticTable");

            if (DataSource is DataViewManager)
            {
                DataViewManager dvm = DataSource as DataViewManager;
                m_oDataSet = dvm.DataSet;
                m_oDataViewManager = dvm;
            }
            else if (DataSource is DataSet)
            {
                m_oDataSet = DataSource as DataSet;
            }

            // Without a data member, every table and relation in the set is declared. With one,
            // only that table and its child tree are declared.
            if ((DataMember == null) || (DataMember.Length == 0))
            {

                foreach (DataTable dt in m_oDataSet.Tables)
                {
                    AutoDefineDataItemEventArgs e = new AutoDefineDataItemEventArgs(dt.TableName, dt.TableName);
                    OnAutoDefineTable(e);

                    if (!e.Suppress)
                    {
                        Core.LlDbAddTable(dt.TableName);
                        if (m_oDataViewManager == null)
                        {
                            // Table definitions use a sample row, or an empty schema row, so
                            // tables without data still list their columns.
                            if (dt.Rows.Count > 0)
                                DefineData(dt.DefaultView[0].Row, 1); // Each column to be individually defined
                            else
                                DefineData(GetSchemaRow(dt), 1); // ensure columns without data are reported as well
                        }
                        else
                        {
                            DataView dv = m_oDataViewManager.CreateDataView(dt);
                            if (dv.Count > 0)
                                DefineData(dv[0].Row, 1); // Each column to be individually defined
                            else
                                DefineData(GetSchemaRow(dv.Table), 1);
                        }

                        // Print sort options based on each column
                        foreach (DataColumn dc in dt.Columns)
                        {
                            // Each column is offered as two sort orders, "Col ASC" and "Col DESC",
                            // shown with [+] and [-]. The event may rename or suppress either.
                            AutoDefineDataItemEventArgs e1 = new AutoDefineDataItemEventArgs(dt.TableName, dc.ColumnName + " ASC");
                            OnAutoDefineTableSortOrder(e1);

                            if (!e1.Suppress)
                                Core.LlDbAddTableSortOrder(dt.TableName, e1.Name, Dictionary.Fields.GetItemDisplayName(dc.ColumnName, true) + " [+]");


                            AutoDefineDataItemEventArgs e2 = new AutoDefineDataItemEventArgs(dt.TableName, dc.ColumnName + " DESC");
                            OnAutoDefineTableSortOrder(e2);

                            if (!e2.Suppress)
                                Core.LlDbAddTableSortOrder(dt.TableName, e2.Name, Dictionary.Fields.GetItemDisplayName(dc.ColumnName, true) + " [-]");
                        }
                    }
                }

                foreach (DataRelation dr in m_oDataSet.Relations)
                {
                    AutoDefineDataItemEventArgs e = new AutoDefineDataItemEventArgs(string.Empty, dr.RelationName);
                    OnAutoDefineTableRelation(e);

                    if (!e.Suppress)
                        Core.LlDbAddTableRelation(dr.ChildTable.TableName, dr.ParentTable.TableName, dr.RelationName);
                }
            }
            else
            {
                // Check datasource to determine kind of master/detail print
                if (m_oDataSet.Tables[DataMember] == null)
                    LLException.CheckReturn(-55);

                AutoDefineDataItemEventArgs e = new AutoDefineDataItemEventArgs(DataMember, DataMember);
                OnAutoDefineTable(e);

                if (!e.Suppress)
                {
                    Core.LlDbAddTable(DataMember);
                    // In AsVariables mode the data member is also made the engine's master table.
                    if (AutoMasterMode == LlAutoMasterMode.AsVariables)
                        Core.LlDbSetMasterTable(DataMember);

                    DataTable dt = m_oDataSet.Tables[DataMember];

                    if (m_oDataViewManager == null)
                    {
                        if (dt.DefaultView.Count > 0)
                            DefineData(dt.DefaultView[0].Row, 0); // Each column to be individually defined
                        else
                            DefineData(GetSchemaRow(dt), 0); // ensure columns without data are reported as well
                    }
                    else
                    {
                        DataView dv = m_oDataViewManager.CreateDataView(dt);
                        if (dv.Count > 0)
                            DefineData(dv[0].Row, 0); // Each column to be individually defined
                        else
                            DefineData(GetSchemaRow(dv.Table), 0); // ensure columns without data are reported as well
                    }
                    foreach (DataColumn dc in dt.Columns)
                    {
                        AutoDefineDataItemEventArgs e1 = new AutoDefineDataItemEventArgs(dt.TableName, dc.ColumnName + " ASC");
                        OnAutoDefineTableSortOrder(e1);

                        if (!e1.Suppress)
                            Core.LlDbAddTableSortOrder(dt.TableName, e1.Name, Dictionary.Fields.GetItemDisplayName(dc.ColumnName, true) + " [+]");


                        AutoDefineDataItemEventArgs e2 = new AutoDefineDataItemEventArgs(dt.TableName, dc.ColumnName + " DESC");
                        OnAutoDefineTableSortOrder(e2);

                        if (!e2.Suppress)
                            Core.LlDbAddTableSortOrder(dt.TableName, e2.Name, Dictionary.Fields.GetItemDisplayName(dc.ColumnName, true) + " [-]");
                    }
                }

                DefineChildTables(m_oDataSet.Tables[DataMember]);
            }
        }

        /// <summary>
        /// Report a table and its children (only tables with relations to other tables, each with table declaration via Table_Current.Tablename@Table_Parent.GetParentRows.ColumnName).       
        /// </summary>
        /// <param name="dt">The DataTable to report. Child tables will be declared for List &amp; Label as well (recursion).</param>
        protected virtual void DefineChildTables(DataTable dt)
        {
            ArrayList alDefinedTables = new ArrayList();

            // Each child table is declared once per parent even if several relations point to it.
            // Recursion then declares its own children.
            foreach (DataRelation dr in dt.ChildRelations)
            {
                if (alDefinedTables.Contains(dr.ChildTable.TableName))
                    continue;

                alDefinedTables.Add(dr.ChildTable.TableName);

                AutoDefineDataItemEventArgs e = new AutoDefineDataItemEventArgs(dr.ChildTable.TableName, dr.ChildTable.TableName);
                OnAutoDefineTable(e);

                if (!e.Suppress)
                {
                    Core.LlDbAddTable(dr.ChildTable.TableName);
                    if (m_oDataViewManager == null)
                    {
                        if (dr.ChildTable.DefaultView.Count > 0)
                            DefineData(dr.ChildTable.DefaultView[0].Row, 1); // Each column to be individually defined
                        else
                            DefineData(GetSchemaRow(dr.ChildTable), 1); // ensure columns without data are reported as well
                    }
                    else
                    {
                        DataView dv = m_oDataViewManager.CreateDataView(dr.ChildTable);
                        if (dv.Count > 0)
                            DefineData(dv[0].Row, 1);
                        else
                            DefineData(GetSchemaRow(dv.Table), 1);
                    }

                    foreach (DataColumn dc in dr.ChildTable.Columns)
                    {
                        AutoDefineDataItemEventArgs e1 = new AutoDefineDataItemEventArgs(dr.ChildTable.TableName, dc.ColumnName + " ASC");
                        OnAutoDefineTableSortOrder(e1);

                        if (!e1.Suppress)
                            Core.LlDbAddTableSortOrder(dr.ChildTable.TableName, e1.Name, Dictionary.Fields.GetItemDisplayName(dc.ColumnName, true) + " [+]");


                        AutoDefineDataItemEventArgs e2 = new AutoDefineDataItemEventArgs(dr.ChildTable.TableName, dc.ColumnName + " DESC");
                        OnAutoDefineTableSortOrder(e2);

                        if (!e2.Suppress)
                            Core.LlDbAddTableSortOrder(dr.ChildTable.TableName, e2.Name, Dictionary.Fields.GetItemDisplayName(dc.ColumnName, true) + " [-]");
                    }

                    AutoDefineDataItemEventArgs e3 = new AutoDefineDataItemEventArgs(String.Empty, dr.RelationName);
                    OnAutoDefineTableRelation(e3);

                    if (!e3.Suppress)
                        Core.LlDbAddTableRelation(dr.ChildTable.TableName, dr.ParentTable.TableName, dr.RelationName);
                    DefineChildTables(m_oDataSet.Tables[dr.ChildTable.TableName]);
                }
            }
        }

        /// <summary>
        /// Derived classes or hosting programs may override this method. Template for running the designer. 
        /// </summary>
        /// <param name="designerTitle">The title of the designer.</param>
        /// <param name="projectType">The type of the project (<see cref="LlProject"/>)</param>
        /// <param name="projectFile">File name for saving/loading the project; may be null</param>
        /// <param name="showFileSelect">Show a file select dialog</param>
        protected virtual void AdvancedAutoDesign(string designerTitle, LlProject projectType, string projectFile, bool showFileSelect)
        {
            if (IsRunningInWebApp())
                throw new LL_NoWebDesigner_Exception("The Designer is not available in web applications. Make sure to deploy predefined projects or a Winforms application for design.");

            PassDataStructure();

            String unresolvedProjectFile = projectFile;

            if (showFileSelect)
                Core.LlSelectFileDlgTitleEx(Core.GetActiveWindow(), designerTitle, projectType, ref unresolvedProjectFile);

            OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(true));
            OnAutoDefineNewLine(new AutoDefineNewLineEventArgs(true));
            // clear the LlProject constant bits
            projectType = projectType & ~LlProject.FileAlsoNew;


            var oldPreviewControl = PreviewControl;
            PreviewControl = "LLDesignerPreview";
            coreForDesignerPrint = new LlCore(this);
            DesignerPrintJob += AutoDesignerPrintJobHandler;

            // Same trick as in SimpleDesign: re-setting Language while the flag is up initializes
            // the designer-print core with the current settings.
            DesignerCoreInitializing = true;
            Language = Language;
            DesignerCoreInitializing = false;

            m_Core.LlDefineLayout(Core.GetActiveWindow(), designerTitle, projectType, unresolvedProjectFile);

            // The preview control is restored, the designer-print core disposed and the handler
            // removed, in that order, after the designer closes.
            PreviewControl = oldPreviewControl;

            coreForDesignerPrint.Dispose();
            coreForDesignerPrint = null;
           
            DesignerPrintJob -= AutoDesignerPrintJobHandler;

        }

        /// <summary>
        /// Derived classes or hosting programs may override this method
        /// Template for running the designer. 
        /// </summary>
        /// <param name="projectFile">The filename of your project - usually stored in one of the possible 
        /// connection constants. One of the database connection constants will have to be used, but you are not 
        /// restricted to a single master table per project. Example: c:\work\orders.lst.</param> 
        /// <param name="showFileSelect">If TRUE - the user can select another project file.  This parameter refers to the MVCX_FileSelect parameter which is transferred to the MVCX DLL. This dialog is also used for choosing preview files.</param>
        /// <param name="printMode">Selects the mode: "<c>LL_PRINTMODE_DEFAULT</c>", "<c>LL_PRINTMODE_PRINT</c>" or "<c>LL_PRINTMODE_DESIGN</c>"</param>
        /// <param name="boxType">List &amp; Label provides the abort box to inform the user about the printing status. See <see cref="LlBoxType"/> for details.</param> 
        /// <param name="windowHandle">The owner window handle of the designer.</param>
        /// <param name="dialogTitle">Title of the designer window.</param>
        /// <param name="showPrintOptions">TRUE shows the dialog, default is TRUE</param>
        /// <param name="tempPath">Temporary path for preview files</param>
        protected virtual void AdvancedAutoPrint(string projectFile, bool showFileSelect, LlPrintMode printMode, LlBoxType boxType, IntPtr windowHandle,
                                 string dialogTitle, bool showPrintOptions, string tempPath)
        {
            bool PreviewMode = (printMode == LlPrintMode.Preview);
            bool oldIncrementalPreview = IncrementalPreview;
            int TablePrintCount = 0;

            if (tempPath != null)
                Core.LlPreviewSetTempPath(tempPath);

            if (DataSource is DataViewManager)
            {
                DataViewManager dvm = DataSource as DataViewManager;
                m_oDataSet = dvm.DataSet;
                m_oDataViewManager = dvm;
            }
            else if (DataSource is DataSet)
                m_oDataSet = DataSource as DataSet;

            if (printMode == LlPrintMode.PreviewControl)
            {
                if (PreviewControl == null)
                    IncrementalPreview = false;
                if (PreviewControl is System.Windows.Forms.PrintPreviewControl)
                {
                    System.Windows.Forms.PrintPreviewControl pc =
                    PreviewControl as System.Windows.Forms.PrintPreviewControl;

                    if (pc.Document != null)
                        pc.Document.Dispose();
                }
                else if (PreviewControl is ListLabelPreviewControl)
                {
                    ListLabelPreviewControl pc =
                    PreviewControl as ListLabelPreviewControl;
                    pc.FileName = string.Empty;
                }
            }

            // Select File dialog for Project or Preview Files - cannot be moved to Core
            string unresolvedProjectFile = projectFile;

            bool masterAsVariables = AutoMasterMode == LlAutoMasterMode.AsVariables;
            int PrintedRecords = 0;
            DataTable MasterTable = null;
            DataRowView currRow = null;
            IEnumerator currRowEnumerator = null;

            // A data member provides the master enumerator and row count. AsVariables mode needs
            // both and fails below without them.
            if (DataMember != null && DataMember.Length > 0)
            {
                MasterTable = m_oDataSet.Tables[DataMember];
                if (m_oDataViewManager == null)
                {
                    currRowEnumerator = MasterTable.DefaultView.GetEnumerator();
                    TablePrintCount = MasterTable.Rows.Count;
                }
                else
                {
                    DataView dv = m_oDataViewManager.CreateDataView(MasterTable);
                    currRowEnumerator = dv.GetEnumerator();
                    TablePrintCount = dv.Count;
                }
            }

            if (showFileSelect && !IsRunningInWebApp())
                Core.LlSelectFileDlgTitleEx(Core.GetActiveWindow(), dialogTitle, LlProject.List, ref unresolvedProjectFile);

            Core.FileNamePendingPrint = unresolvedProjectFile;

            // The data structure is declared after the file dialog and before the print job
            // starts, so the engine sees all tables when it opens the project.
            PassDataStructure();

            // define the internal variables
            OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(true));
            OnAutoDefineNewLine(new AutoDefineNewLineEventArgs(true));

            if (IsRunningInWebApp() && projectFile == string.Empty)
                throw new LL_CfgNotFound_Exception("Make sure to set the AutoDesignerFile property to the project of your choice!");

            LlBoxType myBoxType = boxType;
            if (IsRunningInWebApp())
                myBoxType = LlBoxType.None;

            // LlPrintWithBoxStart 
            Core.LlPrintWithBoxStart(LlProject.List, unresolvedProjectFile, printMode, myBoxType, Core.GetActiveWindow(), dialogTitle);

            if (IsRunningInWebApp() && ExportOptions.Count == 0 && DefinePrintOptions == null)
                throw new LL_NoDestination_Exception("No destination error - make sure to add \"Export.File\", \"Export.Target\" and \"Export.Path\" to the ExportOptions enumeration!");

            OnDefinePrintOptions(EventArgs.Empty);

            // LL_PRINTMODE_EXPORT set print engine export options if available
            if (printMode == LlPrintMode.Export || printMode == LlPrintMode.Preview || printMode == LlPrintMode.PreviewControl)
            {
                SetExportOptions(printMode);
            }

            if (showPrintOptions && !IsRunningInWebApp())
            {
                Core.LlPrintSetOption(LlPrintOption.Dialog_OnlyPrinterCopies, 1);

                Core.LlPrintOptionsDialog(Core.GetActiveWindow(), dialogTitle);
                Core.LlPrintSetOption(LlPrintOption.StartPage, 1);
                if (printMode != LlPrintMode.PreviewControl)
                    PreviewMode = Core.LlPrintGetOption(LlPrintOption.Dialog_Destination) == 2;
            }

            string PrinterName = string.Empty;
            string szPrinterPort = string.Empty;
            Core.LlPrintGetPrinterInfo(ref PrinterName, ref szPrinterPort);

            // The box text is the dialog title when there is one, otherwise the printer name.
            string szPrintInfo = (dialogTitle == null || dialogTitle.Length == 0) ? PrinterName : dialogTitle;

            if (PreviewMode || printMode == LlPrintMode.PreviewControl)
                Core.LlPreviewSetTempPath(tempPath);

            if (masterAsVariables)
            {
                if (currRowEnumerator == null)
                    throw new LL_NoData_Exception("Please choose a data member when setting AutoMasterMode to AsVariables.");

                currRowEnumerator.Reset();
                if (currRowEnumerator.MoveNext() == false)
                    throw new LL_NoData_Exception("Database contains no data or is not accessible.");

                currRow = (DataRowView)currRowEnumerator.Current;
                DefineData(currRow.Row, 0);
            }

            // In AsVariables mode the tables print at level 1, so PrintDataView reports no per-row
            // progress; progress then advances per master row.
            int iRecordProgress = masterAsVariables ? 1 : 0;

            OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(false));

            try
            {
                // LlPrint is called until it returns true, with page variables redefined before
                // each retry.
                while (Core.LlPrint() == false)
                {
                    OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(false));
                }
            }
            catch (LL_CannotCreateTempFile_Exception)
            {
                throw new LL_CannotCreateTempFile_Exception("No sufficient rights to create a file. When printing to export, make sure you have assigned sufficient rights to Export.Path and Export.File");
            }

            // Each pass prints every root table the engine requests for one master row. Without
            // AsVariables the loop runs once.
            while (Core.LlPrintGetOption(LlPrintOption.StartPage) <= Core.LlPrintGetOption(LlPrintOption.LastPage))
            {
                int nCurrentTableNo = 0;
                int res = 0;

                if (Core.LlPrintDbGetRootTableCount() != 0)
                {

                    do
                    {
                        if (Core.LlPrintDbGetCurrentTable() == "LLStaticTable")
                        {
                            res = Core.LlPrintFields();
                            for (; res == -998; res = Core.LlPrintFields())
                            {
                                Core.LlPrint();
                            }

                            do
                            {
                                res = Core.LlPrintFieldsEnd();
                            }
                            while (res == -998);
                            continue;
                        }

                        DataTable dt = m_oDataSet.Tables[Core.LlPrintDbGetCurrentTable()];

                        if (dt == null)
                            LLException.CheckReturn(-55);

                        DataView dv;
                        // Under AsVariables, tables reached through a relation are the current
                        // master row's child view. Root tables use the full view.
                        if (masterAsVariables && Core.LlPrintDbGetCurrentTableRelation() != String.Empty)
                        {
                            dv = currRow.CreateChildView(m_oDataSet.Relations[Core.LlPrintDbGetCurrentTableRelation()]);

                            if (dv == null)
                                LLException.CheckReturn(-55);

                            if (m_oDataViewManager != null)
                            {
                                dv.RowFilter = m_oDataViewManager.DataViewSettings[dv.Table.TableName].RowFilter;
                            }
                        }
                        else
                        {
                            if (m_oDataViewManager == null)
                            {
                                dv = dt.DefaultView;
                            }
                            else
                                dv = m_oDataViewManager.CreateDataView(dt);
                        }
                        string sSort = Core.LlPrintDbGetCurrentTableSortOrder();
                        if (sSort != null && sSort.Length > 0)
                            dv.Sort = sSort;
                        nCurrentTableNo++;
                        res = PrintDataView(dv, iRecordProgress, nCurrentTableNo, szPrintInfo);
                    }
                    while (res == -996);
                }

                if (!masterAsVariables) // we use the iteratively print-on-the-fly method for detail groups
                    break;

                // get next master row
                ++PrintedRecords;
                bool moreRecords = currRowEnumerator.MoveNext();
                // Stops after the last master row. The count also guards against more rows than
                // were counted at the start.
                if ((!moreRecords) || (PrintedRecords > TablePrintCount))
                    break;

                currRow = (DataRowView)currRowEnumerator.Current;
                int ProgressPercent = Convert.ToInt32(PrintedRecords / (double)TablePrintCount * 100.00);
                // pass the data to the host application...
                if (NotifyProgress != null)
                {
                    NotifyProgressEventArgs e = new NotifyProgressEventArgs(ref szPrintInfo, ProgressPercent);
                    OnNotifyProgress(e);
                }
                Core.LlPrintSetBoxText(szPrintInfo, ProgressPercent);
                // Each new master row resets the project state and redefines the variables before
                // its first page.
                Core.LlPrintResetProjectState();
                DefineData(currRow.Row, 0);

                OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(false));
                while (Core.LlPrint() == false)
                {
                    OnAutoDefineNewPage(new AutoDefineNewPageEventArgs(false));
                }
            }
            // if the start page lies beyond the last page, the preview control job is aborted
            if (Core.LlPrintGetOption(LlPrintOption.StartPage) > Core.LlPrintGetOption(LlPrintOption.LastPage))
            {
                if (InternalCore(true) != null && AutoDestination == LlPrintMode.PreviewControl)
                {
                    Core.LlPrintAbort();
                }
            }
            // The job is ended even after an abort, and the preview is shown and cleaned up only
            // for preview mode.
            Core.LlPrintEnd(0);

            if (PreviewMode)
            {
                Core.LlPreviewDisplay(unresolvedProjectFile, tempPath, Core.GetActiveWindow());
                Core.LlPreviewDeleteFiles(unresolvedProjectFile, tempPath);
            }
            if (printMode == LlPrintMode.PreviewControl)
            {
                if (PreviewControl == null)
                    IncrementalPreview = oldIncrementalPreview;

                String absoluteFileName = Path.ChangeExtension(unresolvedProjectFile, ".ll");
                String previewPath = tempPath != String.Empty ? tempPath : string.Empty;
                if (tempPath != string.Empty)
                {
                    String Filename = Path.GetFileName(absoluteFileName);
                    absoluteFileName = Path.Combine(previewPath, Filename);
                }
                if (PreviewControl != null)
                {
                    if (PreviewControl is System.Windows.Forms.PrintPreviewControl)
                    {
                        System.Windows.Forms.PrintPreviewControl pc = PreviewControl as System.Windows.Forms.PrintPreviewControl;                        
                        pc.Document = new ListLabelDocument(new evrilix.ListLabel13.PreviewFile(absoluteFileName, true));
                    }
                    if (PreviewControl is System.Windows.Forms.PrintPreviewDialog)
                    {
                        System.Windows.Forms.PrintPreviewDialog pc = PreviewControl as System.Windows.Forms.PrintPreviewDialog;
                        pc.Document = new ListLabelDocument(new evrilix.ListLabel13.PreviewFile(absoluteFileName, true));
                    }
                    if (PreviewControl is ListLabelDocument)
                    {
                        ListLabelDocument pc = PreviewControl as ListLabelDocument;
                        pc.PreviewFile = new evrilix.ListLabel13.PreviewFile(absoluteFileName, true);

                    }
                    if (PreviewControl is ListLabelPreviewControl)
                    {                        
                        ListLabelPreviewControl pc = PreviewControl as ListLabelPreviewControl;
                        pc.FileName = absoluteFileName;
                    }                    
                }
            }
        }

        /// <summary>
        /// Runs designer preview and export jobs on a worker thread. Abort, finalize and state
        /// queries do nothing when no thread has been started.
        /// </summary>
        private void AutoDesignerPrintJobHandler(object o, DesignerPrintJobEventArgs e)
        {
            switch (e.Function)
            {
                   case LlDesignerPrintJob.StartPreview:
                    case LlDesignerPrintJob.StartExport:
                    worker.SetEventArgs(e);
                    workerThread =  new System.Threading.Thread(worker.Print);
                    
                    if (e.Function == LlDesignerPrintJob.StartPreview)
                        workerThread.Priority = ThreadPriority.BelowNormal;

                    workerThread.Start();
                    // Waits until the worker has started before returning to the designer.
                    worker.WaitForThreadStart();

                     break;
                
                case LlDesignerPrintJob.AbortPreview:
                case LlDesignerPrintJob.AbortExport:
                    if (workerThread != null)
                    {
                        worker.Abort();                    
                    }
                     break;

                case LlDesignerPrintJob.FinalizePreview:                        
                case LlDesignerPrintJob.FinalizeExport:
                    if (workerThread != null)
                    {                        
                        worker.FinalizePrinting();
                    }
                    break;
                
                case LlDesignerPrintJob.GetPreviewJobState:
                case LlDesignerPrintJob.GetExportJobState:

                    if (workerThread == null)
                    {
                        // Returns 0 while no job thread exists.
                        e.ReturnValue = 0; // No printjob initialized
                        break;
                    }

                    e.ReturnValue = worker.GetThreadState();

                    break;
            }
            return;
        }

        /// <summary>
        /// Variable containing a print thread.
        /// </summary>
        private ListLabelPrintWorker worker;
        private Thread workerThread;
        
        #endregion

        #region Designer function and object enumeration

        /// <summary>
        /// Hands out one item per call. After the end, the enumerator is dropped so the next call
        /// starts over.
        /// </summary>
        void IDesignerFunctionEnumeration.Next(int size, out object functions, out int count)
        {
            if (m_DesignerFunctionEnumerator == null)
                m_DesignerFunctionEnumerator = DesignerFunctions.GetEnumerator();

            if (m_DesignerFunctionEnumerator.MoveNext())
            {
                functions = m_DesignerFunctionEnumerator.Current;
                count = 1;
                return;
            }

            functions = null;
            count = 0;
            m_DesignerFunctionEnumerator = null;
        }

        void IDesignerFunctionEnumeration.Skip(int value)
        {
            throw new NotSupportedException();
        }

        void IDesignerFunctionEnumeration.Reset()
        {
            throw new NotSupportedException();
        }

        IDesignerFunctionEnumeration IDesignerFunctionEnumeration.Clone()
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Works the same way as the function enumeration: one object per call, restarting after
        /// the end.
        /// </summary>
        void IDesignerObjectEnumeration.Next(int size, out object functions, out int count)
        {
            if (m_DesignerObjectEnumerator == null)
                m_DesignerObjectEnumerator = DesignerObjects.GetEnumerator();

            if (m_DesignerObjectEnumerator.MoveNext())
            {
                functions = m_DesignerObjectEnumerator.Current;
                count = 1;
                return;
            }

            functions = null;
            count = 0;
            m_DesignerObjectEnumerator = null;
        }

        void IDesignerObjectEnumeration.Skip(int value)
        {
            throw new NotSupportedException();
        }

        void IDesignerObjectEnumeration.Reset()
        {
            throw new NotSupportedException();
        }

        IDesignerObjectEnumeration IDesignerObjectEnumeration.Clone()
        {
            throw new NotSupportedException();
        }

        #endregion

        /// <summary>
        /// Category attribute that localizes the property grid categories for German user interfaces.
        /// </summary>
        protected class LlCategoryAttribute : CategoryAttribute
        {
            public LlCategoryAttribute(string category)
                : base(category)
            {
            }

            /// <summary>
            /// Only German UI cultures get translated category names. Returning null leaves the
            /// category as given.
            /// </summary>
            protected override string GetLocalizedString(string value)
            {
                string languageName = Thread.CurrentThread.CurrentUICulture.ThreeLetterWindowsLanguageName;
                if (languageName == "DEU")
                {
                    switch (value)
                    {
                        case CategoryPrintDesign:
                            return "Print & Design Methoden";
                        case CategoryDesigner:
                            return CategoryDesigner;
                        case CategoryPreview:
                            return "Vorschau";
                        case CategoryPrint:
                            return "Druck";
                        case CategoryRepres:
                            return "Ersetzungscodes";
                        case CategoryConfigurations:
                            return "Konfigurationen";
                        case CategoryData:
                            return "Daten";
                    }
                }
                return null;
            }
        }
    }
}
