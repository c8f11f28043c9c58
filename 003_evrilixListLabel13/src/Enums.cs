using System;

// Enumerations and constants of the wrapper. The numbers are the wrapper's own; the native
// stand-in in stubs/cmll13 uses the same ones where it has to tell values apart (print modes,
// print options, field types, error codes). The print modes the program uses (256, 512, 4096)
// have their member here.

namespace evrilix.ListLabel13
{
    public enum LlActionState { Enabled = 1 }

    public enum LlAutoMasterMode { None = 0, AsFields = 1, AsVariables = 2 }

    public enum LlBarcodeTextmode { }

    public enum LlBarcodeType
    {
        EAN13 = 1, EAN8, UPCA, UPCE, Postnet, DP_Identcode, DP_Leitcode, EAN14, UCC14, PZN,
        Code2of5_Industrial, Code2of5_Datalogic, Code2of5_Matrix, Code2of5_Interleaved,
        Germann_Parcel, MSI, SCC, ISBN
    }

    // The program passes CType(6, LlBoxType) as well; no member names that value.
    public enum LlBoxType { None = 0, Normalwait = 1, StandardWait = 2, StandardAbort = 3, StandardBox = 4 }

    // Callback message ids (the short nMsg of the notification callback).
    public enum LlCallback : short
    {
        Evaluate = 1, UserobjCallback, UserobjEditCallback, TableLineCallback, TableCBCallback,
        ProjectCBCallback, PageCBCallback, ObjectCBCallback, HelpCallback, EnableMenuCallback,
        ModifyMenuCallback, SelectMenuCallback, ViewerButtonStateCallback, ViewerButtonClickCallback,
        VariableHelpTextCallback, ExpressionError, FailsFilter, InfoMeterCallback, HostprinterCallback,
        ChangeDCPropertiesCreateCallback, ChangeDCPropertiesDocCallback, ChangeDCPropertiesPageCallback,
        PrintJobInfoCallback, SaveFilename, ProjectLoaded, DesignerPrintjob, ActionGetstate
    }

    public enum LlCtlOption { }

    [Flags]
    public enum LlDebug { Disabled = 0, Enabled = 1, LogToFile = 2 }

    public enum LlDeclareChartRow { ForObjects = 1 }

    public enum LlDesignerAction { }

    public enum LlDesignerPrintJob
    {
        StartPreview = 1, StartExport, AbortPreview, AbortExport, FinalizePreview, FinalizeExport,
        GetPreviewJobState, GetExportJobState
    }

    public enum LlDialog3DText { Texts_2D = 0 }

    public enum LlDialogBitmapButton { Without_Bitmaps = 0 }

    public enum LlDialogFrame { Standard = 0 }

    // UpdateDlgboxMode maps these two to mode 10 with a style; other values are the mode itself.
    public enum LlDialogMode { OfficeXP = 0x100, Office2003 = 0x200 }

    public enum LlDomAccessMode { ReadWrite = 1 }

    public enum LlDomFileMode { }

    public enum LlExprType { }

    public enum LlExtensionType { Export = 1 }

    // Unknown marks "not set" in AutoDefineElementEventArgs. The program also passes
    // CType(268435456, LlFieldType).
    public enum LlFieldType { Unknown = 0, Text = 1, Numeric = 2, Date = 3, Boolean = 4, Variable = 5, FieldTypeText = 6 }

    public enum LlGetChartObjectCount { }

    public enum LlHelpType { }

    // LlJobOpenLCID falls back to LlJobOpen(-1), the default language.
    public enum LlLanguage { Default = -1 }

    public enum LlNewExpressions { Formula = 1 }

    public enum LlOption
    {
        AddVarsToFields = 1, AutoMultiPage, CallbackMask, CompressStorage, ConvertCRLF, DelayTableHeader,
        EmfResolution, ExpressionSeparatorRepresentationCode, HelpAvailable, IncludeFontDescent,
        IncrementalPreview, InterCharSpacing, LLXInterface, LockNextCharRepresentationCode, MaxRtfVersion,
        MultipleTableLines, NewExpressions, NoNoTableCheck, NoParameterCheck, NoPrintJobSupervision,
        OpenFileDialog_Explorer, PhantomspaceRepresentationCode, Preview_RectHeight, Preview_RectLeft,
        Preview_RectTop, Preview_RectWidth, Preview_Zoom_Percent, SetCreationInfo, SortVariables,
        SpaceOptimization, StorageSystem, SupportPagebreak, TabRepresentationCode, TableColoring, TabStops,
        TextquoteRepresentationCode, UIStyle, Units, UseBarcodeSizes, UseChartFields, UseHostprinter,
        VarsCaseSensitive, XlatVarnames
    }

    public enum LlOptionString { LicensingInfo = 1, ProjectPassword = 2, LogFilePath = 3 }

    // 512 and 256 are the program's preview and print buttons, 4096 its preview (Vorschau)
    // buttons.
    public enum LlPrintMode
    {
        Normal = 0, Export = 1, PreviewControl = 2, PrintModePrinter = 256, PrintModeDisplay = 512,
        MultipleJobs = 1024, Preview = 4096
    }

    public enum LlPrintOption
    {
        Copies = 1, StartPage = 2, LastPage = 3, Dialog_Destination = 4, Copies_Supported = 5,
        Dialog_OnlyPrinterCopies = 6
    }

    public enum LlPrintOptionString { Export = 1 }

    public enum LlPrinterConfiguration { }

    public enum LlPrinterIndex { AllPages = -1 }

    // The low four bits hold the project type, the bits above are flags.
    [Flags]
    public enum LlProject { Label = 1, List = 2, Card = 3, FileAlsoNew = 0x100, NoNameInTitle = 0x200 }

    public enum LlProjectParameterFlag { }

    public enum LlRTFContentMode { TemplateAndText = 1 }

    public enum LlRTFEditorAction { }

    public enum LlRTFTextMode { Plain = 1 }

    public enum LlStgsysOption { }

    public enum LlStgsysPrintFlag { }

    public enum LlStorageSystem { SingleFile = 1 }

    public enum LlTabStop { Delete = 1 }

    public enum LlTableColoring { ListLabel = 1 }

    public enum LlUnits { SysDefault = 0, Millimeter = 1, Millimeter_1_100 = 2 }

    public enum LlVersion { }

    public enum LlViewerAction { }

    public enum LlViewerButtonState { }

    public enum LlxObjectOptions
    {
        Language = 1, PrinterDC, UsableInCell, UsableAsObject, UsableInStaticCell, ChangesDC, WantsExportFormat
    }

    public enum LsMailConfigurationFlags { }
}

namespace evrilix.ListLabel13.Dom
{
    public enum LlChartType { }
}
