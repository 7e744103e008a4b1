/*
 * Runs a two-step sign-in window for the audit report tool. On load it reads preferences to decide
 * whether a PIN keypad is shown, lays the controls out for that mode, and fills the disclaimer,
 * database name, release and system message from the database. Authenticate encrypts the entered
 * credentials, hands them to AuditServiceHelper and caches the user, enterprises, practices and
 * users in that helper's static fields, then fetches login defaults and unlocks the enterprise and
 * practice lists. Logon sends the chosen pair, gets a CAS token when that is configured, sets
 * LoginSuccessful and hides the form so its caller can read the outcome.
 */
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.AuditReportTool.Service;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Audit.Cas.Authentication;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Epm.Components.Images;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Proxy;
using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using AuditReportToolContract = GalraNo.AuditReportTool.Contract;
using System.Security.Policy;
using GalraNo.Core;

namespace GalraNo.AuditReportTool.Controls
{
    public partial class LoginForm : Form
    {
        #region Properties

        /// <summary>
        /// Written only by cmbPractice_SelectedIndexChanged, together with SelectedPracticeId, and
        /// checked by ValidateEnterpriseSelection before Logon may proceed.
        /// </summary>
        private string SelectedEnterpriseId { get; set; }
        /// <summary>
        /// Keeps its last value while a new practice list loads, because clearing cmbPractice does
        /// not reset it; it changes only when a practice is selected again.
        /// </summary>
        private string SelectedPracticeId { get; set; }

        // Variables
        private GalraNoCredentials credentials = new GalraNoCredentials();
        /// <summary>
        /// Starts false and becomes true only after Logon completes CAS handling; the Exit button
        /// sets it back to false before closing.
        /// </summary>
        public bool LoginSuccessful { get; private set; }

        //Variable to indicate whether to allow PIN Login or not
        public bool AllowPin { get; private set; }
        /// <summary>
        /// Read from the SetFocus2Pin preference on load; it only matters together with AllowPin in
        /// SetFocusToPin.
        /// </summary>
        public bool PinFocus { get; private set; }

        /// <summary>
        /// Set by SQL("SELECT CCHIT IND") and read right after by DisplaySystemMessage to choose
        /// the fallback system message.
        /// </summary>
        private bool mbCCHITEnabled = false;
        public string gsEntityPasswordExpDays;
        public short giInvalidLoginAttempts = 0;
        public short gbInvalidLoginDeactivate = 0;
        /// <summary>
        /// True between MouseDown and MouseUp on pnlBG; while true, MouseMove drags the whole
        /// borderless form.
        /// </summary>
        private bool mbMouseDown = false;
        /// <summary>
        /// Mouse position at press time, in pnlBG coordinates; MouseMove measures the drag offset
        /// from it.
        /// </summary>
        private Point mptOrig;
        /// <summary>
        /// Counts practice requests so FillPracticeDropDown can drop the reply of an older request
        /// that finishes after a newer one.
        /// </summary>
        private int practiceRequestId = 0;

        /// <summary>
        /// Filled on load by PopulateDatabaseNameAndVersion, from the version table or the assembly
        /// version as a fallback.
        /// </summary>
        public string ReleaseVersion { get; set; }
        /// <summary>
        /// Preference id looked up in preference_list to fetch the text shown in lblSystemMessage.
        /// </summary>
        const Int16 SYSTEM_MESSAGE = 1505;

        #endregion

        #region Constructors

        /// <summary>
        /// Constructor for the LoginForm class
        /// </summary>
        public LoginForm()
        {
            // Must run first: every step below and the Load handler use the controls it creates.
            InitializeComponent();

            this.LoginSuccessful = false;
            // Enter triggers Authenticate until login defaults load; btnAuthenticate_Click then
            // moves AcceptButton to btnLogon.
            this.AcceptButton = this.btnAuthenticate;
        }

        #endregion

        #region Form Load and Form Control Events

        /// <summary>
        /// Code to execute when the form loads
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void LoginForm_Load(object sender, EventArgs e)
        {
            // Both flags are read before LoadImages and PositionImages, which pick the keypad or
            // no-keypad layout from AllowPin.
            AllowPin = Utilities.GetPreferenceValue(Constants.AllowPin) == "1";
            PinFocus = Utilities.GetPreferenceValue(Constants.SetFocus2Pin) == "1";
            LoadImages();
            PositionImages();
            // Enterprise, practice and Logon stay disabled until Authenticate succeeds and loads
            // the login defaults.
            EnableEnterprisePracticeDropDown(false);
            // Runs after PositionImages so the disclaimer is brought to front at its final bounds
            // above pnlBG.
            PopulateDisclaimerTextBox();
            PopulateDatabaseNameAndVersion();
            SetFocusToPin();
            DisplaySystemMessage();
        }

