using System;
namespace evrilix.ListLabel13.Dom {
	#region Project class
	/// <summary>
	/// This class supports the basic operations which are needed by all kinds of projects.
	/// </summary>
	public abstract class ListLabelDomProjectBase: ListLabelDomItem {
		private bool projectLoaded;

		private LlProject currentProjectType;

		private ListLabelDomPropertySettings settings;
		private ListLabelDomCollectionObjectBases objectCollection;
		private ListLabelDomCollectionUserVariables userVariableCollection;
		private ListLabelDomCollectionSumVariables sumVariableCollection;
		private ListLabelDomCollectionProjectParameters projectParameterCollection;
		private ListLabelDomPropertyPrinters printers;
		private ListLabelDomCollectionLayers layerCollection;
		private ListLabelDomCollectionTemplates templateCollection;
		#region Constructor / Destructor
		/// <summary>
		/// DOM-Project class constructor. Call this class once per job.
		/// </summary>
		protected ListLabelDomProjectBase(ListLabel parentComponent, LlProject projectType):base(parentComponent, DomElement.Project) {
			currentProjectType = projectType;
		}

		/// <summary>
		/// DOM-Project destructor.
		/// </summary>
		~ListLabelDomProjectBase() {
			Close();
		}
		#endregion

		#region Project methods
		/// <summary>
		/// Gets a handle to the list &amp; label project that is created inside of a connected form designer.
		/// </summary>
		/// <remarks>
		/// Under normal circumstances you will not have to call this function. It is only used when you
		/// set a form designer to the <b>FormDesigner</b> property of the list &amp; label control and want
		/// to work on list &amp; label's Data Object Model of this project.
		/// </remarks>
		public void GetFromParent() {
			Close();
			domHandle = parentComponent.Core.LlDomGetProject();
		}

		/// <summary>
		/// Opens an existing project.
		/// Call <strong>Open</strong> if you want to change the properties of a project or if you
		/// just want to load a layout or data definition in list &amp; label.
		/// </summary>
		/// <param name="projectFile">Filename of the project to be opened.</param>
		/// <param name="fileMode"><see cref="LlDomFileMode"/> specifies how to open the file.</param>
		public void Open(string projectFile, LlDomFileMode fileMode) {
			Open(projectFile, fileMode, LlDomAccessMode.ReadWrite, false);
		}

		/// <summary>
		/// Opens an existing project.
		/// Call <strong>Open</strong> if you want to change the properties of a project or if you
		/// just want to load a layout or data definition in list &amp; label.
		/// </summary>
		/// <param name="projectFile">Filename of the project to be opened.</param>
		/// <param name="fileMode"><see cref="LlDomFileMode"/> specifies how to open the file.</param>
		/// <param name="accessMode"><see cref="LlDomAccessMode"/> allows you to choose between write and read-only access.</param>
		public void Open(string projectFile, LlDomFileMode fileMode, LlDomAccessMode accessMode) {
			Open(projectFile, fileMode, accessMode, false);
		}

		/// <summary>
		/// Opens an existing project.
		/// Call <strong>Open</strong> if you want to change the properties of a project or if you
		/// just want to load a layout or data definition in list &amp; label.
		/// </summary>
		/// <param name="projectFile">Filename of the project to be opened.</param>
		/// <param name="fileMode"><see cref="LlDomFileMode"/> specifies how to open the file.</param>
		/// <param name="accessMode"><see cref="LlDomAccessMode"/> allows you to choose between write and read-only access.</param>
		/// <param name="ignoreErrors">Set this parameter to true to suppress formal errors in files.</param>
		public void Open(string projectFile, LlDomFileMode fileMode, LlDomAccessMode accessMode, bool ignoreErrors) {
			Close();

			parentComponent.Core.LlProjectOpen(currentProjectType, projectFile, (int)fileMode | (int)accessMode | ((ignoreErrors == true) ? 0x08000000 : 0));

			domHandle = parentComponent.Core.LlDomGetProject();
			projectLoaded = true;
		}

		/// <summary>
		/// Saves all changes made since the last call either to this method or to <strong>Open</strong>.
		/// </summary>
		public void Save() {
			if(projectLoaded == true) {
				parentComponent.Core.LlProjectSave("");
			}
		}

		/// <summary>
		/// Saves all changes made since the last call either to this method or to <strong>Open</strong>.
		/// </summary>
		/// <param name="projectFile">Project name.</param>
		public void Save(string projectFile) {
			if(projectLoaded == true) {
				parentComponent.Core.LlProjectSave(projectFile);
			}
		}

