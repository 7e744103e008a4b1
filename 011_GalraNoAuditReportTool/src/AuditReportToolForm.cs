/*
 * The main window of an audit report tool, covering start-up, layout and the filter and action
 * pickers. The constructor reads a feature flag, builds the designer controls, sets the logging
 * menu, configures ExceptionHandler, checks for Excel and subscribes to proxy connectivity events.
 * It then calls SetupControls, which resets every filter, date and breadcrumb and rebuilds the
 * actions tree, and finally adds the status bar. The actions tree lists AuditAction values allowed
 * for the package version read from the database, grouped by category, with two parallel cache
 * trees. OnClosing removes the connectivity handlers that the constructor added.
 */
namespace GalraNo.AuditReportTool {
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.Configuration;
	using System.Diagnostics;
	using System.Drawing;
	using System.Linq;
	using System.Reflection;
	using System.Text;
	using System.Threading;
	using System.Web.Configuration;
	using System.Windows.Forms;
	using Microsoft.Practices.Unity;
	using GalraNo.Audit.Client;
	using GalraNo.AuditReportTool.BootStrapper;
	using GalraNo.AuditReportTool.Common;
	using GalraNo.AuditReportTool.Contract;
	using GalraNo.AuditReportTool.Controls;
	using GalraNo.AuditReportTool.Model;
	using GalraNo.AuditReportTool.Model.MemorizedReport;
	using GalraNo.AuditReportTool.Service;
	using GalraNo.Contract.Audit.Common;
	using GalraNo.Contract.Audit.Reporting;
	using GalraNo.Core;
	using GalraNo.Core.ExceptionHandling;
	using GalraNo.Core.Logging;
	using GalraNo.Data;
	using GalraNo.Epm.Components.Images;
	using GalraNo.Epm.Components.UI;
	using GalraNo.iFX.Proxy;
	using GalraNo.iFX.Utilities.LogViewer;
	using TextBox = System.Windows.Forms.TextBox;
	using AuditReportResult = GalraNo.AuditReportTool.Common.AuditReportResult;
	using Utilities = GalraNo.AuditReportTool.Common.Utilities;

	public partial class AuditReportToolForm : Form {
		private AuditReportResult _results;
		private List<AuditDataTrail> _dataTrailList;
		private AuditFilterData _exportFilter;
		private bool _searchClicked;
		/// <summary>
		/// Selected filter values; SetupControls sets these to null, and the breadcrumb code treats
		/// null and empty arrays alike as no selection.
		/// </summary>
		public Enterprise[] _selectedEnterprises;
		public Practice[] _selectedPractices;
		private MemorizedReportDTO _selectedMemorizedReport;
		public UserWithGroups[] _selectedUsers;
		public PersonResult[] _selectedPersons;
		Encounter[] _selectedEncounters;
		private List<MemorizedReportDTO> AllReports = new List<MemorizedReportDTO>();
		private string previousActionSearch;
		private bool _bHandleCheckEvent = true;
		private ToolTip filterToolTip = new ToolTip();
		MemorizedReportDTO _selectedItems;
		/// <summary>
		/// Text-only copy of treeViewActions filled by CreateActionsTreeCache; its nodes carry no
		/// Name or Tag.
		/// </summary>
		private TreeView actionsCacheTreeView = new TreeView();
		public List<PersonResult> selectedPersonsCache = new List<PersonResult>();
		public List<Encounter> selectedEncounterCache = new List<Encounter>();
		public List<string> selectedActionCategory = new List<string>();
		public ArrayList selectedActionFilter = new ArrayList();
		private CancellationTokenSource tokenCancel;
		private PauseTokenSource pauseTokeSource;
		protected StatusBar mainStatusBar = new StatusBar();
		protected StatusBarPanel statusPanel = new StatusBarPanel();
		protected StatusBarPanel datetimePanel = new StatusBarPanel();
		protected StatusBarPanel downloadStatusPanel = new StatusBarPanel();
		protected StatusBarProgressPanel progressBarPanel = new StatusBarProgressPanel();
		private bool _excelInstalled;
		int _reportRecordsCount;
		private string releaseVersion = string.Empty;
		public List<System.Guid> selectedPersonId;
		/// <summary>
		/// Placeholder text that SetupControls puts in txtActionsSearch, drawn in silver.
		/// </summary>
		private const string defaultSearchText = "Start typing here to search";
		#region Dynamic Button Creation