        /// <summary>
        /// Three outcomes follow from the preference: stored text is shown; empty text shows a
        /// fixed notice when the CCHIT flag is "Y" and hides the label otherwise; the "NULL" marker
        /// from GetPreferenceValue leaves the label as the designer set it.
        /// </summary>
        private void DisplaySystemMessage()
        {
            string strResult = string.Empty;
            // Returns the literal "NULL" when the row value is null or DBNull, so an empty string
            // here means a stored empty value.
            strResult = GetPreferenceValue((int)SYSTEM_MESSAGE);

            if (strResult != "NULL") {
                // Reads the flag only on this branch, so mbCCHITEnabled keeps its default false
                // when the preference is missing.
                SQL("SELECT CCHIT IND");
                if (strResult != string.Empty) {
                    this.lblSystemMessage.Text = strResult;
                } else if (mbCCHITEnabled) {
                    this.lblSystemMessage.Text = "This system should only be accessed by authorized users";
                } else {
                    this.lblSystemMessage.Visible = false;
                }

            }
        }

        /// <summary>
        /// Builds the query by appending the id, so preference 1505 gives "... WHERE preference_id
        /// = 1505". The second parameter is not used by the query.
        /// </summary>
        private string GetPreferenceValue(int iPreferenceID, string sUserID = "") {
            string retVal = string.Empty;
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            List<SmartParam> insertParams = new List<SmartParam>();
            SmartValue value = null;

            using (GalraNo.Data.DatabaseClient dbClient = new GalraNo.Data.DatabaseClient(InstanceMgr.ProcessInstance)) {
                try {
                    sb.Append("SELECT preference_value ");
                    sb.Append("FROM preference_list ");
                    sb.Append("WHERE preference_id = " + iPreferenceID.ToString());
                    value = dbClient.ExecuteSmartValue(sb.ToString());
                    // Maps both a null and a database NULL to the "NULL" marker that
                    // DisplaySystemMessage tests for.
                    if (value.Value != null && !value.IsDBNull) {
                        retVal = value.GetString();
                    } else {
                        retVal = "NULL";
                    }
                } finally {
                    dbClient.Dispose();
                }
            }

            return retVal;
        }

        /// <summary>
        /// Executes the SQL for the given action
        /// </summary>
        /// <param name="sAction"></param>
        /// <param name="sUserID"></param>
        private void SQL(string sAction, string sUserID = "") {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            List<SmartParam> insertParams = new List<SmartParam>();

            using (GalraNo.Data.DatabaseClient dbClient = new GalraNo.Data.DatabaseClient(InstanceMgr.ProcessInstance)) {
                try {
                    switch (sAction) {
                        case "SELECT CCHIT IND":
                            sb = sb.Clear();
                            sb.Append("SELECT cchit_ind FROM sys_info");
                            // The flag is true only for exactly "Y"; any other stored value,
                            // including "y" or empty, gives false.
                            this.mbCCHITEnabled = dbClient.ExecuteSmartValue(sb.ToString(), insertParams.ToArray()).GetString() == "Y" ? true : false; ;
                            break;
                    }
                } finally {
                    dbClient.Dispose();
                }
            }
        }

        /// <summary>
        /// Populate the database name text box and the version text box
        /// </summary>
        private void PopulateDatabaseNameAndVersion()
        {
            // Read before the database name so the label shows a release even if the next query
            // throws.
            this.ReleaseVersion = this.GetReleaseVersion();
            this.lblVersion.Text = "Release: " + this.ReleaseVersion;

            using (GalraNo.Data.DatabaseClient dbClient = new GalraNo.Data.DatabaseClient(InstanceMgr.ProcessInstance)) {
                // db_name() returns the name of the database the process instance's connection
                // currently uses.
                this.lblDatabase.Text = "Database: " + dbClient.ExecuteSmartValue("SELECT db_name() AS database_name").GetString();
            }
        }

        /// <summary>
        /// Get the release version by querying the version table
        /// </summary>
        /// <returns></returns>
        private string GetReleaseVersion()
        {
            string version = string.Empty;
            try
            {
                using (GalraNo.Data.DatabaseClient dbClient = new GalraNo.Data.DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    string release = dbClient.ExecuteSmartValue("SELECT TOP 1 release_name FROM version WHERE product_id = 'PKG' ORDER BY create_timestamp DESC").GetString();
                    // IsNullOrWhiteSpace covers a missing row as well as a row holding only
                    // spaces.
                    version = ((string.IsNullOrWhiteSpace(release)) ? Assembly.GetExecutingAssembly().GetName().Version.ToString() : release) ;
                }
            }
            catch
            {
                version = Assembly.GetExecutingAssembly().GetName().Version.ToString();
            }
            return version;
        }