		/// <summary>
		/// Closes a project and releases all structures associated with it.
		/// </summary>
		public void Close() {
			domHandle = 0;
			ResetInformation();
			if(projectLoaded == true) {
				parentComponent.Core.LlProjectClose();
				projectLoaded = false;
			}
		}
		#endregion

		#region Properties
		/// <summary>
		/// DOM-Project property to control internal setting for design tracking during redraws.
		/// This property can only be set.
		/// </summary>
		public string DesignerRedraw {
			set {
				try {
					SetProperty("DesignerRedraw", value);
				} catch(ListLabelException) {
				}
			}
		}

		/// <summary>
		/// DOM-Project property to gain access to the settings of the project.
		/// </summary>
		public ListLabelDomPropertySettings Settings {
			get {
				if(domHandle == 0) {
					return null;
				}

				if(settings == null) {
					settings = new ListLabelDomPropertySettings(GetObject("Settings"));
				}
				return settings;
			}
		}

		/// <summary>
		/// DOM-Project property to gain access to the collection of objects of the project.
		/// </summary>
		public ListLabelDomCollectionObjectBases Objects {
			get {
				if(domHandle == 0) {
					return null;
				}

				if(objectCollection == null) {
					objectCollection = new ListLabelDomCollectionObjectBases(GetObject("Objects"));
				}
				return objectCollection;
			}
		}

		/// <summary>
		/// DOM-Project property to gain access to the collection of user variables of the project.
		/// </summary>
		public ListLabelDomCollectionUserVariables UserVariables {
			get {
				if(domHandle == 0) {
					return null;
				}

				if(userVariableCollection == null) {
					userVariableCollection = new ListLabelDomCollectionUserVariables(GetObject("UserVars"));
				}
				return userVariableCollection;
			}
		}

		/// <summary>
		/// DOM-Project property to gain access to the collection of sum variables of the project.
		/// </summary>
		public ListLabelDomCollectionSumVariables SumVariables {
			get {
				if(domHandle == 0) {
					return null;
				}

				if(sumVariableCollection == null) {
					sumVariableCollection = new ListLabelDomCollectionSumVariables(GetObject("SumVars"));
				}
				return sumVariableCollection;
			}
		}

		/// <summary>
		/// DOM-Project property to gain access to the collection of project parameters of the project.
		/// </summary>
		public ListLabelDomCollectionProjectParameters ProjectParameters {
			get {
				if(domHandle == 0) {
					return null;
				}
				if(projectParameterCollection == null) {
					projectParameterCollection = new ListLabelDomCollectionProjectParameters(GetObject("ProjectParameters"));
				}
				return projectParameterCollection;
			}
		}

		/// <summary>
		/// This method resets every information, the DOM of the project has stored internally.
		/// </summary>
		public virtual void ResetInformation() {
			settings = null;
			objectCollection = null;
			userVariableCollection = null;
			sumVariableCollection = null;
			projectParameterCollection = null;
			printers = null;
			layerCollection = null;
			templateCollection = null;
		}

		/// <summary>
		/// DOM-Project property to get or set user data stored with the project.
		/// </summary>
		public string UserData {
			get {
				if(domHandle == 0) {
					return null;
				}
				return GetProperty("UserData");
			}
			set {
				SetProperty("UserData", value);
			}
		}

		/// <summary>
		/// DOM-Project property to control printer page ranges to be printed. You can test and set this property.
		/// If the value of this property is "" all pages are printed. Pages number are seperated by ','.
		/// </summary>
		/// <remarks>
		/// Example: "1,3" prints page 1 and 3 and "1-5" prints page 1 to 5. An empty string "" indicates all pages.
		/// </remarks>
		public string PageRanges {
			get {
				try {
					return GetProperty("PageRanges");
				} catch(ListLabelException) {
					return "";
				}
			}
			set {
				SetProperty("PageRanges", value);
			}
		}

		/// <summary>
		/// Gets whether the project has been modified. Returns null if the property is unknown.
		/// </summary>
		public string Changed { 
			get {
				try {
					return GetProperty("Changed");
				} catch(LL_UnknownProperty_Exception) {
					return null;
				}
			}
		}