		/// <summary>
		/// Clone-based copy built in step with treeViewActions by LoadActionsTreeView; unlike
		/// actionsCacheTreeView, its action nodes keep their Name and their AuditAction Tag.
		/// </summary>
		private TreeView _fieldsTreeCache = new TreeView();
		/// <summary>
		/// Each of these ten fields is typed as object but is given its own 100-slot object array
		/// in the constructor.
		/// </summary>
		object _UndotxtEnterprises;
		object _UndotxtPractices;
		object _UndotxtUsers;
		object _UndotxtPersons;
		object _UndotxtEncounters;
		object _listUndotxtEnterprises;
		object _listUndotxtPractices;
		object _listUndotxtUsers;
		object _listUndotxtPersons;
		object _listUndotxtEncounters;
		/// <summary>
		/// Per-textbox counters that start at zero.
		/// </summary>
		int txtEnterprisesStackCount = 0;
		int txtPracticesStackCount = 0;
		int txtUsersStackCount = 0;
		int txtPersonsStackCount = 0;
		int txtEncountersStackCount = 0; 
		#endregion

		private TextBox filterTextBox;
		private bool blockedKey;
		private int cursorIndex;
		private TextBox scopedFilterTextbox;
		/// <summary>
		/// Fixed once in the constructor from the OpenXML feature flag and read-only afterwards.
		/// </summary>
		private readonly bool _useOpenXml;
		private int previousVariablePosition;

		#region Controls

		private System.ComponentModel.IContainer components;
		private ReportFilterControl _reportFilterControl;
		private ToolStrip toolStrip1;
		private ToolStripButton _filterToolStripButton;
		private MenuStrip menuStrip1;
		private ToolStripMenuItem fileToolStripMenuItem;
		private ToolStripMenuItem exitToolStripMenuItem;
		private ToolStripButton _previewReportToolStripButton;
		private ToolStripButton _printReportToolStripButton;
		private Label label1;
		private ToolStripMenuItem helpToolStripMenuItem;
		private ToolStripMenuItem _helpAboutTsMenuItem;
		private ToolStripMenuItem _filePrintTsMenuItem;
		private ToolStripMenuItem _filePrintPreviewTspMenuItem;
		private ToolStripSeparator toolStripMenuItem1;
		private GalraNo.AuditReportTool.Controls.StatusStrip statusStrip1;
		private ToolStripStatusLabel _messageTsStatusLabel;
		private GalraNo.Controls.NGSplitter ngSplitter1;
		private Panel panel1;
		private Panel panel2;
		private ToolStripMenuItem _fileExportToExcelTspMenuItem;
		private ToolStripButton _exportToExcelToolStripButton;
		private ToolStripMenuItem traceToolStripMenuItem;
		private ToolStripMenuItem traceSettingsToolStripMenuItem;
		private ToolStripMenuItem defaultToolStripMenuItem1;
		private ToolStripMenuItem debugToolStripMenuItem1;
		private Panel panel4;
		private GalraNo.Controls.GradientPanel gradientPanel1;
		private AuditViewControl _auditViewControl;
		private GalraNo.Controls.NGSplitter ngSplitter2;
		private AuditDetailControl _auditDetailControl;
		private Splitter splitter1;
		private Panel panel3;
		private Label lblEnterpriseBreadcrumb;
		private Label lblStartDateRange;
		private Label lblSelectedFiltersHeader;
		private Button btnSettings;
		private Button btnActions;
		private Button btnFilters;
		private Button btnSaveReportOptions;
		private Button btnSearch;
		private Button btnClear;
		private Label lblPracticeBreadcrumb;
		private Label lblEncounterBreadcrumb;
		private Label lblPersonBreadcrumb;
		private Label lblUserBreadcrumb;
		private Label lblFilters;
		private Label lblPractices;
		private Label lblEnterprises;
		private TextBox txtPersons;
		private TextBox txtPractices;
		private TextBox txtEnterprises;
		private Label lblPersons;
		private Label lblUsers;
		private TextBox txtUsers;
		private Button btnEnterprisesFilterSelect;
		private Button btnEnterpriseClear;
		private Button btnFiltersClose;
		private Label lblEncounter;
		private TextBox txtEncounters;
		private Button btnEncoutersFiltersSelect;
		private Button btnEncouterClose;
		private Button btnPersonsFilersSelect;
		private Button btnPersonsClear;
		private Button btnUsersFiltersSelect;
		private Button btnUsersClose;
		private Button btnPracticesFilterSelect;
		private Button btnPracticesClose;
		private Label lblSettings;
		private DateTimePicker dateTimePickerStop;
		private DateTimePicker dateTimePickerStartDate;
		private Label lblStopDate;
		private Label lblStartDate;
		private Button btnSettingsClose;
		private ComboBox comboBoxResultLimit;
		private Label lblResultLimit;
		private GalraNo.Controls.Panels.HotTrackPanel pnlFilters;
		private GalraNo.Controls.Panels.HotTrackPanel pnlActions;
		private Button btnActionsClose;
		private Label lblActions;
		private TreeView treeViewActions;
		private GalraNo.Controls.Panels.HotTrackPanel pnlSettings;
		private TextBox txtActionsSearch;
		private Button btnActionsSearchClear;
		private GalraNo.Controls.Buttons.ToolTipButton btnActionsExpandAllTooltip;
		private GalraNo.Controls.Buttons.ToolTipButton btnActionsCollapseAllTooptip;
		private Button btnDeselectAll;
		private Button btnSelectAllNodes;
		private Label lblStopDateRange;
		private Label lblActionsBreadCrumb;
		private GalraNo.Controls.GradientLabel gradientLabel1;
		private ToolStripButton memorizedReportToolStripButton;
		private ToolStripButton cancelExportToolStripButton;
		private GroupBox groupBox1;
		private GalraNo.Controls.Grids.NGListView lstTopFiveMemReports;
		private ColumnHeader rptDescription;
		private ColumnHeader reportTitleColumnHeader;
		private Label lblNoRecordsFound;
		private ToolStripMenuItem _csvExportMenuItem;
		private ToolStripMenuItem _htmlExportMenuItem;
		private ToolStripMenuItem _asciiExportMenuItem;
		private ToolStripButton _csvExportTsButton;
		private ToolStripButton _htmlExportTsButton;
		private ToolStripButton _asciiExportTsButton;
		private GalraNo.Controls.Panels.HotTrackPanel pnlMultipleDelete;
		private Label lblDeleteMultiple;
		private ListView lstvDeleteMultiple;
		private Button btnMultipleDeleteClose;
		private Button btnDeleteMutliple;
		private Button btnCrossMultipleDelete;

