using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using System.Drawing;
using System.Security.Permissions;

namespace evrilix.ListLabel13 {
	/// <summary>
	/// An object of this class represents a designer object in list &amp; label.
	/// </summary>
	[
	DefaultProperty( "ObjectName" ),
	ToolboxBitmap( typeof( resfinder ) , "listlabel13.ListLabel.bmp"),
	DefaultEvent("DrawDesignerObject"),
	CLSCompliant(true),
	ToolboxItem(false),
	DebuggerDisplay("Custom List & Label Object ( {ObjectName} )"),
	DesignTimeVisible(true)
	]
	public class DesignerObject : Component,ILLXObject {
		#region Member Variables
		/// <summary>Result code for methods that are not implemented.</summary>
		private const int LL_E_NOTIMPL = unchecked((int)0x80004001);

		/// <summary>The icon for this designer object</summary>
		private Icon m_Icon = null;

		/// <summary>The name of this designer object</summary>
		private string m_ObjectName = String.Empty;

		/// <summary>The decsription for this designer object</summary>
		private string m_Description = String.Empty;

		/// <summary>May be used to store own inforamtion</summary>
		internal IDictionary m_ObjectProperties = new Hashtable();

		/// <summary>A font object for your designer object</summary>
		private Font m_Font = null;

		/// <summary>A reference devive context of the printer device</summary>
		private IntPtr m_refhDC = IntPtr.Zero;

		/// <summary>The language of the running list &amp; label component</summary>
		protected LlLanguage Language;

		/// <summary>The LlNtfySink object</summary>
		protected ILlXObjectNtfySink m_NtfySink = null;
		#endregion Member Variables

		#region Constructor/Descructor methods
		public DesignerObject() : base() {
			m_Font = new Font(FontFamily.GenericSansSerif, 12, GraphicsUnit.Point);
		}
		#endregion Constructor/Descructor methods
	

		#region ILLXObject methods
		/// <summary>
		/// Passes the list &amp; label job to the designer object.
		/// </summary>
		/// <param name="hLLJob">Handle of a list &amp; label job.</param>
		/// <param name="pLLBase">Pointer to the list &amp; label base interface.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.SetLLJob(int hLLJob,  int pLLBase) {
			return 0;
		}

		/// <summary>
		/// This method returns the name of the designer object.
		/// </summary>
		/// <remarks>You should derive from the DesignerObject component and set the ObjectName property in the constructor.</remarks>
		/// <param name="pbsName">Receives the name of the designer object.</param>
		/// <returns><b>LL_OK</b> if everything worked as intended.</returns>
		int ILLXObject.GetName(out string pbsName) {
			if((this.ObjectName == null) || (this.ObjectName == String.Empty))
				throw new NullReferenceException("ObjectName property can't be null nor empty");

			pbsName = this.ObjectName;
			return 0;
		}

		/// <summary>
		/// This method returns a brief description of your designer object.
		/// </summary>
		/// <remarks>You should derive from the DesignerObject component and set the Description property in the constructor.</remarks>
		/// <param name="pbsDescr">Receives the brief description.</param>
		/// <returns><b>LL_OK</b> if everything worked as intended.</returns>
		int ILLXObject.GetDescr(out string pbsDescr) {
			if((this.Description == null) || (this.Description == String.Empty))
				throw new NullReferenceException("Description property can't be null nor empty");

			pbsDescr = this.Description;
			return 0;
		}

		
		/// <summary>
		/// This method returns the handle of the icon of the designer object.
		/// </summary>
		/// <remarks>You should derive from the DesignerObject component and set the Icon property in the constructor.</remarks>
		/// <param name="phIcon">Receives the handle of the icon.</param>
		/// <returns><b>LL_OK</b> if everything worked as intended.</returns>
		int ILLXObject.GetIcon(out IntPtr phIcon) {
			if(this.Icon == null)
				throw new NullReferenceException("Icon property can't be null");

			phIcon = this.Icon.Handle;
			return 0;
		}
		