		/// <summary>
		/// DOM-Project property to gain access to the collection of printers of the project.
		/// </summary>
		public ListLabelDomPropertyPrinters Printers { 
			get {
				if(domHandle == 0) {
					return null;
				}

				if(printers == null) {
					printers = new ListLabelDomPropertyPrinters(GetObject("Printers"));
				}
				return printers;
			}
		}

		/// <summary>
		/// DOM-Project property to gain access to the collection of layers of the project.
		/// </summary>
		public ListLabelDomCollectionLayers Layers {
			get {
				if(domHandle == 0) {
					return null;
				}

				if(layerCollection == null) {
					layerCollection = new ListLabelDomCollectionLayers(GetObject("Layers"));
				}
				return layerCollection;
			}
		}

		/// <summary>
		/// DOM-Project property to gain access to the collection of project templates of the project.
		/// </summary>
		public ListLabelDomCollectionTemplates ProjectTemplates {
			get {
				if(domHandle == 0) {
					return null;
				}

				if(templateCollection == null) {
					templateCollection = new ListLabelDomCollectionTemplates(GetObject("ProjectTemplates"));
				}
				return templateCollection;
			}
		}
		#endregion //Properties
	}
	#endregion //Project class

	#region List Project class
	/// <summary>
	/// This class contains all necessary methods for list projects.
	/// </summary>
	public class ListLabelDomProjectList:ListLabelDomProjectBase {
		private ListLabelDomPropertyLayoutList layout;
		/// <summary>
		/// DOM-List project constructor.
		/// </summary>
		public ListLabelDomProjectList(ListLabel parentComponent):base(parentComponent, LlProject.List) {
		}

		/// <summary>
		/// DOM-Project property to gain access to the layout of this project.
		/// </summary>
		public ListLabelDomPropertyLayoutList Layout { 
			get {
				if(domHandle == 0) {
					return null;
				}

				if(layout == null) {
					layout = new ListLabelDomPropertyLayoutList(GetObject("Layout"));
				}
				return layout;
			}
		}

		/// <summary>
		/// This method resets every information, the DOM of the project has stored internally.
		/// </summary>
		public override void ResetInformation() {
			base.ResetInformation();
			layout = null;
		}
	}
	#endregion //List Project

	#region Label Project class
	/// <summary>
	/// This class contains all necessary methods for label projects.
	/// </summary>
	public class ListLabelDomProjectLabel:ListLabelDomProjectBase {
		private ListLabelDomPropertyLayoutLabel layout;

		#region Constructor / Destructor
		/// <summary>
		/// DOM-Label project constructor.
		/// </summary>
		public ListLabelDomProjectLabel(ListLabel parentComponent):base(parentComponent, LlProject.Label) {
		}
		#endregion //Constructor / Destructor
		#region Properties
		/// <summary>
		/// DOM-Label project property to gain access to the label layout.
		/// </summary>
		public ListLabelDomPropertyLayoutLabel Layout { 
			get {
				if(domHandle == 0) {
					return null;
				}

				if(layout == null) {
					layout = new ListLabelDomPropertyLayoutLabel(GetObject("Layout"));
				}
				return layout;
			}
		}

		/// <summary>
		/// This method resets every information, the DOM of the project has stored internally.
		/// </summary>
		public override void ResetInformation() {
			base.ResetInformation();
			layout = null;
		}
		#endregion //Properties
	}
	#endregion //Label Project

	#region Card Project class
	/// <summary>
	/// This class contains all necessary methods for card projects.
	/// </summary>
	public class ListLabelDomProjectCard:ListLabelDomProjectBase {
		private ListLabelDomPropertyLayoutCard layout;

		#region Constructor / Destructor
		/// <summary>
		/// DOM-Card project constructor.
		/// </summary>
		public ListLabelDomProjectCard(ListLabel parentComponent):base(parentComponent, LlProject.Card) {
		}
		#endregion //Constructor / Destructor
		#region Properties
		/// <summary>
		/// DOM-Card project property to gain access to the layout of this project. 
		/// </summary>
		public ListLabelDomPropertyLayoutCard Layout { 
			get {
				if(domHandle == 0) {
					return null;
				}

				if(layout == null) {
					layout = new ListLabelDomPropertyLayoutCard(GetObject("Layout"));
				}
				return layout;
			}
		}

		/// <summary>
		/// This method resets every information, the DOM of the project has stored internally.
		/// </summary>
		public override void ResetInformation() {
			base.ResetInformation();
			layout = null;
		}
		#endregion //Properties
	}
	#endregion //Card Project
}