		#endregion

		#region INIT
	
		public AuditReportToolForm( string releaseVersion ) {

			try {
				this.releaseVersion = releaseVersion;
				// The flag is read before InitializeComponent, so it is already set when the
				// controls are created.
				_useOpenXml = Utilities.IsFeatureFlagEnabled(Constants.EnabledOpenXMLFeatureFlagName);

				this.InitializeComponent();

				// Must follow InitializeComponent, because it sets the Checked state of menu items
				// that InitializeComponent creates.
				this.SetLoggingMenu();

				this._exportToExcelToolStripButton.Image = MITAREXImages.LoadImageIcon( MITAREXImages.IconType.Xls_Icon );
				this._fileExportToExcelTspMenuItem.Image = MITAREXImages.LoadImageIcon( MITAREXImages.IconType.Xls_Icon );

				// Every undo field gets a separate array, so no two text boxes share storage.
				_UndotxtEnterprises = new object[100];
				_UndotxtPractices = new object[100];
				_UndotxtUsers = new object[100];
				_UndotxtPersons = new object[100];
				_UndotxtEncounters = new object[100];
				
				_listUndotxtEnterprises = new object[100];
				_listUndotxtPractices = new object[100];
				_listUndotxtUsers = new object[100];
				_listUndotxtPersons = new object[100];
				_listUndotxtEncounters = new object[100];
				
				//Turn off the ExceptionHandler logging, we don't need it here
				ExceptionHandler.EnableLogging = false;
				// Handled exceptions are shown through a GUI that uses ART_ExceptionForm as its
				// form.
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.ExceptionForm = new ART_ExceptionForm();

				string log = GlobalSettings.WorkingDirectory + "\\LogFiles\\AuditReportTool.nglog";

				Utilities.ShowWaitMessage( "Initializing...", false );

				// DoEvents lets the wait message paint before the registry check and control setup
				// run on the UI thread.
				System.Windows.Forms.Application.DoEvents();
				CheckForExcelInstalled();
				this._messageTsStatusLabel.Text = string.Empty;

				// These handlers are removed again in OnClosing, so the form does not stay
				// attached to the static ProxyEvents after it closes.
				ProxyEvents.ConnectivityFailure += ProcessConnectivityFailure;
				ProxyEvents.ConnectivityRestored += ProcessConnectivityRestore;

				this.EnableDownloadButton( false );
				// SetupControls runs before CreateStatusBar, so the status bar is added only after
				// the filters and the actions tree are ready.
				this.SetupControls();
				
				this.CreateStatusBar();

			} catch ( Exception ex ) {
				// On failure the wait message is closed and the error goes to ErrorHandler rather
				// than being rethrown, so the form may still be created in a partly set-up state.
				Utilities.CloseWaitMessage();
				ErrorHandler.HandleException( ex, "Failed to lauch application." );
			}
		}