        /// <summary>
        /// Populate the disclaimer text box
        /// </summary>
        private void PopulateDisclaimerTextBox()
        {
            // The RTF is embedded in another assembly; when the resource name is not found the
            // stream is null and the box stays empty.
            Stream stream = Assembly.Load("Galrano.Shared.UserSecurity").GetManifestResourceStream("GalraNo.Shared.UserSecurity.Disclaimer6.rtf");

            if (stream!=null)
            {
                // Loaded as RichText so the formatting in the resource is kept; the stream is
                // closed at once afterwards.
                this.txtDisclaimer.LoadFile(stream, RichTextBoxStreamType.RichText);
                stream.Close();
            }
            // pnlBG fills the form and is added after the disclaimer, so without this call the
            // disclaimer could be drawn behind it.
            this.txtDisclaimer.BringToFront();
        }
        /// <summary>
        /// Chooses which control SetToTopTabIndex is applied to: the PIN box when both PIN flags
        /// are on, the user name box when it is empty, otherwise a series of calls ending with the
        /// password box.
        /// </summary>
        private void SetFocusToPin()
        {
            if (PinFocus && AllowPin)
            {
                Utilities.SetToTopTabIndex(this, txtPIN);
            }
            else if (string.IsNullOrEmpty(txtUserName.Text))
            {
                Utilities.SetToTopTabIndex(this, txtUserName);
            }
            else
            {
                Utilities.SetToTopTabIndex(this, txtUserName);
                Utilities.SetToTopTabIndex(this, txtPIN);
                Utilities.SetToTopTabIndex(this, cmbPractice);
                Utilities.SetToTopTabIndex(this, cmbEnterprise);
                Utilities.SetToTopTabIndex(this, txtPassword);
            }
        }

        /// <summary>
        /// Exit the program
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void imgCloseReg_Click(object sender, EventArgs e)
        {
            // Ends the whole application, not just this form, so LoginSuccessful stays false for
            // any caller.
            Application.Exit();
        }

        /// <summary>
        /// Code to authenticate the user credentials
        /// </summary>
        private async Task<bool> ValidateLoginCredentials()
        {
            // The entry is refused only when user name, password and PIN are all empty. Any one of
            // them on its own passes this check.
            if ((this.txtUserName.TextLength <= 0 && this.txtPassword.TextLength <= 0) 
                && this.txtPIN.TextLength <= 0)
            {
                // Shown only when all three boxes are empty; LoadLoggedInUser is not called in
                // that case.
                MessageBox.Show("Please enter username/password or PIN.");
                return false;
            }
            else
            {
                // credentials is a field, so values from an earlier attempt remain; EncryptedPin
                // is only overwritten when a PIN is typed this time.
                credentials.LoginId = txtUserName.Text;
                if (txtPIN.TextLength > 0)
                {
                    credentials.EncryptedPin = ProxyHelpers.EncryptPin(txtPIN.Text);
                }

                // Encrypted with the login id, even when the password box is empty, so a PIN-only
                // attempt still sends a password value.
                credentials.EncryptedPassword = ProxyHelpers.EncryptPassword(credentials.LoginId, txtPassword.Text);

                // Set the credentials
                AuditServiceHelper.Instance.SetApiEncryptedPassword(credentials.LoginId, credentials.EncryptedPassword);

                // The result of this call is the result of the whole validation that
                // btnAuthenticate_Click waits for.
                var response = await this.LoadLoggedInUser();
                return response;
            }
        }

        /// <summary>
        /// Both ids must be non-empty; they are set only after a practice has been picked at least
        /// once.
        /// </summary>
        private bool ValidateEnterpriseSelection()
        {
            if (string.IsNullOrEmpty(SelectedEnterpriseId) || string.IsNullOrEmpty(SelectedPracticeId))
            {
                MessageBox.Show("Please select enterprise and practice");
                return false;
            }

            return true;
        }