		/// <summary>
		/// This method determines whether the object is supported for the given project type. All project types are supported.
		/// </summary>
		/// <param name="nProjType">A list &amp; label project type (see, <see cref="LlProject"/>).</param>
		/// <param name="pbSupported">Always TRUE.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.IsProjectSupported(int nProjType, out bool pbSupported) {
			pbSupported = true;
			return 0;
		}

		/// <summary>
		/// This method sets options concerning the designer object.
		/// </summary>
		/// <param name="nOption">Option value as described in <see cref="LlxObjectOptions"/>.</param>
		/// <param name="nValue">The value for the option.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.SetOption(int nOption, int nValue) {
			switch ((LlxObjectOptions)nOption) {
				case LlxObjectOptions.Language:
					Language = (LlLanguage)nValue;
					break;
				case LlxObjectOptions.PrinterDC:
					m_refhDC = (IntPtr)nValue;
					break;
			}
			return 0;
		}
		
		/// <summary>
		/// This method queries options from your designer object.
		/// </summary>
		/// <param name="nOption">Option value as described in <see cref="LlxObjectOptions"/>.</param>
		/// <param name="pnValue">Returns the respective value for the queried option.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.GetOption(int nOption, out int pnValue) {
			switch ((LlxObjectOptions)nOption) {
				case LlxObjectOptions.UsableInCell:
				case LlxObjectOptions.UsableAsObject:
				case LlxObjectOptions.UsableInStaticCell:
					pnValue = 1;
					break;
				case LlxObjectOptions.ChangesDC:
					pnValue = 1;
					break;
				case LlxObjectOptions.WantsExportFormat:
					pnValue = 0;
					break;
				default:
					pnValue = 0;
					break;
			}
			return 0;
		}
		
		/// <summary>
		/// This method sets options with string values concerning the designer object.
		/// </summary>
		/// <param name="sOption">Designates the option that is set.</param>
		/// <param name="sText">String value for the option.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.SetOptionString(string sOption, string sText) {
			return 0;
		}

		/// <summary>
		/// This method queries string options from your designer object.
		/// </summary>
		/// <param name="sOption">Designates the option that is queried.</param>
		/// <param name="psText">Always an empty string.</param>
		/// <returns>1 for "LL.MouseMove.HelpString", otherwise <b>LL_OK</b>.</returns>
		int ILLXObject.GetOptionString(string sOption, out string psText) {
			psText = String.Empty;
			
			if(sOption == "LL.MouseMove.HelpString")
				return 1;
			else
				return 0;
		}

		/// <summary>
		/// This method restores the properties of the designer object from the project file.
		/// </summary>
		/// <param name="pUnk">The stream holding the stored properties.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.SetParameters(object pUnk) {
			// Restore designer object properties
			try {
				ILlStream llStream = (ILlStream)pUnk;
				long lDummy;
				llStream.Seek(0, 0, out lDummy);

				LlMemoryStream stream = new LlMemoryStream(llStream);

				BinaryFormatter formatter = new BinaryFormatter();
				formatter.Binder = new PropertyBinder(this.GetType().Assembly);
				m_ObjectProperties = (IDictionary)formatter.Deserialize(stream);
			}
			catch {}
			return 0;
		}

		/// <summary>
		/// This method is called to save all data that should be stored within the project file.
		/// </summary>
		/// <param name="pUnk">The stream to write the properties to.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.GetParameters(object pUnk) {
			// Store designer object properties
			LlMemoryStream stream = new LlMemoryStream((ILlStream)pUnk);

			BinaryFormatter formatter = new BinaryFormatter();
			formatter.Serialize(stream, m_ObjectProperties);
			return 0;
		}
		
		/// <summary>
		/// This method generates a copy of the object.
		/// </summary>
		/// <param name="ppNewObj">The new (copy) object.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.Clone([MarshalAs(UnmanagedType.IUnknown)] out object ppNewObj) {
			ppNewObj = this.MemberwiseClone();
			DesignerObject objectClone = ppNewObj as DesignerObject;
			if(objectClone != null) {
				objectClone.m_ObjectProperties = new Hashtable();
				foreach(object objKey in this.ObjectProperties.Keys)
					objectClone.ObjectProperties.Add(objKey, this.ObjectProperties[objKey]);
			}

			return 0;
		}
		
		
		/// <summary>
		/// This method is executed when the object is first created. It raises the <see cref="CreateDesignerObject"/> event.
		/// </summary>
		/// <param name="hWndParent">Window handle of the designer window.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.FirstCreation(IntPtr hWndParent) {

			// Raise the CreateDesignerObject event
			this.OnCreateDesignerObject(new CreateDesignerObjectEventArgs(hWndParent));
			
			return 0;
		}

		/// <summary>
		/// Determines the minimum dimensions of a designer object. Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.GetMinDimensionsSCM(bool bForNew, ref int ptMinSize) {
			return LL_E_NOTIMPL;
		}

		/// <summary>
		/// This method is called when the object is printed or displayed in the preview or designer window.
		/// It raises the <see cref="DrawDesignerObject"/> event.
		/// </summary>
		/// <param name="hDC">The device context to draw on.</param>
		/// <param name="prcPaint">The rectangle to paint in.</param>
		/// <param name="hExportProfJob">Export profile job handle.</param>
		/// <param name="hExportProfList">Export profile list handle.</param>
		/// <param name="nExportVerbosity">Export verbosity.</param>
		/// <param name="nDestination">Output destination.</param>
		/// <param name="bSelected">Indicates if the drawing has to be done in selected mode.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.Show(IntPtr hDC, ref RECT prcPaint,
			IntPtr hExportProfJob, IntPtr hExportProfList,
			int nExportVerbosity, int nDestination, bool bSelected) {
			DrawDesignerObjectEventArgs e = new DrawDesignerObjectEventArgs(hDC, m_refhDC, (System.Drawing.Rectangle)prcPaint);
			this.OnDrawDesignerObject(e);
			e.Dispose();
			return 0;
		}

		/// <summary>
		/// Determines the bounding rectangle of a designer object. Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.GetTrueRect(ref RECT prc) {
			return LL_E_NOTIMPL;
		}
		
		/// <summary>
		/// This method gets the error code of your designer object.
		/// </summary>
		/// <returns>0.</returns>
		int ILLXObject.GetErrorcode() {
			return 0;
		}
		
		/// <summary>
		/// This method is called to get permission to break a page in the middle of the designer object.
		/// </summary>
		/// <returns>1, a page break is allowed.</returns>
		int ILLXObject.AllowPageBreak() {
			return 1;
		}

		/// <summary>
		/// This method is called to reset the print state of the object.
		/// </summary>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.ResetPrintState() {
			return 0;
		}
		
		/// <summary>
		/// This method forces a reset of the print state.
		/// </summary>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.ForceResetPrintState() {
			return 0;
		}

		/// <summary>
		/// Determines whether the object has to wait before printing.
		/// </summary>
		/// <returns>0.</returns>
		int ILLXObject.PrintWaiting() {
			return 0;
		}

		/// <summary>
		/// Determines whether the object has unfinished data.
		/// </summary>
		/// <returns>1.</returns>
		int ILLXObject.PrintUnfinished() {
			return 1;
		}

		/// <summary>
		/// Determines whether the object has finished printing.
		/// </summary>
		/// <returns>1.</returns>
		int ILLXObject.PrintFinished() {
			return 1;
		}

		/// <summary>
		/// Determines whether the object has finished printing in layers below the current one.
		/// </summary>
		/// <returns>1.</returns>
		int ILLXObject.PrintPastFinished() {
			return 1;
		}
		
		
		/// <summary>
		/// This method is called once by list &amp; label after the creation of the object instance. It passes
		/// the notification sink interface, which is kept for subsequent use.
		/// </summary>
		/// <param name="pNtfySink">The <strong>ILlXObjectNtfySink</strong> interface.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.SetNtfySink(object pNtfySink) {
			m_NtfySink = (ILlXObjectNtfySink)pNtfySink;
			return 0;
		}
		
		/// <summary>
		/// This method is called when the user wants to edit the object. It raises the <see cref="EditDesignerObject"/> event
		/// and updates the view.
		/// </summary>
		/// <param name="hWnd">Window handle of the designer window.</param>
		/// <param name="ptMouse">Mouse coordinate where the mouse was clicked.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.Edit(IntPtr hWnd, PointInt ptMouse) {
			EditDesignerObjectEventArgs e = new EditDesignerObjectEventArgs(hWnd);
			this.OnEditDesignerObject(e);
			m_NtfySink.UpdateView(((e.HasChanged == true) ? 2 : 0), true);
			return 0;
		}
		
		
		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.ClearEditPartInfo() {
			return LL_E_NOTIMPL;
		}
		
		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.CanEditPart(PointInt ptMouse, IntPtr phMenu) {
			return LL_E_NOTIMPL;
		}
		
		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.EditPart(IntPtr hWnd, PointInt ptMouse, int nMenuID) {
			return LL_E_NOTIMPL;
		}
		
		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.CancelEditPart() {
			return LL_E_NOTIMPL;
		}
		
		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.OnDragDrop([MarshalAs(UnmanagedType.IUnknown)]object pDataObj, int grfKeyState, int p, int pdwEffect, bool bQuery) {
			return LL_E_NOTIMPL;
		}

		/// <summary>
		/// Determines whether an object supports setting its font.
		/// </summary>
		/// <param name="pbSupported">Always TRUE.</param>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.IsSetFontSupported(out bool pbSupported) {
			pbSupported = true;
			return 0;
		}

		/// <summary>
		/// This method is called when the user has chosen a new font for the object.
		/// </summary>
		/// <returns><b>LL_OK</b>.</returns>
		int ILLXObject.SetFont(IntPtr pLF, int nSize, IntPtr rgbColor) {
			this.Font = Font.FromLogFont(pLF);
			return 0;
		}
		
		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.OnObject(IntPtr hDC, PointInt ptMouse) {
			return LL_E_NOTIMPL;
		}
		
		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.InObject(IntPtr hDC, PointInt ptMouse) {
			return LL_E_NOTIMPL;
		}

		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.CalcDistanceToFrame(IntPtr hDC, PointInt ptMouse, ref int pnDistance) {
			return LL_E_NOTIMPL;
		}

		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.OnMouseMove(IntPtr hDC, PointInt ptMouse, ref IntPtr phCrs) {
			return LL_E_NOTIMPL;
		}

		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.OnMouseLButton(IntPtr hDC, PointInt ptMouse, IntPtr hWnd) {
			return LL_E_NOTIMPL;
		}

		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.OnDeclareChartRow() {
			return LL_E_NOTIMPL;
		}

		/// <summary>
		/// Not implemented.
		/// </summary>
		/// <returns>E_NOTIMPL.</returns>
		int ILLXObject.CanCreateObjectFromType(int nLLType, string sVarName, [MarshalAs(UnmanagedType.LPStruct)]ref RECT prcCreate) {
			return LL_E_NOTIMPL;
		}

		#endregion //ILLXObject methods

		#region Member Properties
		/// <summary>
		/// A name for the designer object.
		/// </summary>
		[DefaultValue(""), Category("Designer"),Description("Name of the designer object")]
		public string ObjectName {
			get {
				return m_ObjectName;
			}
			set {
				m_ObjectName = value;
			}
		}

		/// <summary>A description of the designer object which helps the user for a better understanding what is going on.</summary>
		[
		DefaultValue(""), Category("Designer"),
		Description("Description of the designer object")
		]
		public string Description {
			get {
				return m_Description;
			}
			set {
				m_Description = value;
			}
		}

		/// <summary>An Icon for the designer object, which needs to have a size of 16x16 pixels.</summary>
		[
		DefaultValue(null), Category("Designer"),
		Description("Icon for the designer object (16x16 pixels)")
		]
		public System.Drawing.Icon Icon {
			get {
				return m_Icon;
			}
			set {
				m_Icon = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the default font.
		/// </summary>
		[
		DefaultValue(null), Category("Designer"),
		Description("Description of the designer object")
		]
		public System.Drawing.Font Font {
			get {
				return m_Font;
			}
			set {
				m_Font = value;
			}
		}
		
		/// <summary>
		/// Gets a propery bag object were a designer object can stores it's properties.
		/// </summary>
		[
		Browsable(false)
		]
		public IDictionary ObjectProperties {
			get {
				return m_ObjectProperties;
			}
		}
		#endregion //Member Properties

		#region Events

		/// <summary>
		/// Occurs when the custom designer object has to be drawn, e.g. on screen or printer.
		/// </summary>
		[ 
		Browsable(true),
		Description("Allows to draw your custom designer object")
		]
		public event DrawDesignerObjectHandler DrawDesignerObject;		
		
		/// <summary>
		/// Called when the on draw designer object event occurs.
		/// </summary>
		protected virtual void OnDrawDesignerObject(DrawDesignerObjectEventArgs e) {
			if (DrawDesignerObject != null) {
				DrawDesignerObject(this, e);
			}
		}

		/// <summary>
		/// Occurs when the user wants to edit a specific designer object. 
		/// </summary>
		[ 
		Browsable(true),
		Description("Allows to edit your custom designer object")
		]
		public event EditDesignerObjectHandler EditDesignerObject;		

		/// <summary>
		/// Called when the on edit designer object event occurs.
		/// </summary>
		protected virtual void OnEditDesignerObject(EditDesignerObjectEventArgs e) {
			if (EditDesignerObject != null) {
				EditDesignerObject(this, e);
			}
		}

		/// <summary>
		/// Occurs when the designer object is placed on the workspace for the first time.
		/// </summary>
		[ 
		Browsable(true),
		Description("Occurs if an object is firstly placed on the workspace")
		]
		public event CreateDesignerObjectHandler CreateDesignerObject;		

		/// <summary>
		/// Called when the create designer object event occurs (FirstCreation).
		/// </summary>
		protected virtual void OnCreateDesignerObject(CreateDesignerObjectEventArgs e) {
			if (CreateDesignerObject != null) {
				CreateDesignerObject(this, e);
			}
		}
		
		#endregion //Events

		/// <summary>Limits the types that may be restored from the stored properties.</summary>
		private sealed class PropertyBinder : SerializationBinder {
			private readonly System.Reflection.Assembly m_Owner;

			public PropertyBinder(System.Reflection.Assembly owner) {
				m_Owner = owner;
			}

			public override Type BindToType(string assemblyName, string typeName) {
				Type type = Type.GetType(typeName + ", " + assemblyName, false);
				if(type != null && IsAllowed(type))
					return type;
				throw new SerializationException("Type not allowed: " + typeName);
			}

			private bool IsAllowed(Type type) {
				while(type.IsArray)
					type = type.GetElementType();
				if(type.IsPrimitive || type.IsEnum || type == typeof(string) || type == typeof(decimal)
					|| type == typeof(DateTime) || type == typeof(TimeSpan) || type == typeof(Guid)
					|| type == typeof(object) || type == typeof(Hashtable))
					return true;
				if(type.Assembly == m_Owner || type.Assembly == typeof(DesignerObject).Assembly)
					return true;
				return type.Assembly == typeof(Color).Assembly && type.Namespace == "System.Drawing";
			}
		}
	}
	#region EventArgs classes
	
	/// <summary>
	/// Provides data for the <see cref="DesignerObject.DrawDesignerObject"/> event.
	/// </summary>
	public class DrawDesignerObjectEventArgs:EventArgs,IDisposable {
		private Graphics _Graphics;
		private System.Drawing.Rectangle _ClipRectangle;

		/// <summary>Initializes a new instance of the <see cref="EventArgs"/> class, using the specified arguments as the values to initialize the
		/// <see cref="Graphics"/> and <see cref="ClipRectangle"/> properties.</summary>
		public DrawDesignerObjectEventArgs(IntPtr hDC, IntPtr refhDC, System.Drawing.Rectangle clipRectangle) {
			_ClipRectangle = clipRectangle;
			_Graphics = GDIPlusHelper.GetGraphicsFromhDC(hDC, refhDC, clipRectangle);
		}

		/// <summary>Required for IDisposable interface, calls Dispose method of Graphics object in this class.</summary>
		public void Dispose() {
			_Graphics.Dispose();
		}

		/// <summary>Gets the device to draw on.</summary>
		public Graphics Graphics {
			get {
				return _Graphics;
			}
		}

		/// <summary>Gets the rectangle in which to paint.</summary>
		public System.Drawing.Rectangle ClipRectangle {
			get {
				return _ClipRectangle;
			}
		}
	}

	/// <summary>
	/// Provides data for the <see cref="DesignerObject.EditDesignerObject"/> event.
	/// </summary>
	public class EditDesignerObjectEventArgs:EventArgs {
		private IntPtr _hWnd;
		private bool _HasChanged = false;

		/// <summary>Initializes a new instance of the <see cref="EventArgs"/> class, using the specified arguments as the values to initialize the
		/// <see cref="DesignerWindow"/> property.</summary>
		public EditDesignerObjectEventArgs(IntPtr hWnd) {
			_hWnd = hWnd;
		}

		/// <summary>Gets the IWin32Window handle of the designer window to edit the designer object in.</summary>
		public IWin32Window DesignerWindow {
			get {
				return new DesignerWindow(_hWnd);
			}
		}

		/// <summary>Determines wether the designer object has been modified and thus the view needs to be updated.</summary>
		public bool HasChanged {
			get {
				return _HasChanged;
			}
			set {
				_HasChanged = value;
			}
		}
	}

	/// <summary>
	/// Provides data for the <see cref="DesignerObject.CreateDesignerObject"/> event.
	/// </summary>
	public class CreateDesignerObjectEventArgs:EventArgs {
		private IntPtr _hWnd;

		/// <summary>Initializes a new instance of the <see cref="EventArgs"/> class, using the specified arguments as the values to initialize the
		/// <see cref="DesignerWindow"/> property.</summary>
		public CreateDesignerObjectEventArgs(IntPtr hWnd) {
			_hWnd = hWnd;
		}

		/// <summary>Gets the IWin32Window handle of the designer window to edit the designer object in.</summary>
		public IWin32Window DesignerWindow {
			get {
				return new DesignerWindow(_hWnd);
			}
		}
	}
	#endregion EventArgs classes
	
	#region Collection class

	/// <summary>
	/// A mapping collection of <see cref="DesignerObject"/> items.
	/// </summary>
	public class DesignerObjectCollection:System.Collections.CollectionBase {
		/// <summary>Gets or sets the item at the specified index in this collection.</summary>
		public DesignerObject this[int index] {
			get {
				return (DesignerObject)List[index];
			}
			set {
				List[index] = value;
			}
		}

		/// <summary>Add the specified item to this collection.</summary>
		public int Add(DesignerObject value) {
			return List.Add(value);
		}

		/// <summary>Add the specified array of items to this collection.</summary>
		public void AddRange(DesignerObject[] value) {
			for(int i = 0; i < value.Length; i++) {
				Add(value[i]);
			}
		}

		/// <summary>Add the specified collection of items to this collection.</summary>
		public void AddRange(DesignerObjectCollection value) {
			for(int i = 0; i < value.Count; i++) {
				Add(value[i]);
			}
		}

		/// <summary>Determines whether this collection contains the specified <see cref="DesignerObject"/>.</summary>
		public bool Contains(DesignerObject value) {
			return List.Contains(value);
		}

		/// <summary>Copies this collection (or some of it) to the specified array at the specified index.</summary>
		public void CopyTo(DesignerObject[] array, int index) {
			List.CopyTo(array, index);
		}

		/// <summary>Determines the index of the specified <see cref="DesignerObject"/> in this collection.</summary>
		public int IndexOf(DesignerObject value) {
			return List.IndexOf(value);
		}

		/// <summary>Inserts the specified <see cref="DesignerObject"/> into this collection at the specified index.</summary>
		public void Insert(int index, DesignerObject value) {
			List.Insert(index, value);
		}

		/// <summary>Gets the enumerator for this collection.</summary>
		public new DesignerObjectEnumerator GetEnumerator() {
			return new DesignerObjectEnumerator(this);
		}

		/// <summary>Removes the specified <see cref="DesignerObject"/> from this collections.</summary>
		/// <param name="value"></param>
		public void Remove(DesignerObject value) {
			List.Remove(value);
		}


		/// <summary>An enumerator class for enumerating the contents of a <see cref="DesignerObjectCollection"/> class.</summary>
		public class DesignerObjectEnumerator:System.Collections.IEnumerator {
			private System.Collections.IEnumerator baseEnumerator;
			private System.Collections.IEnumerable temp;

			/// <summary>Initializes a new instance of the <see cref="DesignerObjectEnumerator"/> class for the given <see cref="DesignerObjectCollection"/> object.</summary>
			public DesignerObjectEnumerator(DesignerObjectCollection mappings) {
				this.temp = ( ( System.Collections.IEnumerable ) ( mappings ) );
				this.baseEnumerator = temp.GetEnumerator();
			}

			/// <summary>Gets the current <see cref="DesignerObject"/> in this enumeration.</summary>
			public DesignerObject Current {
				get {
					return ( ( DesignerObject ) ( this.baseEnumerator.Current ) );
				}
			}

			object System.Collections.IEnumerator.Current {
				get {
					return ( this.baseEnumerator.Current );
				}
			}

			/// <summary>Moves to the next element in this enumeration.</summary>
			/// <returns>Returns true, if successful.</returns>
			public bool MoveNext() {
				return this.baseEnumerator.MoveNext();
			}

			bool System.Collections.IEnumerator.MoveNext() {
				return this.baseEnumerator.MoveNext();
			}

			/// <summary>Resets this enumerator to the first element in this enumeration.</summary>
			public void Reset() {
				this.baseEnumerator.Reset();
			}	

			void System.Collections.IEnumerator.Reset() {
				this.baseEnumerator.Reset();
			}

		}
	}
	
	#endregion Collection class
}