        /// <summary>
        /// Returns the newest 'PKG' version string from the version table, or the executing
        /// assembly's version if the query returns a null or whitespace value or throws for any
        /// reason. For example, a result of "  " fails IsNullOrWhiteSpace, so the assembly version
        /// is used.
        /// </summary>
        private string GetPackageVersion()
        {
            string version = string.Empty;

            try
            {
                // The using block disposes the database client even when the query throws.
                using (DatabaseClient client = new DatabaseClient( InstanceMgr.ProcessInstance ))
                {
                    var result = client.ExecuteSmartValue( @"SELECT TOP 1 version FROM version WHERE product_id = 'PKG' ORDER BY create_timestamp DESC" ).GetString();
                    version = string.IsNullOrWhiteSpace( result ) ? Assembly.GetExecutingAssembly().GetName().Version.ToString() : result;
                }
            } catch
            {
                version = Assembly.GetExecutingAssembly().GetName().Version.ToString();
            }

            return version;
        }

		/// <summary>
		/// Builds the bottom status bar from three panels in this order: a spring-sized status
		/// text, a download status panel and an owner-drawn progress panel.
		/// </summary>
		private void CreateStatusBar() {
			this.statusPanel.BorderStyle = StatusBarPanelBorderStyle.Sunken;
			this.statusPanel.AutoSize = StatusBarPanelAutoSize.Spring;
			// The status text is set only when a CAS auth setting exists; release modes 3 and 4
			// show the CAS message, any other mode shows the database message, and with no setting
			// the panel stays blank.
			if (AuditServiceHelper.casAuthSetting != null)
			{
				if (AuditServiceHelper.casReleaseMode == 3 || AuditServiceHelper.casReleaseMode == 4)
				{
					statusPanel.Text = "Connected to Central Audit Service (CAS)...";
				}
				else
				{
					statusPanel.Text = "Connected to Audit Database...";
				}
			}
			this.mainStatusBar.Panels.Add(this.statusPanel);

			this.downloadStatusPanel.BorderStyle = StatusBarPanelBorderStyle.Raised;
			this.downloadStatusPanel.Text = string.Empty;
			// Sized to its contents, so the panel starts out narrow because its text is empty.
			this.downloadStatusPanel.AutoSize = StatusBarPanelAutoSize.Contents;
			this.mainStatusBar.Panels.Add( this.downloadStatusPanel );

			this.progressBarPanel.AnimationStyle = ProgressDisplayStyle.LeftToRight;
			// Parsed as half a second per animation tick.
			this.progressBarPanel.AnimationTick = TimeSpan.Parse( "00:00:00.5000000" );
			// With a range of 0 to 100 and a step size of 10, a full bar takes ten steps.
			this.progressBarPanel.EndPoint = 100;
			this.progressBarPanel.ProgressPosition = 0;
			this.progressBarPanel.ShowText = true;
			this.progressBarPanel.StartPoint = 0;
			this.progressBarPanel.StepSize = 10;
			this.progressBarPanel.Style = StatusBarPanelStyle.OwnerDraw;
			this.progressBarPanel.TextFont = new Font( "Arial", 8 );
			this.mainStatusBar.Panels.Add( this.progressBarPanel );

			this.mainStatusBar.ShowPanels = true;

			this.Controls.Add( this.mainStatusBar );
		}

