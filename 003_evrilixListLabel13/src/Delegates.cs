/*
 * Handler signatures for the component's events. Every event delegate receives the sender and an
 * argument object, and handlers change the outcome by setting properties on that object. Three
 * events (print options, filter failure, project loaded) carry plain EventArgs, so their handlers
 * receive no extra data.
 */
using System;

// Event handler delegates of the ListLabel component and the designer objects.

namespace evrilix.ListLabel13
{
    // The notification callback the native engine calls (LlSetNotificationCallback).
    public delegate int LlCallbackHandler(short nMsg, IntPtr lParam, int lUserParam);

    public delegate void AutoDefineDataItemHandler(object sender, AutoDefineDataItemEventArgs e);
    /// <summary>
    /// ElementCollection.AddFromDataRow calls this once per column, passing the ListLabel as
    /// sender. It then reads the arguments back: Suppress skips the column. A FieldType other than
    /// Unknown defines Value.ToString() under Name with that type. Otherwise the changed Name and
    /// Value are defined with the column's own type.
    /// </summary>
    public delegate void AutoDefineElementHandler(object sender, AutoDefineElementEventArgs e);
    public delegate void AutoDefineNewLineHandler(object sender, AutoDefineNewLineEventArgs e);
    /// <summary>
    /// The example subscribes with an anonymous delegate that ignores the arguments and adds its
    /// page variables through the component's Variables collection.
    /// </summary>
    public delegate void AutoDefineNewPageHandler(object sender, AutoDefineNewPageEventArgs e);
    public delegate void ChangeDCPropertiesCreateHandler(object sender, ChangeDCPropertiesCreateEventArgs e);
    public delegate void ChangeDCPropertiesDocHandler(object sender, ChangeDCPropertiesDocEventArgs e);
    public delegate void ChangeDCPropertiesPageHandler(object sender, ChangeDCPropertiesPageEventArgs e);
    public delegate void CreateDesignerObjectHandler(object sender, CreateDesignerObjectEventArgs e);
    public delegate void DefineFieldsHandler(object sender, DefineElementsEventArgs e);
    public delegate void DefinePrintOptionsHandler(object sender, EventArgs e);
    public delegate void DefineVariablesHandler(object sender, DefineElementsEventArgs e);
    /// <summary>
    /// ListLabelPrintWorker reads Function, ProjectFileName and PreviewWindow from these arguments.
    /// A StartExport function selects export mode, and any other function prints into the preview
    /// control.
    /// </summary>
    public delegate void DesignerPrintJobHandler(object sender, DesignerPrintJobEventArgs e);
    public delegate void DrawDesignerObjectHandler(object sender, DrawDesignerObjectEventArgs e);
    public delegate void DrawObjectHandler(object sender, DrawObjectEventArgs e);
    public delegate void DrawPageHandler(object sender, DrawPageEventArgs e);
    public delegate void DrawProjectHandler(object sender, DrawProjectEventArgs e);
    public delegate void DrawTableFieldHandler(object sender, DrawTableFieldEventArgs e);
    public delegate void DrawTableLineHandler(object sender, DrawTableLineEventArgs e);
    public delegate void DrawUserObjectHandler(object sender, DrawUserObjectEventArgs e);
    public delegate void EditDesignerObjectHandler(object sender, EditDesignerObjectEventArgs e);
    public delegate void EditUserObjectHandler(object sender, EditUserObjectEventArgs e);
    public delegate void EnableMenuHandler(object sender, EnableMenuEventArgs e);
    public delegate void EvaluateHandler(object sender, EvaluateEventArgs e);
    public delegate void ExpressionErrorHandler(object sender, ExpressionErrorEventArgs e);
    public delegate void FailsFilterHandler(object sender, EventArgs e);
    public delegate void HostPrinterHandler(object sender, HostPrinterEventArgs e);
    public delegate void InfoMeterHandler(object sender, InfoMeterEventArgs e);
    public delegate void ModifyMenuHandler(object sender, ModifyMenuEventArgs e);
    public delegate void NotifyProgressHandler(object sender, NotifyProgressEventArgs e);
    public delegate void PrintJobInfoHandler(object sender, PrintJobInfoEventArgs e);
    public delegate void ProjectLoadedHandler(object sender, EventArgs e);
    public delegate void SaveFilenameHandler(object sender, SaveFilenameEventArgs e);
    public delegate void SelectMenuHandler(object sender, SelectMenuEventArgs e);
    public delegate void ShowHelpHandler(object sender, ShowHelpEventArgs e);
    public delegate void VariableHelpTextHandler(object sender, VariableHelpTextEventArgs e);
    public delegate void ViewerButtonClickedHandler(object sender, ViewerButtonClickedEventArgs e);
    public delegate void ViewerButtonStateHandler(object sender, ViewerButtonStateEventArgs e);
}
