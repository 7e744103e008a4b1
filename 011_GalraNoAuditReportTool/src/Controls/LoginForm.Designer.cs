namespace GalraNo.AuditReportTool.Controls
{
    partial class LoginForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LoginForm));
            this.txtDisclaimer = new System.Windows.Forms.RichTextBox();
            this.lblCopyright = new System.Windows.Forms.Label();
            this.imgCloseReg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img1Fly = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.pnlBG = new System.Windows.Forms.Panel();
            this.pnlUserAuthenticate = new System.Windows.Forms.Panel();
            this.lblPractice = new System.Windows.Forms.Label();
            this.lblEnterprise = new System.Windows.Forms.Label();
            this.lblPassword = new System.Windows.Forms.Label();
            this.lblUser = new System.Windows.Forms.Label();
            this.cmbEnterprise = new System.Windows.Forms.ComboBox();
            this.cmbPractice = new System.Windows.Forms.ComboBox();
            this.lblVersion = new System.Windows.Forms.Label();
            this.lblDatabase = new System.Windows.Forms.Label();
            this.lblHeader = new System.Windows.Forms.Label();
            this.txtPassword = new System.Windows.Forms.TextBox();
            this.txtUserName = new System.Windows.Forms.TextBox();
            this.txtPIN = new System.Windows.Forms.TextBox();
            this.imgBackReg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img0Reg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.imgEraseReg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img9Reg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img8Reg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img7Reg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img6Reg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img5Reg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img4Reg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img3Reg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img2Reg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.img1Reg = new GalraNo.Epm.Components.UI.ImageHoverButton();
            this.lblSystemMessage = new System.Windows.Forms.Label();
            this.btnExit = new GalraNo.Controls.MacControls.Button();
            this.btnLogon = new GalraNo.Controls.MacControls.Button();
            this.btnAuthenticate = new GalraNo.Controls.MacControls.Button();
            ((System.ComponentModel.ISupportInitialize)(this.imgCloseReg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img1Fly)).BeginInit();
            this.pnlBG.SuspendLayout();
            this.pnlUserAuthenticate.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.imgBackReg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img0Reg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.imgEraseReg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img9Reg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img8Reg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img7Reg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img6Reg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img5Reg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img4Reg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img3Reg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img2Reg)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.img1Reg)).BeginInit();
            this.SuspendLayout();
            // 
            // txtDisclaimer
            // 
            this.txtDisclaimer.BackColor = System.Drawing.Color.White;
            this.txtDisclaimer.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtDisclaimer.Font = new System.Drawing.Font("Microsoft Sans Serif", 6.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtDisclaimer.Location = new System.Drawing.Point(31, 516);
            this.txtDisclaimer.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.txtDisclaimer.Name = "txtDisclaimer";
            this.txtDisclaimer.ReadOnly = true;
            this.txtDisclaimer.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical;
            this.txtDisclaimer.Size = new System.Drawing.Size(652, 91);
            this.txtDisclaimer.TabIndex = 1;
            this.txtDisclaimer.Text = "";
            // 
            // lblCopyright
            // 
            this.lblCopyright.BackColor = System.Drawing.Color.Black;
            this.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblCopyright.Font = new System.Drawing.Font("Arial", 7.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCopyright.ForeColor = System.Drawing.Color.White;
            this.lblCopyright.Location = new System.Drawing.Point(27, 610);
            this.lblCopyright.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblCopyright.Name = "lblCopyright";
            this.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.lblCopyright.Size = new System.Drawing.Size(667, 37);
            this.lblCopyright.TabIndex = 71;
            this.lblCopyright.Text = "© 1995-" + System.DateTime.Now.Year.ToString() + " Example Corp. All Rights Reserved.  Unauthorized duplication or  distribution is prohibited.";
            // 
            // imgCloseReg
            // 
            this.imgCloseReg.BackColor = System.Drawing.Color.Black;
            this.imgCloseReg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.imgCloseReg.Image = null;
            this.imgCloseReg.ImageForeground = null;
            this.imgCloseReg.ImageHover = null;
            this.imgCloseReg.ImageReg = null;
            this.imgCloseReg.Location = new System.Drawing.Point(660, 18);
            this.imgCloseReg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.imgCloseReg.Name = "imgCloseReg";
            this.imgCloseReg.OffsetX = -1;
            this.imgCloseReg.OffsetY = 2;
            this.imgCloseReg.Size = new System.Drawing.Size(20, 18);
            this.imgCloseReg.TabIndex = 5;
            this.imgCloseReg.TabStop = false;
            this.imgCloseReg.Click += new System.EventHandler(this.imgCloseReg_Click);
            // 
            // img1Fly
            // 
            this.img1Fly.BackgroundImage = global::GalraNo.AuditReportTool.Properties.Resources.documentmacros;
            this.img1Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img1Fly.Image = global::GalraNo.AuditReportTool.Properties.Resources.documentmacros;
            this.img1Fly.ImageForeground = null;
            this.img1Fly.ImageHover = null;
            this.img1Fly.ImageReg = null;
            this.img1Fly.Location = new System.Drawing.Point(0, 0);
            this.img1Fly.Name = "img1Fly";
            this.img1Fly.OffsetX = -1;
            this.img1Fly.OffsetY = 2;
            this.img1Fly.Size = new System.Drawing.Size(16, 16);
            this.img1Fly.TabIndex = 0;
            this.img1Fly.TabStop = false;
            // 
            // pnlBG
            // 
            this.pnlBG.BackColor = System.Drawing.Color.Transparent;
            this.pnlBG.Controls.Add(this.lblSystemMessage);
            this.pnlBG.Controls.Add(this.pnlUserAuthenticate);
            this.pnlBG.Controls.Add(this.btnExit);
            this.pnlBG.Controls.Add(this.btnLogon);
            this.pnlBG.Controls.Add(this.cmbEnterprise);
            this.pnlBG.Controls.Add(this.cmbPractice);
            this.pnlBG.Controls.Add(this.lblVersion);
            this.pnlBG.Controls.Add(this.lblDatabase);
            this.pnlBG.Controls.Add(this.lblHeader);
            this.pnlBG.Controls.Add(this.txtPassword);
            this.pnlBG.Controls.Add(this.txtUserName);
            this.pnlBG.Controls.Add(this.btnAuthenticate);
            this.pnlBG.Controls.Add(this.txtPIN);
            this.pnlBG.Controls.Add(this.imgBackReg);
            this.pnlBG.Controls.Add(this.img0Reg);
            this.pnlBG.Controls.Add(this.imgEraseReg);
            this.pnlBG.Controls.Add(this.img9Reg);
            this.pnlBG.Controls.Add(this.img8Reg);
            this.pnlBG.Controls.Add(this.img7Reg);
            this.pnlBG.Controls.Add(this.img6Reg);
            this.pnlBG.Controls.Add(this.img5Reg);
            this.pnlBG.Controls.Add(this.img4Reg);
            this.pnlBG.Controls.Add(this.img3Reg);
            this.pnlBG.Controls.Add(this.img2Reg);
            this.pnlBG.Controls.Add(this.img1Reg);
            this.pnlBG.Location = new System.Drawing.Point(-16, -11);
            this.pnlBG.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.pnlBG.Name = "pnlBG";
            this.pnlBG.Size = new System.Drawing.Size(789, 740);
            this.pnlBG.TabIndex = 0;
            this.pnlBG.TabStop = true;
            this.pnlBG.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pnlBG_MouseDown);
            this.pnlBG.MouseMove += new System.Windows.Forms.MouseEventHandler(this.pnlBG_MouseMove);
            this.pnlBG.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pnlBG_MouseUp);
            // 
            // pnlUserAuthenticate
            // 
            this.pnlUserAuthenticate.BackColor = System.Drawing.Color.Black;
            this.pnlUserAuthenticate.Controls.Add(this.lblPractice);
            this.pnlUserAuthenticate.Controls.Add(this.lblEnterprise);
            this.pnlUserAuthenticate.Controls.Add(this.lblPassword);
            this.pnlUserAuthenticate.Controls.Add(this.lblUser);
            this.pnlUserAuthenticate.Location = new System.Drawing.Point(93, 313);
            this.pnlUserAuthenticate.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.pnlUserAuthenticate.Name = "pnlUserAuthenticate";
            this.pnlUserAuthenticate.Size = new System.Drawing.Size(165, 167);
            this.pnlUserAuthenticate.TabIndex = 113;
            this.pnlUserAuthenticate.Visible = false;
            // 
            // lblPractice
            // 
            this.lblPractice.AutoSize = true;
            this.lblPractice.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPractice.ForeColor = System.Drawing.Color.White;
            this.lblPractice.Location = new System.Drawing.Point(4, 107);
            this.lblPractice.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblPractice.Name = "lblPractice";
            this.lblPractice.Size = new System.Drawing.Size(66, 18);
            this.lblPractice.TabIndex = 3;
            this.lblPractice.Text = "Practice:";
            // 
            // lblEnterprise
            // 
            this.lblEnterprise.AutoSize = true;
            this.lblEnterprise.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblEnterprise.ForeColor = System.Drawing.Color.White;
            this.lblEnterprise.Location = new System.Drawing.Point(4, 69);
            this.lblEnterprise.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblEnterprise.Name = "lblEnterprise";
            this.lblEnterprise.Size = new System.Drawing.Size(79, 18);
            this.lblEnterprise.TabIndex = 2;
            this.lblEnterprise.Text = "Enterprise:";
            // 
            // lblPassword
            // 
            this.lblPassword.AutoSize = true;
            this.lblPassword.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPassword.ForeColor = System.Drawing.Color.White;
            this.lblPassword.Location = new System.Drawing.Point(4, 36);
            this.lblPassword.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblPassword.Name = "lblPassword";
            this.lblPassword.Size = new System.Drawing.Size(79, 18);
            this.lblPassword.TabIndex = 1;
            this.lblPassword.Text = "Password:";
            // 
            // lblUser
            // 
            this.lblUser.AutoSize = true;
            this.lblUser.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblUser.ForeColor = System.Drawing.Color.White;
            this.lblUser.Location = new System.Drawing.Point(1, 1);
            this.lblUser.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblUser.Name = "lblUser";
            this.lblUser.Size = new System.Drawing.Size(44, 18);
            this.lblUser.TabIndex = 0;
            this.lblUser.Text = "User:";
            // 
            // cmbEnterprise
            // 
            this.cmbEnterprise.DisplayMember = "Name";
            this.cmbEnterprise.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbEnterprise.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbEnterprise.FormattingEnabled = true;
            this.cmbEnterprise.Location = new System.Drawing.Point(60, 220);
            this.cmbEnterprise.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.cmbEnterprise.Name = "cmbEnterprise";
            this.cmbEnterprise.Size = new System.Drawing.Size(265, 24);
            this.cmbEnterprise.TabIndex = 109;
            this.cmbEnterprise.ValueMember = "EnterpriseId";
            this.cmbEnterprise.SelectedIndexChanged += new System.EventHandler(this.cmbEnterprise_SelectedIndexChanged);
            // 
            // cmbPractice
            // 
            this.cmbPractice.DisplayMember = "Name";
            this.cmbPractice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbPractice.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbPractice.FormattingEnabled = true;
            this.cmbPractice.Location = new System.Drawing.Point(60, 273);
            this.cmbPractice.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.cmbPractice.Name = "cmbPractice";
            this.cmbPractice.Size = new System.Drawing.Size(265, 24);
            this.cmbPractice.TabIndex = 110;
            this.cmbPractice.ValueMember = "PracticeId";
            this.cmbPractice.SelectedIndexChanged += new System.EventHandler(this.cmbPractice_SelectedIndexChanged);
            // 
            // lblVersion
            // 
            this.lblVersion.AutoSize = true;
            this.lblVersion.BackColor = System.Drawing.Color.Transparent;
            this.lblVersion.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblVersion.ForeColor = System.Drawing.Color.White;
            this.lblVersion.Location = new System.Drawing.Point(489, 50);
            this.lblVersion.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblVersion.Name = "lblVersion";
            this.lblVersion.Size = new System.Drawing.Size(57, 16);
            this.lblVersion.TabIndex = 108;
            this.lblVersion.Text = "Version:";
            // 
            // lblDatabase
            // 
            this.lblDatabase.AutoSize = true;
            this.lblDatabase.BackColor = System.Drawing.Color.Transparent;
            this.lblDatabase.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDatabase.ForeColor = System.Drawing.Color.White;
            this.lblDatabase.Location = new System.Drawing.Point(489, 22);
            this.lblDatabase.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblDatabase.Name = "lblDatabase";
            this.lblDatabase.Size = new System.Drawing.Size(71, 16);
            this.lblDatabase.TabIndex = 107;
            this.lblDatabase.Text = "Database:";
            // 
            // lblHeader
            // 
            this.lblHeader.AutoSize = true;
            this.lblHeader.BackColor = System.Drawing.Color.Transparent;
            this.lblHeader.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHeader.ForeColor = System.Drawing.SystemColors.ControlLightLight;
            this.lblHeader.Location = new System.Drawing.Point(20, 22);
            this.lblHeader.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblHeader.Name = "lblHeader";
            this.lblHeader.Size = new System.Drawing.Size(225, 31);
            this.lblHeader.TabIndex = 106;
            this.lblHeader.Text = "Audit Report Tool";
            // 
            // txtPassword
            // 
            this.txtPassword.AcceptsReturn = true;
            this.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtPassword.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtPassword.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtPassword.Location = new System.Drawing.Point(60, 133);
            this.txtPassword.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.txtPassword.MaxLength = 32;
            this.txtPassword.Name = "txtPassword";
            this.txtPassword.PasswordChar = '*';
            this.txtPassword.Size = new System.Drawing.Size(267, 23);
            this.txtPassword.TabIndex = 102;
            // 
            // txtUserName
            // 
            this.txtUserName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtUserName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtUserName.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtUserName.Location = new System.Drawing.Point(60, 75);
            this.txtUserName.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.txtUserName.MaxLength = 20;
            this.txtUserName.Name = "txtUserName";
            this.txtUserName.Size = new System.Drawing.Size(267, 23);
            this.txtUserName.TabIndex = 100;
            // 
            // txtPIN
            // 
            this.txtPIN.AcceptsReturn = true;
            this.txtPIN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtPIN.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtPIN.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtPIN.Location = new System.Drawing.Point(460, 75);
            this.txtPIN.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.txtPIN.MaxLength = 20;
            this.txtPIN.Name = "txtPIN";
            this.txtPIN.PasswordChar = '*';
            this.txtPIN.Size = new System.Drawing.Size(171, 23);
            this.txtPIN.TabIndex = 86;
            this.txtPIN.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtPIN_KeyPress);
            // 
            // imgBackReg
            // 
            this.imgBackReg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.imgBackReg.Image = null;
            this.imgBackReg.ImageForeground = null;
            this.imgBackReg.ImageHover = null;
            this.imgBackReg.ImageReg = null;
            this.imgBackReg.Location = new System.Drawing.Point(589, 276);
            this.imgBackReg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.imgBackReg.Name = "imgBackReg";
            this.imgBackReg.OffsetX = -1;
            this.imgBackReg.OffsetY = 2;
            this.imgBackReg.Size = new System.Drawing.Size(57, 47);
            this.imgBackReg.TabIndex = 98;
            this.imgBackReg.TabStop = false;
            this.imgBackReg.Click += new System.EventHandler(this.imgBackReg_Click);
            // 
            // img0Reg
            // 
            this.img0Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img0Reg.Image = null;
            this.img0Reg.ImageForeground = null;
            this.img0Reg.ImageHover = null;
            this.img0Reg.ImageReg = null;
            this.img0Reg.Location = new System.Drawing.Point(524, 276);
            this.img0Reg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.img0Reg.Name = "img0Reg";
            this.img0Reg.OffsetX = -1;
            this.img0Reg.OffsetY = 2;
            this.img0Reg.Size = new System.Drawing.Size(57, 47);
            this.img0Reg.TabIndex = 97;
            this.img0Reg.TabStop = false;
            this.img0Reg.Click += new System.EventHandler(this.img0Reg_Click);
            // 
            // imgEraseReg
            // 
            this.imgEraseReg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.imgEraseReg.Image = null;
            this.imgEraseReg.ImageForeground = null;
            this.imgEraseReg.ImageHover = null;
            this.imgEraseReg.ImageReg = null;
            this.imgEraseReg.Location = new System.Drawing.Point(460, 276);
            this.imgEraseReg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.imgEraseReg.Name = "imgEraseReg";
            this.imgEraseReg.OffsetX = -1;
            this.imgEraseReg.OffsetY = 2;
            this.imgEraseReg.Size = new System.Drawing.Size(57, 47);
            this.imgEraseReg.TabIndex = 96;
            this.imgEraseReg.TabStop = false;
            this.imgEraseReg.Click += new System.EventHandler(this.imgEraseReg_Click);
            // 
            // img9Reg
            // 
            this.img9Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img9Reg.Image = null;
            this.img9Reg.ImageForeground = null;
            this.img9Reg.ImageHover = null;
            this.img9Reg.ImageReg = null;
            this.img9Reg.Location = new System.Drawing.Point(591, 219);
            this.img9Reg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.img9Reg.Name = "img9Reg";
            this.img9Reg.OffsetX = -1;
            this.img9Reg.OffsetY = 2;
            this.img9Reg.Size = new System.Drawing.Size(57, 47);
            this.img9Reg.TabIndex = 95;
            this.img9Reg.TabStop = false;
            this.img9Reg.Click += new System.EventHandler(this.img9Reg_Click);
            // 
            // img8Reg
            // 
            this.img8Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img8Reg.Image = null;
            this.img8Reg.ImageForeground = null;
            this.img8Reg.ImageHover = null;
            this.img8Reg.ImageReg = null;
            this.img8Reg.Location = new System.Drawing.Point(525, 219);
            this.img8Reg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.img8Reg.Name = "img8Reg";
            this.img8Reg.OffsetX = -1;
            this.img8Reg.OffsetY = 2;
            this.img8Reg.Size = new System.Drawing.Size(57, 47);
            this.img8Reg.TabIndex = 94;
            this.img8Reg.TabStop = false;
            this.img8Reg.Click += new System.EventHandler(this.img8Reg_Click);
            // 
            // img7Reg
            // 
            this.img7Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img7Reg.Image = null;
            this.img7Reg.ImageForeground = null;
            this.img7Reg.ImageHover = null;
            this.img7Reg.ImageReg = null;
            this.img7Reg.Location = new System.Drawing.Point(460, 219);
            this.img7Reg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.img7Reg.Name = "img7Reg";
            this.img7Reg.OffsetX = -1;
            this.img7Reg.OffsetY = 2;
            this.img7Reg.Size = new System.Drawing.Size(57, 47);
            this.img7Reg.TabIndex = 93;
            this.img7Reg.TabStop = false;
            this.img7Reg.Click += new System.EventHandler(this.img7Reg_Click);
            // 
            // img6Reg
            // 
            this.img6Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img6Reg.Image = null;
            this.img6Reg.ImageForeground = null;
            this.img6Reg.ImageHover = null;
            this.img6Reg.ImageReg = null;
            this.img6Reg.Location = new System.Drawing.Point(591, 162);
            this.img6Reg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.img6Reg.Name = "img6Reg";
            this.img6Reg.OffsetX = -1;
            this.img6Reg.OffsetY = 2;
            this.img6Reg.Size = new System.Drawing.Size(57, 47);
            this.img6Reg.TabIndex = 92;
            this.img6Reg.TabStop = false;
            this.img6Reg.Click += new System.EventHandler(this.img6Reg_Click);
            // 
            // img5Reg
            // 
            this.img5Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img5Reg.Image = null;
            this.img5Reg.ImageForeground = null;
            this.img5Reg.ImageHover = null;
            this.img5Reg.ImageReg = null;
            this.img5Reg.Location = new System.Drawing.Point(525, 162);
            this.img5Reg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.img5Reg.Name = "img5Reg";
            this.img5Reg.OffsetX = -1;
            this.img5Reg.OffsetY = 2;
            this.img5Reg.Size = new System.Drawing.Size(57, 47);
            this.img5Reg.TabIndex = 91;
            this.img5Reg.TabStop = false;
            this.img5Reg.Click += new System.EventHandler(this.img5Reg_Click);
            // 
            // img4Reg
            // 
            this.img4Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img4Reg.Image = null;
            this.img4Reg.ImageForeground = null;
            this.img4Reg.ImageHover = null;
            this.img4Reg.ImageReg = null;
            this.img4Reg.Location = new System.Drawing.Point(460, 165);
            this.img4Reg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.img4Reg.Name = "img4Reg";
            this.img4Reg.OffsetX = -1;
            this.img4Reg.OffsetY = 2;
            this.img4Reg.Size = new System.Drawing.Size(57, 47);
            this.img4Reg.TabIndex = 90;
            this.img4Reg.TabStop = false;
            this.img4Reg.Click += new System.EventHandler(this.img4Reg_Click);
            // 
            // img3Reg
            // 
            this.img3Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img3Reg.Image = null;
            this.img3Reg.ImageForeground = null;
            this.img3Reg.ImageHover = null;
            this.img3Reg.ImageReg = null;
            this.img3Reg.Location = new System.Drawing.Point(591, 108);
            this.img3Reg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.img3Reg.Name = "img3Reg";
            this.img3Reg.OffsetX = -1;
            this.img3Reg.OffsetY = 2;
            this.img3Reg.Size = new System.Drawing.Size(57, 47);
            this.img3Reg.TabIndex = 89;
            this.img3Reg.TabStop = false;
            this.img3Reg.Click += new System.EventHandler(this.img3Reg_Click);
            // 
            // img2Reg
            // 
            this.img2Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img2Reg.Image = null;
            this.img2Reg.ImageForeground = null;
            this.img2Reg.ImageHover = null;
            this.img2Reg.ImageReg = null;
            this.img2Reg.Location = new System.Drawing.Point(525, 108);
            this.img2Reg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.img2Reg.Name = "img2Reg";
            this.img2Reg.OffsetX = -1;
            this.img2Reg.OffsetY = 2;
            this.img2Reg.Size = new System.Drawing.Size(57, 47);
            this.img2Reg.TabIndex = 88;
            this.img2Reg.TabStop = false;
            this.img2Reg.Click += new System.EventHandler(this.img2Reg_Click);
            // 
            // img1Reg
            // 
            this.img1Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.img1Reg.Image = null;
            this.img1Reg.ImageForeground = null;
            this.img1Reg.ImageHover = null;
            this.img1Reg.ImageReg = null;
            this.img1Reg.Location = new System.Drawing.Point(460, 111);
            this.img1Reg.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.img1Reg.Name = "img1Reg";
            this.img1Reg.OffsetX = -1;
            this.img1Reg.OffsetY = 2;
            this.img1Reg.Size = new System.Drawing.Size(57, 47);
            this.img1Reg.TabIndex = 87;
            this.img1Reg.TabStop = false;
            this.img1Reg.Click += new System.EventHandler(this.img1Reg_Click);
            // 
            // lblSystemMessage
            // 
            this.lblSystemMessage.AutoSize = true;
            this.lblSystemMessage.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            this.lblSystemMessage.ForeColor = System.Drawing.Color.White;
            this.lblSystemMessage.Location = new System.Drawing.Point(23, 54);
            this.lblSystemMessage.Name = "lblSystemMessage";
            this.lblSystemMessage.Size = new System.Drawing.Size(14, 19);
            this.lblSystemMessage.TabIndex = 114;
            this.lblSystemMessage.Text = ".";
            // 
            // btnExit
            // 
            this.btnExit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnExit.BackColor = System.Drawing.Color.Transparent;
            this.btnExit.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnExit.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnExit.BorderWidth = 1;
            this.btnExit.BorderWidthHighlight = 1;
            this.btnExit.CornerRadius = 1;
            this.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnExit.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnExit.HoverInnerStartColor = System.Drawing.Color.FromArgb(214, 235, 255);
            this.btnExit.HoverInnerStopColor = System.Drawing.Color.FromArgb(158, 200, 240);
            this.btnExit.HoverOuterStartColor = System.Drawing.Color.FromArgb(53, 147, 255);
            this.btnExit.HoverOuterStopColor = System.Drawing.Color.FromArgb(224, 255, 255);
            this.btnExit.Location = new System.Drawing.Point(561, 331);
            this.btnExit.Margin = new System.Windows.Forms.Padding(5);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(96, 28);
            this.btnExit.TabIndex = 112;
            this.btnExit.Text = "Exit";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // btnLogon
            // 
            this.btnLogon.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnLogon.BackColor = System.Drawing.Color.Transparent;
            this.btnLogon.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnLogon.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnLogon.BorderWidth = 1;
            this.btnLogon.BorderWidthHighlight = 1;
            this.btnLogon.CornerRadius = 1;
            this.btnLogon.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnLogon.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnLogon.HoverInnerStartColor = System.Drawing.Color.FromArgb(214, 235, 255);
            this.btnLogon.HoverInnerStopColor = System.Drawing.Color.FromArgb(158, 200, 240);
            this.btnLogon.HoverOuterStartColor = System.Drawing.Color.FromArgb(53, 147, 255);
            this.btnLogon.HoverOuterStopColor = System.Drawing.Color.FromArgb(224, 255, 255);
            this.btnLogon.Location = new System.Drawing.Point(431, 331);
            this.btnLogon.Margin = new System.Windows.Forms.Padding(5);
            this.btnLogon.Name = "btnLogon";
            this.btnLogon.Size = new System.Drawing.Size(96, 28);
            this.btnLogon.TabIndex = 111;
            this.btnLogon.Text = "Logon";
            this.btnLogon.Click += new System.EventHandler(this.btnLogon_Click);
            // 
            // btnAuthenticate
            // 
            this.btnAuthenticate.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnAuthenticate.BackColor = System.Drawing.Color.Transparent;
            this.btnAuthenticate.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnAuthenticate.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnAuthenticate.BorderWidth = 1;
            this.btnAuthenticate.BorderWidthHighlight = 1;
            this.btnAuthenticate.CornerRadius = 1;
            this.btnAuthenticate.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnAuthenticate.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnAuthenticate.HoverInnerStartColor = System.Drawing.Color.FromArgb(214, 235, 255);
            this.btnAuthenticate.HoverInnerStopColor = System.Drawing.Color.FromArgb(158, 200, 240);
            this.btnAuthenticate.HoverOuterStartColor = System.Drawing.Color.FromArgb(53, 147, 255);
            this.btnAuthenticate.HoverOuterStopColor = System.Drawing.Color.FromArgb(224, 255, 255);
            this.btnAuthenticate.Location = new System.Drawing.Point(215, 176);
            this.btnAuthenticate.Margin = new System.Windows.Forms.Padding(5);
            this.btnAuthenticate.Name = "btnAuthenticate";
            this.btnAuthenticate.Size = new System.Drawing.Size(112, 28);
            this.btnAuthenticate.TabIndex = 103;
            this.btnAuthenticate.Text = "Authenticate";
            this.btnAuthenticate.Click += new System.EventHandler(this.btnAuthenticate_Click);
            // 
            // LoginForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.ActiveCaptionText;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(780, 732);
            this.Controls.Add(this.lblCopyright);
            this.Controls.Add(this.imgCloseReg);
            this.Controls.Add(this.txtDisclaimer);
            this.Controls.Add(this.pnlBG);
            this.DoubleBuffered = true;
            this.ForeColor = System.Drawing.SystemColors.Desktop;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "LoginForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Login";
            this.Load += new System.EventHandler(this.LoginForm_Load);
            ((System.ComponentModel.ISupportInitialize)(this.imgCloseReg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img1Fly)).EndInit();
            this.pnlBG.ResumeLayout(false);
            this.pnlBG.PerformLayout();
            this.pnlUserAuthenticate.ResumeLayout(false);
            this.pnlUserAuthenticate.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.imgBackReg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img0Reg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.imgEraseReg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img9Reg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img8Reg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img7Reg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img6Reg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img5Reg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img4Reg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img3Reg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img2Reg)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.img1Reg)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.RichTextBox txtDisclaimer;
        private GalraNo.Epm.Components.UI.ImageHoverButton imgCloseReg;
        private System.Windows.Forms.Label lblCopyright;
        private GalraNo.Epm.Components.UI.ImageHoverButton img1Fly;
        private System.Windows.Forms.Panel pnlBG;
        private System.Windows.Forms.TextBox txtPassword;
        private System.Windows.Forms.TextBox txtUserName;
        private GalraNo.Controls.MacControls.Button btnAuthenticate;
        private System.Windows.Forms.TextBox txtPIN;
        private GalraNo.Epm.Components.UI.ImageHoverButton imgBackReg;
        private GalraNo.Epm.Components.UI.ImageHoverButton img0Reg;
        private GalraNo.Epm.Components.UI.ImageHoverButton imgEraseReg;
        private GalraNo.Epm.Components.UI.ImageHoverButton img9Reg;
        private GalraNo.Epm.Components.UI.ImageHoverButton img8Reg;
        private GalraNo.Epm.Components.UI.ImageHoverButton img7Reg;
        private GalraNo.Epm.Components.UI.ImageHoverButton img6Reg;
        private GalraNo.Epm.Components.UI.ImageHoverButton img5Reg;
        private GalraNo.Epm.Components.UI.ImageHoverButton img4Reg;
        private GalraNo.Epm.Components.UI.ImageHoverButton img3Reg;
        private GalraNo.Epm.Components.UI.ImageHoverButton img2Reg;
        private GalraNo.Epm.Components.UI.ImageHoverButton img1Reg;
        private System.Windows.Forms.Label lblVersion;
        private System.Windows.Forms.Label lblDatabase;
        private System.Windows.Forms.Label lblHeader;
        private GalraNo.Controls.MacControls.Button btnExit;
        private GalraNo.Controls.MacControls.Button btnLogon;
        private System.Windows.Forms.ComboBox cmbEnterprise;
        private System.Windows.Forms.ComboBox cmbPractice;
        private System.Windows.Forms.Panel pnlUserAuthenticate;
        private System.Windows.Forms.Label lblUser;
        private System.Windows.Forms.Label lblPassword;
        private System.Windows.Forms.Label lblEnterprise;
        private System.Windows.Forms.Label lblPractice;
        private System.Windows.Forms.Label lblSystemMessage;
    }
}