		/// <summary>
		/// Both items are cleared first, so at most one ends up checked. A missing LogLevel setting
		/// checks Default, a value equal to "Default" or "Debug" checks the matching item, and any
		/// other value leaves both unchecked.
		/// </summary>
		private void SetLoggingMenu() {
			
			defaultToolStripMenuItem1.Checked = false;
			debugToolStripMenuItem1.Checked = false;

			if ( ConfigurationManager.AppSettings.Get( "LogLevel" ) != null ) {
				if ( ConfigurationManager.AppSettings.Get( "LogLevel" ) == GalraNo.AuditReportTool.Common.LogLevel.Default.ToString() ) {
					defaultToolStripMenuItem1.Checked = true;
				} else if ( ConfigurationManager.AppSettings.Get( "LogLevel" ) == GalraNo.AuditReportTool.Common.LogLevel.Debug.ToString() ) {
					debugToolStripMenuItem1.Checked = true;
				}
			} else {
				defaultToolStripMenuItem1.Checked = true;
			}
		}

		private void CheckForExcelInstalled() {

			// Excel counts as installed when the Excel.Application key exists under
			// HKEY_CLASSES_ROOT; when the key is missing, OpenSubKey returns null and the using
			// block has nothing to dispose.
			using ( Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey( "Excel.Application" ) ) {
				_excelInstalled = ( key != null );
			}

		}

		protected override void OnResize( EventArgs e ) {
			// Any exception from the base resize or from control placement is ignored, so a layout
			// failure does not escape the resize event.
			try {
				base.OnResize( e );
				this.Invalidate();

				this.HandleControlPlacement();

			} catch ( Exception ) {
			}
		}

		private void HandleControlPlacement() {
			// Centres panel4 horizontally inside gradientPanel1 using integer division; for
			// example, widths of 800 and 201 give Left = 299.
			_auditViewControl.panel4.Left = (_auditViewControl.gradientPanel1.Width - _auditViewControl.panel4.Width) / 2;
		}

		protected override void OnPaintBackground( PaintEventArgs e ) {
			try {
				base.OnPaintBackground( e );
			} catch ( Exception ) {
			}
		}

		protected override void OnClosing( System.ComponentModel.CancelEventArgs e ) {
			// Cleanup runs before base.OnClosing, and the catch still calls base.OnClosing, so the
			// Closing event is raised even when cleanup throws.
			try {
				ErrorHandler.DisposeInstance();

				ProxyEvents.ConnectivityFailure -= ProcessConnectivityFailure;
				ProxyEvents.ConnectivityRestored -= ProcessConnectivityRestore;
				
				base.OnClosing( e );
			} catch ( Exception ) {
				base.OnClosing( e );
			}
		}

		#endregion

		#region Events

		public void ShowReportFilter() {
			try {
				// The filter control stays hidden in both modes; showing the filter only reveals
				// label1, the splitter and panel2, and removes the left padding.
				this._reportFilterControl.Visible = false;
				this.label1.Visible = true;
				this.ngSplitter1.Visible = true;
				this.panel2.Visible = true;
				this.panel1.Padding = new Padding( 0, 5, 5, 5 );
			} catch ( Exception ) {
			}
		}

		public void HideReportFilter() {
			try {
				this._reportFilterControl.Visible = false;
				this.label1.Visible = false;
				this.ngSplitter1.Visible = false;
				this.panel2.Visible = false;
				this.panel1.Padding = new Padding( 5 );
				// Hiding the filter also closes all four pop-out hot-track panels, so none of them
				// stays open over the results.
				this.pnlFilters.Visible = false;
				this.pnlActions.Visible = false;
				this.pnlSettings.Visible = false;
				this.pnlMultipleDelete.Visible = false;
			} catch ( Exception ) {
			}
		}