        /// <summary>
        /// Load the logged in user
        /// </summary>
        /// <returns></returns>
        private async Task<bool> LoadLoggedInUser()
        {
            // Every lookup below goes through AuditServiceHelper and stores results in its static
            // fields, which later calls reuse.
            try
            {
                // Once the helper reports a successful login, the call skips authentication and
                // simply returns true.
                if (!AuditServiceHelper.loginSuccess)
                {
                    ApiUser loggedInUser = await AuditServiceHelper.Instance.AuthenticateUser(true);
                    if (loggedInUser != null)
                    {
                        // Each list is fetched only when its cache is null or empty, so a second
                        // Authenticate reuses the first results.
                        AuditServiceHelper.userId = loggedInUser.Id;
                        if (AuditServiceHelper.enterprises == null || AuditServiceHelper.enterprises.Count == 0)
                            AuditServiceHelper.enterprises = (await AuditServiceHelper.Instance.GetAllEnterprises(true)).ToList();

                        // Practices are requested for all cached enterprises at once, so this must
                        // follow the enterprise load.
                        if (AuditServiceHelper.practices == null || AuditServiceHelper.practices.Count() == 0)
                            AuditServiceHelper.practices = (await AuditServiceHelper.Instance.GetPractices(AuditServiceHelper.enterprises.ToArray(), "", true));

                        // User lookup uses the ids of every cached enterprise and excludes deleted
                        // users.
                        if (AuditServiceHelper.acticeUsers == null || AuditServiceHelper.acticeUsers.Count() == 0)
                            AuditServiceHelper.acticeUsers = await AuditServiceHelper.Instance.GetAllUsersWithGroup(new UserLookupRequest() { EnterpriseIds = AuditServiceHelper.enterprises.Select(x => x.Id).ToList(), IncludeDeletedUsers = false });
                    }
                    else
                    {
                        // A null user means the credentials were not accepted; the method returns
                        // false and the caller stops.
                        MessageBox.Show("Invalid username/password or PIN. Please enter valid credentials and try again...", "Login Failed..", MessageBoxButtons.OK);
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {
                // Only exceptions with an inner exception prompt the user; answering No rethrows.
                // Answering Yes, or an exception without an inner one, falls through to return
                // true.
                if (ex.InnerException != null)
                    if (DialogResult.No == MessageBox.Show(ex.InnerException.Message + "Unable to load LoggedIn Users. Do you want to continue?", "Service Exception", MessageBoxButtons.YesNo))
                        throw ex;
            }

            // Reached on success, on a cached login, and after a handled exception.
            return true;
        }

        /// <summary>
        /// async void, so callers cannot await it; the list fills after the caller has moved on.
        /// </summary>
        private async void FillEnterpriseDropDown()
        {
            var defaultEnterpriseId = string.Empty;
            // loginDefaults is loaded by GetLoginDefaults in btnAuthenticate_Click before this
            // method runs.
            if (AuditServiceHelper.loginDefaults.EnterpriseId != null)
            {
                defaultEnterpriseId = AuditServiceHelper.loginDefaults.EnterpriseId;
            }

            // Cleared before the await, so the box is empty while the service call runs.
            cmbEnterprise.Items.Clear();
            var enterprises = await AuditServiceHelper.Instance.GetAllEnterprises(true);
            int enterpriseIndex = 0;
            if (enterprises != null)
            {
                foreach (var item in enterprises)
                {
                    // Items are ListItem objects holding Name as text and Id as value; both
                    // SelectedIndexChanged handlers cast SelectedItem back to this type.
                    var index = cmbEnterprise.Items.Add(new System.Web.UI.WebControls.ListItem(item.Name, item.Id));
                    // Remembers the default's position; if no id matches, index 0 is used.
                    if (item.Id == defaultEnterpriseId)
                        enterpriseIndex = index;
                }
            }

            if (cmbEnterprise.Items.Count > 0)
            {
                // Items were cleared above, so SelectedIndex was -1 and this assignment always
                // raises SelectedIndexChanged, which loads the practices.
                cmbEnterprise.SelectedIndex = enterpriseIndex;
            }
        }

        /// <summary>
        /// An empty id leaves the current practice list untouched.
        /// </summary>
        private async void FillPracticeDropDown(string enterpriseId)
        {
            if(!string.IsNullOrEmpty(enterpriseId))
            {
                cmbPractice.Items.Clear();
                // Taken before the await. Example: enterprise A starts request 1 and enterprise B
                // starts request 2; if A's reply arrives last, 1 != 2 and it is dropped.
                int requestId = ++practiceRequestId;
                // Requests practices for a single enterprise built from the id alone.
                var practices = await AuditServiceHelper.Instance.GetPractices(new Enterprise[] { new Enterprise() { Id = enterpriseId } }, "", true);
                if (requestId != practiceRequestId)
                    return;
                // Defaults to the first practice when the stored default is not in the returned
                // list.
                int practiceIndex = 0;
                if (practices != null)
                {
                    string defaultPracticeId = string.Empty;
                    if (AuditServiceHelper.loginDefaults.PracticeId != null)
                    {
                        defaultPracticeId = AuditServiceHelper.loginDefaults.PracticeId;
                    }

                    foreach (var item in practices)
                    {
                        // Same ListItem shape as the enterprise list;
                        // cmbPractice_SelectedIndexChanged reads Value as the practice id.
                        var index = cmbPractice.Items.Add(new System.Web.UI.WebControls.ListItem(item.Name, item.Id));
                        if (item.Id == defaultPracticeId)
                            practiceIndex = index;
                    }
                }

                if (cmbPractice.Items.Count > 0)
                {
                    // Raises cmbPractice_SelectedIndexChanged, which stores the enterprise and
                    // practice ids that Logon needs.
                    cmbPractice.SelectedIndex = practiceIndex;
                }
            }
        }

        /// <summary>
        /// Sets up the keypad and background for the mode chosen by AllowPin; the close button
        /// images are set in both modes.
        /// </summary>
        private void LoadImages()
        {
            this.txtUserName.Enabled = true;
            this.txtPassword.Enabled = true;
            // Clears any password typed before the form loaded.
            this.txtPassword.Text = "";

            // Load the images
            if (AllowPin)
            {
                // Each keypad key gets a normal and a hover image; ImageHoverButton switches
                // between them.
                this.img0Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.img0Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                this.img1Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.img1Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                this.img2Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.img2Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                this.img3Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.img3Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                this.img4Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.img4Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                this.img5Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.img5Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                this.img6Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.img6Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                this.img7Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.img7Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                this.img8Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.img8Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                this.img9Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.img9Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                // The captions are drawn on the round button images and serve as the keys' labels.
                this.img0Reg.Text = "0";
                this.img1Reg.Text = "1";
                this.img2Reg.Text = "2";
                this.img3Reg.Text = "3";
                this.img4Reg.Text = "4";
                this.img5Reg.Text = "5";
                this.img6Reg.Text = "6";
                this.img7Reg.Text = "7";
                this.img8Reg.Text = "8";
                this.img9Reg.Text = "9";

                this.imgEraseReg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.imgEraseReg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);
                this.imgEraseReg.Text = "C";
                this.imgEraseReg.Font = new Font("Arial", 14, FontStyle.Bold);

                // Backspace uses a foreground arrow image instead of a text caption.
                this.imgBackReg.ImageForeground = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonBackSpaceArrow);
                this.imgBackReg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonRegCutout);
                this.imgBackReg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.RoundButtonHover);

                // The PIN layout uses its own background; the no-PIN branch uses the 500x450 one
                // matching its ClientSize.
                this.pnlBG.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.LoginCREGPinRegUserPasswordBackgroundHover);