		/// <summary>
		/// Returns every filter input, date, breadcrumb and action selection to its initial state;
		/// any failure is wrapped and rethrown for the constructor's catch to handle.
		/// </summary>
		private void SetupControls() {
			try {
				//Enterprises
				this.txtEnterprises.Clear();
				//Practices
				this.txtPractices.Clear();
				//Users 
				this.txtUsers.Clear();
				//Persons
				this.txtPersons.Clear();
				//Encounter
				this.txtEncounters.Clear();
				//Actions
				this.treeViewActions.Nodes.Clear();

				this.filterToolTip.RemoveAll();

				//Settings
				this.dateTimePickerStartDate.Value = DateTime.Now;
				this.dateTimePickerStop.Value = DateTime.Now;
				// The order matters: the stop label's Left is taken from the start label's Right
				// only after the start label's text is set, so it sits 5 pixels after the
				// formatted start date.
				this.lblStartDateRange.Left = this.lblSelectedFiltersHeader.Right + 12;
				// The dates use a 12-hour clock with an AM/PM marker.
				this.lblStartDateRange.Text = "Start Date:" + "[" + this.dateTimePickerStartDate.Value.ToString("MM/dd/yyyy hh:mm tt") + "]";
				this.lblStopDateRange.Left = this.lblStartDateRange.Right + 5;
				this.lblStopDateRange.Text = "Stop Date:" + "[" + this.dateTimePickerStop.Value.ToString("MM/dd/yyyy hh:mm tt") + "]";

				//Clear Previous selections
				this._selectedEnterprises = null;
				this._selectedPractices = null;
				this._selectedUsers = null;
				this._selectedPersons = null;
				this._selectedEncounters = null;
				this._selectedMemorizedReport = null;

				this.pnlFilters.Enabled = true;
				this.treeViewActions.Enabled = true;
				this.pnlSettings.Enabled = true;
				EnableSearchFilters( true );

				// The tree must be loaded before it is cached, because CreateActionsTreeCache
				// copies whatever treeViewActions holds at that moment.
				LoadActionsTreeView();
				CreateActionsTreeCache();

				this.selectedActionCategory.Clear();
				this.selectedActionFilter.Clear();
				this.txtActionsSearch.Text = defaultSearchText;
				this.txtActionsSearch.ForeColor = Color.Silver;
				this.pnlMultipleDelete.Visible = false;
				this.comboBoxResultLimit.Items.Clear();
				// The limits are stored as strings; index 4 selects "1000" as the default.
				this.comboBoxResultLimit.Items.AddRange( new object[] {"10","50","100","500","1000","5000","10000"} );
				this.comboBoxResultLimit.SelectedIndex = 4;
				this.filterToolTip.IsBalloon = true;

				//Manage positioning
				lblActionsBreadCrumb.Text = "Actions: [None]";
				// Person and Encounter reuse the Left of Enterprise and Practice, and User reuses
				// the stop-date label's Left, so these breadcrumbs line up in columns; Enterprise
				// sits 100 pixels after the stop date and Practice 50 pixels after Enterprise.
				lblActionsBreadCrumb.Left = this.lblSelectedFiltersHeader.Left;
				lblEnterpriseBreadcrumb.Text = "Enterprise: [None]";
				lblEnterpriseBreadcrumb.Left = this.lblStopDateRange.Right + 100;
				lblPracticeBreadcrumb.Text = "Practice: [None]";
				lblPracticeBreadcrumb.Left = this.lblEnterpriseBreadcrumb.Right + 50;
				lblUserBreadcrumb.Text = "User: [None]";
				lblUserBreadcrumb.Left = this.lblStopDateRange.Left;
				lblPersonBreadcrumb.Text = "Person: [None]";
				lblPersonBreadcrumb.Left = this.lblEnterpriseBreadcrumb.Left;
				lblEncounterBreadcrumb.Text = "Encounter: [None]";
				lblEncounterBreadcrumb.Left = this.lblPracticeBreadcrumb.Left;

			} catch ( Exception ex ) {
				// The original exception is kept as the inner exception.
				throw new Exception( "Failed to setup controls.", ex );
			}
		}

		public void LoadActionsTreeView() {

			TreeNode category = null;
			TreeNode subParent = null;
			Version packageVersion;
			
			// If the package version cannot be parsed, only an error is logged, and both trees
			// keep their current nodes.
			if( Version.TryParse(GetPackageVersion(), out packageVersion)) {

				Array auditActions = GetAuditActionsForVersion(packageVersion);
				treeViewActions.Nodes.Clear();
				_fieldsTreeCache.Nodes.Clear();

				// Actions are visited in enum order, so a category can come up again after other
				// categories have appeared in between.
				foreach ( AuditAction action in auditActions ) {

					//If "NONE" don't put it in the tree
					if ( action != AuditAction.None ) {

						string auditCategory = Enum.GetName( typeof( AuditCategory ), AuditLog.GetCategory( action ) );

						//If "category" parent is null or if "category != audit category", then we need to create a new audit category ("category" parent)
						//This allows us to group the actions by category
						if ( ( category == null ) || ( category.Text != auditCategory ) ) {

							// The existing category node is looked up by its Name key, so actions
							// from a category that comes up again are merged under one node in the
							// visible tree.
							category = null;

							if ( treeViewActions.Nodes.ContainsKey( auditCategory ) ) {
								category = treeViewActions.Nodes[auditCategory];
							}

							if ( category == null ) {
								category = new TreeNode( auditCategory );
								category.Name = auditCategory;
								treeViewActions.Nodes.Add( category );
							}

							//cache operation
							subParent = (TreeNode)category.Clone();
							_fieldsTreeCache.Nodes.Add( subParent );
						}

						//Now insert the audit action as a sub node of the category (we've already proved that the category exists, so this will work)

						//Convert PascalCase to a human readable string
						string actionText = AuditLog.GetHumanReadableAction( action.ToString() );

						TreeNode childNode = new TreeNode( actionText );
						// Tag keeps the AuditAction value so that a checked node can be mapped
						// back to its enum member; Name equals the display text.
						childNode.Name = actionText;
						childNode.Tag = action;
						category.Nodes.Add( childNode );

						//cache operation
						subParent.Nodes.Add( (TreeNode)childNode.Clone() );
						
					}
				}

				// Only the visible tree is sorted alphabetically; the caches keep insertion order.
				treeViewActions.Sort();
			} else {

				Logger.Error( "Invalid NGE package version value detected." );

			}
		}

		/// <summary>
		/// Gets all Audit actions that have been added to the app pior to the specified release version
		/// </summary>
		/// <param name="version"></param>
		/// <returns>A list of audit actions the were added to the app pior to the specified release version</returns>
		static Array GetAuditActionsForVersion( Version version ) {
			
			List<AuditAction> actions = new List<AuditAction>();

			foreach ( AuditAction action in Enum.GetValues( typeof( AuditAction ) ) ) {

				// Reads the ReleaseVersionAttribute through reflection on the enum field that
				// matches the value's name.
				ReleaseVersionAttribute attr = typeof( AuditAction ).GetMember( action.ToString() ).First().GetCustomAttribute<ReleaseVersionAttribute>();

				//If actions are missing the ReleaseVersionAttribute it means they are core app release actions and exist up to all version numbers
				if ( attr == null ) {
					actions.Add( action );

				} else {

					Version parsedAttrVersion;

					// An attribute version that cannot be parsed drops the action, and so does one
					// greater than the package version; AuditAction.None can be returned here and
					// is filtered out by the caller.
					if ( Version.TryParse( attr.AuditVersion, out parsedAttrVersion ) ) {
						if ( parsedAttrVersion <= version ) {
							actions.Add( action );
						}
					}
				}
 
			}

			return actions.ToArray();
		}