                this.txtPIN.Visible = true;
                this.img0Reg.Visible = true;
                this.img1Reg.Visible = true;
                this.img2Reg.Visible = true;
                this.img3Reg.Visible = true;
                this.img4Reg.Visible = true;
                this.img5Reg.Visible = true;
                this.img6Reg.Visible = true;
                this.img7Reg.Visible = true;
                this.img8Reg.Visible = true;
                this.img9Reg.Visible = true;
                this.imgEraseReg.Visible = true;
                this.imgBackReg.Visible = true;
                // pnlUserAuthenticate carries the User, Password, Enterprise and Practice labels,
                // so those labels appear only in PIN mode.
                this.pnlUserAuthenticate.Visible = true;
            }
            else
            {
                this.img0Reg.Visible = false;
                this.img1Reg.Visible = false;
                this.img2Reg.Visible = false;
                this.img3Reg.Visible = false;
                this.img4Reg.Visible = false;
                this.img5Reg.Visible = false;
                this.img6Reg.Visible = false;
                this.img7Reg.Visible = false;
                this.img8Reg.Visible = false;
                this.img9Reg.Visible = false;
                this.imgEraseReg.Visible = false;
                this.imgBackReg.Visible = false;
                this.pnlUserAuthenticate.Visible = false;

                // Hiding the box also keeps PIN input out of ValidateLoginCredentials, which then
                // sees an empty PIN.
                this.txtPIN.Visible = false;
                this.pnlBG.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.LoginRegImageFinalNoPIN500x450);
            }

            this.imgCloseReg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.CloseForm20x18);
            this.imgCloseReg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.CloseFormHover20x18);
        }


        /// <summary>
        /// Overrides the designer layout with fixed positions for each mode. SetBounds with
        /// BoundsSpecified.Location moves a control and ignores the zero width and height.
        /// </summary>
        private void PositionImages()
        {
            this.pnlBG.Location = new Point(-12, -9);
            int iKeyPadLeftLoc = 50;
            int iButtomGapWidth = 7;
            txtDisclaimer.TabStop = false;

            // Replaces the location set a few lines above; the panel ends at (-1, -1) in both
            // modes.
            this.pnlBG.Location = new Point(-1, -1);
            // Overwritten by the Top assignment at the end, so only the X coordinate of this step
            // lasts.
            lblSystemMessage.Location = new Point(lblSystemMessage.Location.X, lblSystemMessage.Location.Y + 20);
            if (AllowPin)
            {
                // Ends at 82 after the +10 and -10 below; iKeyPadLeftLoc ends at 38.
                int adjustTop = 82;
                this.ClientSize = new Size(532, 592);
                adjustTop = adjustTop + 10;
                iKeyPadLeftLoc = iKeyPadLeftLoc - 12;
                adjustTop = adjustTop - 10;
                txtPIN.SetBounds(329, 111, 0, 0, BoundsSpecified.Location);

                // Worked numbers: row tops are 68, 114, 160, 206 plus 82, so 150, 196, 242, 288;
                // columns are 38+287=325, 7+38+325=370 and 14+38+363=415.
                this.img1Reg.SetBounds(iKeyPadLeftLoc + 287, 68 + adjustTop, 0, 0, BoundsSpecified.Location);
                this.img2Reg.SetBounds(iButtomGapWidth + iKeyPadLeftLoc + 325, 68 + adjustTop, 0, 0, BoundsSpecified.Location);
                this.img3Reg.SetBounds(iButtomGapWidth * 2 + iKeyPadLeftLoc + 363, 68 + adjustTop, 0, 0, BoundsSpecified.Location);

                this.img4Reg.SetBounds(iKeyPadLeftLoc + 287, 114 + adjustTop, 0, 0, BoundsSpecified.Location);
                this.img5Reg.SetBounds(iButtomGapWidth + iKeyPadLeftLoc + 325, 114 + adjustTop, 0, 0, BoundsSpecified.Location);
                this.img6Reg.SetBounds(iButtomGapWidth * 2 + iKeyPadLeftLoc + 363, 114 + adjustTop, 0, 0, BoundsSpecified.Location);

                this.img7Reg.SetBounds(iKeyPadLeftLoc + 287, 160 + adjustTop, 0, 0, BoundsSpecified.Location);
                this.img8Reg.SetBounds(iButtomGapWidth + iKeyPadLeftLoc + 325, 160 + adjustTop, 0, 0, BoundsSpecified.Location);
                this.img9Reg.SetBounds(iButtomGapWidth * 2 + iKeyPadLeftLoc + 363, 160 + adjustTop, 0, 0, BoundsSpecified.Location);
                this.imgEraseReg.SetBounds(iKeyPadLeftLoc + 287, 206 + adjustTop, 0, 0, BoundsSpecified.Location);
                this.img0Reg.SetBounds(iButtomGapWidth + iKeyPadLeftLoc + 325, 206 + adjustTop, 0, 0, BoundsSpecified.Location);
                this.imgBackReg.SetBounds(iButtomGapWidth * 2 + iKeyPadLeftLoc + 363, 206 + adjustTop, 0, 0, BoundsSpecified.Location);

                // Without BoundsSpecified all four values apply, so the panel is both moved and
                // resized to 185x265.
                pnlUserAuthenticate.SetBounds(73, 95, 185, 265);
                // Placed behind the input boxes so its labels do not cover them.
                pnlUserAuthenticate.SendToBack();

                lblUser.SetBounds(1, 0, 0, 0, BoundsSpecified.Location);
                lblPassword.SetBounds(1, 47, 0, 0, BoundsSpecified.Location);
                lblEnterprise.SetBounds(1, 142, 0, 0, BoundsSpecified.Location);
                lblPractice.SetBounds(1, 189, 0, 0, BoundsSpecified.Location);

                txtUserName.SetBounds(76, 112, 0, 0, BoundsSpecified.Location);
                txtPassword.SetBounds(76, 161, 0, 0, BoundsSpecified.Location);
                cmbEnterprise.SetBounds(76, 255, 0, 0, BoundsSpecified.Location);
                cmbPractice.SetBounds(76, 303, 0, 0, BoundsSpecified.Location);
                lblSystemMessage.Left = lblHeader.Left;

                btnAuthenticate.SetBounds(193, 200, 84, 23);
                btnLogon.SetBounds(306, 360, 70, 23);
                btnExit.SetBounds(387, 360, 70, 23);
                txtDisclaimer.SetBounds(22, 478, 486, 73);
                lblCopyright.SetBounds(19, 556, 500, 30);
                lblDatabase.SetBounds(368, 14, 150, 13);
                lblVersion.SetBounds(368, 28, 150, 13);
                imgCloseReg.SetBounds(491, 17, 0, 0, BoundsSpecified.Location);
            }
            else
            {
                // Matches the 500x450 no-PIN background set in LoadImages.
                this.ClientSize = new Size(500, 450);

                txtUserName.SetBounds(34, 112, 0, 0, BoundsSpecified.Location);
                txtPassword.SetBounds(34, 160, 0, 0, BoundsSpecified.Location);
                cmbEnterprise.SetBounds(271, 112, 0, 0, BoundsSpecified.Location);
                cmbPractice.SetBounds(271, 160, 0, 0, BoundsSpecified.Location);

                btnAuthenticate.SetBounds(150, 208, 84, 23);
                btnLogon.SetBounds(319, 208, 72, 23);
                btnExit.SetBounds(400, 208, 72, 23);
                txtDisclaimer.SetBounds(34, 333, 437, 78);
                lblCopyright.SetBounds(31, 416, 460, 30);
                lblDatabase.SetBounds(335, 14, 150, 13);
                lblVersion.SetBounds(335, 28, 150, 13);

                imgCloseReg.SetBounds(468, 17, 0, 0, BoundsSpecified.Location);
            }
            lblSystemMessage.Top = 70 ;
            // Follows the disclaimer width: 486 in PIN mode, 437 otherwise.
            lblSystemMessage.Width = this.txtDisclaimer.Width;
        }
        /// <summary>
        /// Logon is toggled together with the lists, so it cannot be pressed before an enterprise
        /// list exists.
        /// </summary>
        private void EnableEnterprisePracticeDropDown(bool enabled)
        {
            this.cmbEnterprise.Enabled = enabled;
            this.cmbPractice.Enabled = enabled;
            this.btnLogon.Enabled = enabled;
        }

        #endregion

        #region Authenticate Click Event

        /// <summary>
        /// Click event to Authenticate the login info
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private async void btnAuthenticate_Click(object sender, EventArgs e)
        {
            if(await ValidateLoginCredentials())
            {
                // Disabled while awaiting so repeated clicks do not start overlapping
                // authentications; re-enabled in the finally block.
                btnAuthenticate.Enabled = false;
                StatusForm dlg = new StatusForm("Checking system...", true);
                dlg.CancelButton.Visible = false;
                try
                {
                    // The defaults supply the enterprise and practice preselected by the fill
                    // methods, so they must load first.
                    bool loginDefaultsLoaded = await AuditServiceHelper.Instance.GetLoginDefaults();

                    if (loginDefaultsLoaded)
                    {
                        if(!dlg.Visible)
                        {
                            dlg.Show();
                        }
                        
                        // Not awaited, so the finally block can dispose the status dialog while
                        // the enterprise list is still loading.
                        this.FillEnterpriseDropDown();
                        this.EnableEnterprisePracticeDropDown(true);
                        // From here Enter triggers Logon instead of Authenticate.
                        this.AcceptButton = btnLogon;
                    }
                    else
                    {
                        // A false result from GetLoginDefaults is reported with the same message
                        // as bad credentials.
                        MessageBox.Show("Invalid username/password or PIN. Please enter valid credentials and try again...", "Login Failed..", MessageBoxButtons.OK);
                    }
                }
                catch(Exception ex)
                {
                    MessageBox.Show(ex.Message, "Login Failed..", MessageBoxButtons.OK);
                    Logger.Info("Exception thrown on Authenticate: " + ex.Message);
                }
                finally
                {
                    dlg.Dispose();
                    dlg = null;
                    btnAuthenticate.Enabled = true;
                }
            }
        }

        private async void btnLogon_Click(object sender, EventArgs e)
        {
            if (this.ValidateEnterpriseSelection())
            {
                // When the service returns false, nothing is shown and the form stays open with
                // the same selection.
                if (await AuditServiceHelper.Instance.SetEnterpriseAndPractice(this.SelectedEnterpriseId, this.SelectedPracticeId))
                {
                    // LoginSuccessful is set and the form hidden only once the token request has
                    // ended; an exception that CASAuthentication rethrows fails the login with a
                    // message and the form stays open.
                    try
                    {
                        // Runs only after the enterprise and practice were accepted by
                        // SetEnterpriseAndPractice.
                        await CASAuthentication();
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(ex.Message, "Login Failed..", MessageBoxButtons.OK);
                        return;
                    }
                    this.LoginSuccessful = true;
                    // The form is hidden, not closed, so the caller can still read LoginSuccessful
                    // and ReleaseVersion.
                    this.Hide();  // Hide the login form to run the main form                    
                }
            }
        }

        /// <summary>
        /// Gets a CAS token when settings exist and release mode is 3 or higher; otherwise it needs
        /// a non-empty audit connection string. Every error is logged and rethrown to
        /// btnLogon_Click.
        /// </summary>
        private async Task CASAuthentication()
        {
            try
            {
                if (AuditServiceHelper.casAuthSetting != null && AuditServiceHelper.casReleaseMode >= 3)
                {
                    // A token is requested only when none is cached; with a cached token only a
                    // log entry is written.
                    if (AuditServiceHelper.casAuthTokens == null)
                    {
                        // The auth endpoint is derived from the audit URL, for example
                        // ".../audits" becomes ".../auth".
                        AwsAuthentication awsObj = new AwsAuthentication(AuditServiceHelper.casAuthSetting.InvokeUrl.Replace("/audits", "/auth"),
                                AuditServiceHelper.casAuthSetting.UserName, AuditServiceHelper.casAuthSetting.Password);
                        Logger.Info("GetCasAuthToken execution - Start");
                        AuditServiceHelper.casAuthTokens = await awsObj.GetCasAuthToken();
                        Logger.Info("GetCasAuthToken execution - End");
                    }
                    else
                    {
                        Logger.Info("CAS Authentication token expired.");
                    }
                }
                else
                {
                    // With no CAS token path, a configured audit connection string lets login go
                    // on without one.
                    if (!string.IsNullOrEmpty(AuditServiceHelper.auditConnectionString))
                    {
                        Logger.Info("CAS is not configured or CAS is running on Migration Mode. So, ART is connecting to Audit Messaging Service.");
                    }
                    else
                    {
                        // Caught by the catch below, logged, then rethrown so Logon shows the
                        // message.
                        throw new Exception("Fail to Authenticate CAS configuraion..");
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Fail to Authenticate CAS configuraion. Error: " + ex.Message);
                throw ex;
            }
        }

        #endregion

        #region ComboBoxes Events

        /// <summary>
        /// Click event 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnExit_Click(object sender, EventArgs e)
        {
            // Set before Close so any handler run during closing sees a failed login.
            this.LoginSuccessful = false;
            this.Close();
            this.WindowState = FormWindowState.Minimized;
            // Exits the whole application after the form closes, as the close button does.
            Application.Exit();
        }

        /// <summary>
        /// Each enterprise change reloads the practice list for that enterprise's id.
        /// </summary>
        private void cmbEnterprise_SelectedIndexChanged(object sender, EventArgs e)
        {
            if(cmbEnterprise.SelectedItem != null)
            {
                var item = (System.Web.UI.WebControls.ListItem)cmbEnterprise.SelectedItem;
                this.FillPracticeDropDown(item.Value);
            }
        }

        /// <summary>
        /// Stores both ids together, so the enterprise id always comes from the selection current
        /// when a practice was picked.
        /// </summary>
        private void cmbPractice_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbEnterprise.SelectedItem != null)
            {
                var item = (System.Web.UI.WebControls.ListItem)cmbEnterprise.SelectedItem;
                this.SelectedEnterpriseId = item.Value;
            }

            if(cmbPractice.SelectedItem != null)
            {
                var item = (System.Web.UI.WebControls.ListItem)cmbPractice.SelectedItem;
                this.SelectedPracticeId = item.Value;
            }
        }
        # endregion

        #region PIN Controls Events

        /// <summary>
        /// Validates the numbers entered for the PIN
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void txtPIN_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only allow numbers and the backspace
            short iKeyAscii = Convert.ToInt16(e.KeyChar);
            // Character codes 48 to 57 are the digits 0 to 9; 8 is backspace.
            if (((iKeyAscii < 48 || iKeyAscii > 57)))
            {
                // Example: 'a' is 97, out of range and not 8, so it is set to 0 and the key is
                // swallowed.
                if (iKeyAscii != 8)
                {
                    // Non-integer, non-backspace key pressed - kill it.
                    iKeyAscii = 0;
                }
            }
            if (iKeyAscii == 0)
            {
                // Handled stops the character from reaching the box.
                e.Handled = true;
                return;
            }   
        }


        /// <summary>
        /// Keypad keys call AppendText directly, so their digits do not pass through
        /// txtPIN_KeyPress.
        /// </summary>
        private void img1Reg_Click(object sender, EventArgs e)
        {
            this.txtPIN.AppendText("1");
        }

        private void img2Reg_Click(object sender, EventArgs e)
        {
            this.txtPIN.AppendText("2");
        }

        private void img3Reg_Click(object sender, EventArgs e)
        {
            this.txtPIN.AppendText("3");
        }

        private void img4Reg_Click(object sender, EventArgs e)
        {
            this.txtPIN.AppendText("4");
        }

        private void img5Reg_Click(object sender, EventArgs e)
        {
            this.txtPIN.AppendText("5");
        }

        private void img6Reg_Click(object sender, EventArgs e)
        {
            this.txtPIN.AppendText("6");
        }

        private void img7Reg_Click(object sender, EventArgs e)
        {
            this.txtPIN.AppendText("7");
        }

        private void img8Reg_Click(object sender, EventArgs e)
        {
            this.txtPIN.AppendText("8");
        }

        private void img9Reg_Click(object sender, EventArgs e)
        {
            this.txtPIN.AppendText("9");
        }

        private void img0Reg_Click(object sender, EventArgs e)
        {
            this.txtPIN.AppendText("0");
        }

        /// <summary>
        /// Clears the whole PIN, unlike imgBackReg which removes one character.
        /// </summary>
        private void imgEraseReg_Click(object sender, EventArgs e)
        {
            this.txtPIN.Clear();
        }

        /// <summary>
        /// Removes the last character: "1234" becomes "123"; an empty PIN stays empty.
        /// </summary>
        private void imgBackReg_Click(object sender, EventArgs e)
        {
            string strTextStep = this.txtPIN.Text;

            if (this.txtPIN.Text.Length > 0)
            {
                strTextStep = this.txtPIN.Text.Substring(0, this.txtPIN.Text.Length - 1);
            }
            this.txtPIN.Text = string.Empty;
            // The box was emptied on the line above, so this sets the text to the shortened value.
            this.txtPIN.Text = this.txtPIN.Text + strTextStep;
        }
        #endregion

        #region Form Move Events

        /// <summary>
        /// Adds the cursor's offset from the press point to the form location; pressing at (100,
        /// 50) and moving to (110, 45) shifts the form by (+10, -5).
        /// </summary>
        private void pnlBG_MouseMove(object sender, MouseEventArgs e)
        {
            if (mbMouseDown)
            {
                Point ptMoved = this.Location;
                ptMoved.X = ptMoved.X + (e.Location.X - mptOrig.X);
                ptMoved.Y = ptMoved.Y + (e.Location.Y - mptOrig.Y);
                this.Location = ptMoved;
            }
        }
        private void pnlBG_MouseDown(object sender, MouseEventArgs e)
        {
            mbMouseDown = true;
            // Stored in pnlBG coordinates, the same space as e.Location in MouseMove.
            mptOrig = e.Location;
        }
        private void pnlBG_MouseUp(object sender, MouseEventArgs e)
        {
            // Stops dragging until the next MouseDown on pnlBG.
            mbMouseDown = false;
        }

        #endregion
    }
}