		/// <summary>
		/// Update the Selected Filters Breadcrumb to reflect which filters have been selected
		/// </summary>
		/// <param name="filterName"></param>
		/// <param name="valueText"></param>
		private void UpdateSelectedFiltersBreadcrumb( String filterName, String valueText ) {
			// For each filter the tooltip is cleared first. One or two selections show valueText
			// in full; three or more show the first two names followed by "...", with the full
			// valueText in the tooltip. For example, practices A, B and C give "Practice: [A;
			// B...]". A null or empty selection leaves the label text unchanged, and an unknown
			// filterName does nothing.
			switch ( filterName ) {
				case "Enterprise":

					filterToolTip.SetToolTip( this.lblEnterpriseBreadcrumb, String.Empty );
				
					if ( _selectedEnterprises != null && _selectedEnterprises.Length > 0 ) {

						if ( this._selectedEnterprises.Length <= 2 ) {

							this.lblEnterpriseBreadcrumb.Text = "Enterprise: [" + valueText + "]";
							
						} else {

							this.lblEnterpriseBreadcrumb.Text = "Enterprise: [" + this._selectedEnterprises[0].Name + "; " + this._selectedEnterprises[1].Name + "...]";
							filterToolTip.SetToolTip( this.lblEnterpriseBreadcrumb, valueText );

						}
					}
					
					break;

				case "Practice":

					filterToolTip.SetToolTip( this.lblPracticeBreadcrumb, String.Empty );

					if ( _selectedPractices != null && _selectedPractices.Length > 0 ) {

						if ( this._selectedPractices.Length <= 2 ) {

							this.lblPracticeBreadcrumb.Text = "Practice: [" + valueText + "]";

						} else {

							this.lblPracticeBreadcrumb.Text = "Practice: [" + this._selectedPractices[0].Name + "; " + this._selectedPractices[1].Name + "...]";
							filterToolTip.SetToolTip( this.lblPracticeBreadcrumb, valueText );
						}

					}
					break;

				case "Actions":

					UpdateSelectedActionsBreadcrumb();
					break;

				case "User":

					filterToolTip.SetToolTip( this.lblUserBreadcrumb, String.Empty );
					
					if ( _selectedUsers != null && _selectedUsers.Length > 0) {

						if ( this._selectedUsers.Length <= 2 ) {

							this.lblUserBreadcrumb.Text = "User: [" + valueText + "]";
							
						} else {
							// User names are formatted with Utilities.FormatUserName instead of a
							// Name property.
							this.lblUserBreadcrumb.Text = "User: [" + Utilities.FormatUserName( this._selectedUsers[0] ) + "; " + Utilities.FormatUserName( this._selectedUsers[1] ) + "...]";
							filterToolTip.SetToolTip( this.lblUserBreadcrumb, valueText );

						}
					}
					break;

				case "Person":

					filterToolTip.SetToolTip( this.lblPersonBreadcrumb, String.Empty );
					
					if ( _selectedPersons != null && _selectedPersons.Length > 0 ) {

						if ( this._selectedPersons.Length <= 2 ) {

							this.lblPersonBreadcrumb.Text = "Person: [" + valueText + "]";

						} else {

							this.lblPersonBreadcrumb.Text = "Person: [" + this._selectedPersons[0].Name + "; " + this._selectedPersons[1].Name + "...]";
							filterToolTip.SetToolTip( this.lblPersonBreadcrumb, valueText );

						}
					}
					break;

				case "Encounter":

					filterToolTip.SetToolTip( this.lblEncounterBreadcrumb, String.Empty );
					
					if ( _selectedEncounters != null && _selectedEncounters.Length > 0 ) {

						if ( this._selectedEncounters.Length <= 2 ) {

							this.lblEncounterBreadcrumb.Text = "Encounter:" + "[" + valueText + "]";

						} else {

							// Encounters are shown by EncounterNumber, and this label has no space
							// after the colon.
							this.lblEncounterBreadcrumb.Text = "Encounter:" + "[" + this._selectedEncounters[0].EncounterNumber + "; " + this._selectedEncounters[1].EncounterNumber + "...]";
							filterToolTip.SetToolTip( this.lblEncounterBreadcrumb, valueText );

						}
					}
					break;

				default:
					break;

			}
		}
		public void CreateActionsTreeCache()
		{
			// Appends to actionsCacheTreeView without clearing it first, so each call adds another
			// full copy.
			CopyTree(treeViewActions, actionsCacheTreeView);
		}

		/// <summary>
		/// Copies two levels only, category nodes and their direct children, by text alone; the
		/// parameters hide the fields of the same names.
		/// </summary>
		public void CopyTree( TreeView treeViewActions, TreeView actionsCacheTreeView ) {
			
			TreeNode cacheParentNode;

			foreach ( TreeNode parentNode in treeViewActions.Nodes ) {

				cacheParentNode = new TreeNode( parentNode.Text );
				CopyChilds( cacheParentNode, parentNode );

				actionsCacheTreeView.Nodes.Add( cacheParentNode );
			}
		}

		/// <summary>
		/// Creates a fresh node from each direct child's Text, so grandchildren, Name and Tag are
		/// not copied.
		/// </summary>
		public void CopyChilds( TreeNode parent, TreeNode willCopied ) {

			TreeNode cacheChildNode;

			foreach ( TreeNode item in willCopied.Nodes ) {
				
				cacheChildNode = new TreeNode( item.Text );
				parent.Nodes.Add( cacheChildNode );

			}
		}
		#endregion
	}
}
