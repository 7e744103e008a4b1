/*
 * Hosts an external viewer program inside this user control. LoadDocument checks the file, then
 * InitializeControl ends any running viewer, starts the executable from the folder named by a
 * registry App Paths entry, waits for its main window and reparents that window into this control.
 * The captured handle in _wordhWnd is then shared by OnResize, PrintDocument and
 * SelectApplication, while the process exit and dispose handlers clear it together with the
 * process reference. Resizing places the hosted window so its borders, caption and optionally its
 * menu lie outside the visible area, and disposing the control kills the process.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using GalraNo.Util;
using Microsoft.Win32;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.Controls.WordViewer
{
    /// <summary>
    /// Summary description for NGWordViewer.
    /// </summary>
    public class NGWordViewer : UserControl
    {
        /// <summary>
        /// Message id that PrintDocument sends to the hosted window, with zero for both parameters.
        /// </summary>
        private const int FilePrintMessage = 0xE107;

        /// <summary>
        /// Hosted window handle as an int; 0 means none, set in InitializeControl and reset by
        /// DisposeControl and both process handlers.
        /// </summary>
        private int _wordhWnd = 0;
        /// <summary>
        /// The Path value under this key is used as a folder prefix with the executable name
        /// appended directly, so it needs a trailing separator: C:\Tools\ gives
        /// C:\Tools\wordview.exe, while C:\Tools would give C:\Toolswordview.exe.
        /// </summary>
        private string _WordViewerRegPath = @"SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\wordview.exe";
        private Process _process = null;

        /// <summary>
        /// When false, OnResize lifts the hosted window by the menu height plus 2 pixels so its
        /// menu bar is clipped away.
        /// </summary>
        private bool _bShowMainMenu = false;

        /// <summary>
        /// Instantiates a new instance of <see cref="NGWordViewer">NGWordViewer</see> object.
        /// </summary>
        public NGWordViewer()
        {
            InitializeComponent();
        }

        #region Component Designer generated code

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// Initializes the component.
        /// </summary>
        private void InitializeComponent()
        {
            // 
            // WordViewerControl
            // 
            this.AllowDrop = true;
            this.BackColor = System.Drawing.SystemColors.AppWorkspace;
            this.Name = "NGWordViewer";
            this.Size = new System.Drawing.Size(312, 144);
            // Events to support the windowing of WordViewer
            this.Click += new EventHandler(OnControlClicked);
            this.Resize += new EventHandler(OnResize);
            this.Enter += OnControlEntered;
            this.Leave += OnControlLeave;
        }
        #endregion
        #region IDisposable Members

        /// <summary>
        /// Dispose of the control.
        /// </summary>
        /// <param name="disposing">Value indicating whether we are disposing.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer container and, only on an explicit dispose, kills the hosted
            // process; any failure is rethrown wrapped.
            try
            {
                // Check if we have to dispose anything
                if (disposing)
                {
                    // Dispose of components
                    if (components != null)
                    {
                        components.Dispose();
                    }

                    // Dispose of control
                    this.DisposeControl();
                }

                // Call to base class
                base.Dispose(disposing);
            }
            catch (Exception xException)
            {
                throw new Exception("Fail to dispose NGWordControl.", xException);
            }
        }


        /// <summary>
        /// Kills and disposes the running viewer, then clears the handle whether or not a process
        /// existed. Disposing the process also raises its Disposed event, whose handler clears the
        /// same fields.
        /// </summary>
        public void DisposeControl()
        {
            try
            {
                if (_process != null)
                {
                    _process.Kill();
                    _process.Dispose();
                    _process = null;
                }
                _wordhWnd = 0;
            }
            catch (Exception xException)
            {
                throw new Exception("Fail to dispose of WordViewer application.", xException);
            }
        }

        /// <summary>
        /// Reports false when the registry gives no folder, otherwise whether the executable exists
        /// in that folder.
        /// </summary>
        public bool IsInstalled()
        {
            try
            {
                string sPath = this.GetWordViewerApplicationPath();
                if (sPath == null || sPath == string.Empty)
                {
                    return false;
                }

                return File.Exists(sPath + @"wordview.exe");

            }
            catch (Exception xException)
            {
                throw new Exception("Fail to determine whether application is installed.", xException);
            }
        }

        /// <summary>
        /// Returns the key's Path value as text, or string.Empty when the key or the value is
        /// missing; the key is closed in both branches where it was opened.
        /// </summary>
        private string GetWordViewerApplicationPath()
        {
            try
            {
                RegistryKey xRegistryKey;
                xRegistryKey = Registry.LocalMachine.OpenSubKey(_WordViewerRegPath);
                if (xRegistryKey != null)
                {
                    object path = xRegistryKey.GetValue("Path");
                    if (path != null)
                    {
                        xRegistryKey.Close();
                        return path.ToString();
                    }
                    else
                    {
                        xRegistryKey.Close();
                        return string.Empty;
                    }
                }
                else
                {
                    return string.Empty;
                }
            }
            catch (Exception xException)
            {
                throw new Exception("Fail to locate application path.", xException);
            }
        }

        /// <summary>
        /// Start the Microsoft Word Viewer.
        /// </summary>
        /// <param name="filename">Document to load.</param>
        private void InitializeControl(string filename)
        {
            try
            {
                // Check if we already have a control opened
                try
                {
                    // A viewer from an earlier load is killed first, after LibWrapper.SetParent is
                    // called with 0 and this control's handle.
                    if (_process != null)
                    {
                        LibWrapper.SetParent(0, this.Handle.ToInt32());
                        _process.Kill();
                        _process.Dispose();
                        _process = null;
                    }
                }
                catch (Exception xException)
                {
                    // Teardown errors are dropped after disposing the old process, so the new
                    // viewer still starts.
                    xException.ToString();
                    _process.Dispose();
                }

                string wordapppath = string.Empty;
                try
                {
                    wordapppath = this.GetWordViewerApplicationPath();
                }
                catch (Exception xException)
                {
                    xException.ToString();
                    // A failed registry read leaves an empty folder, so the start uses the bare
                    // executable name.
                    wordapppath = string.Empty;
                }

                // Create a new process info
                ProcessStartInfo processinfo = new ProcessStartInfo(wordapppath + @"wordview.exe");

                // Set parameters for start up
                processinfo.WindowStyle = ProcessWindowStyle.Normal;
                processinfo.CreateNoWindow = false;

                // The document path to start with
                processinfo.Arguments = " /x /q \"" + filename + "\"";

                // Start the process
                try
                {
                    // Process.Start returns null when no new process is started; that case and any
                    // start error become the installation message.
                    _process = Process.Start(processinfo);
                    if (_process == null)
                    {
                        throw new Exception("Fail to execute Microsoft Word Viewer.");
                    }
                }
                catch (Exception xException)
                {
                    throw new Exception("Please make sure the Microsoft Word Viewer is correctly installed.", xException);
                }

                // Hookup exit process event
                _process.EnableRaisingEvents = true;
                // Exited fires only because EnableRaisingEvents was set just before; both handlers
                // clear the process and handle when the viewer ends on its own.
                _process.Exited += ProcessExited;
                _process.Disposed += ProcessDisposed;

                // Wait for process to finish start up
                _process.WaitForInputIdle();

                try
                {
                    // Try capturing the main window of the process
                    int iPollCount = 0;
                    // MainWindowHandle is cached by Process, so Refresh is needed on each poll;
                    // messages are pumped between polls, and after 2000 failed polls the throw
                    // sends control to the fallback below.
                    while (_process.MainWindowHandle.ToInt32() == 0)
                    {
                        System.Threading.Thread.Sleep(1);
                        _process.Refresh();
                        Application.DoEvents();
                        if (iPollCount == 2000)
                        {
                            throw new Exception("Fail to capture process main window.");
                        }
                        ++iPollCount;
                    }
                    _wordhWnd = _process.MainWindowHandle.ToInt32();
                }
                catch (Exception xException)
                {
                    xException.ToString();
                    // Fallback: look up a top-level window by the class name passed to FindWindow,
                    // any title; a result of 0 ends in the error below.
                    _wordhWnd = LibWrapper.FindWindow("OpusApp", null);
                }

                if (_wordhWnd == 0)
                {
                    throw new Exception("Fail to attach to WordViewer instance.");
                }

                // The window is reparented into this control and sized at once.
                LibWrapper.SetParent(_wordhWnd, this.Handle.ToInt32());
                OnResize(this, EventArgs.Empty);
            }
            catch (Exception xException)
            {
                throw new Exception("Fail to initialize NGWordControl.", xException);
            }
        }

        /// <summary>
        /// Load the contents into the Microsoft Word Viewer.
        /// </summary>
        public void LoadDocument(string filename)
        {
            try
            {
                // The file is checked before any running viewer is touched, so a bad path leaves
                // the current document open.
                if (!File.Exists(filename))
                {
                    throw new Exception("Document does not exist.\n\"" + filename + "\"");
                }
                this.InitializeControl(filename);
                OnResize(this, EventArgs.Empty);
            }
            catch (Exception xException)
            {
                throw new Exception("Fail to load Word document.", xException);
            }
        }
        #endregion

        #region Public Routines

        /// <summary>
        /// Perform the print operation on the word viewer window.
        /// </summary>
        public void PrintDocument()
        {
            // Uses the handle captured at load time and sends the message straight to the hosted
            // window.
            LibWrapper.SendMessage(new System.IntPtr(_wordhWnd), FilePrintMessage, 0, 0);
        }

        /// <summary>
        /// Select the Microsoft Word Viewer application.
        /// Do this only when the control is the active.
        /// </summary>
        public void SelectApplication()
        {
            try
            {
                // Brings the hosted window to the foreground, then repaints this control.
                LibWrapper.SetForegroundWindow(new System.IntPtr(_wordhWnd));
                this.Refresh();
            }
            catch (Exception xException)
            {
                throw new Exception("Fail to select word application.", xException);
            }
        }

        #endregion

        #region Public Properties
        public bool ShowMainMenu
        {
            get { return _bShowMainMenu; }
            set 
            { 
                _bShowMainMenu = value;
                // Re-lays out at once so the menu is shown or hidden immediately.
                OnResize( this, EventArgs.Empty );
            }
        }
        #endregion

        #region Private Events
        /// <summary>
        /// Resize with container.
        /// </summary>
        private void OnResize(object sender, EventArgs e)
        {
            try
            {
                // Moves the hosted window to negative coordinates and enlarges it by the same
                // frame sizes, so its borders, caption and, with ShowMainMenu off, its menu fall
                // outside this control and are clipped. Example with borders 2, caption 20, menu
                // 20, tool caption 16 and a 300 by 200 control with the menu hidden: position (-4,
                // -46), size 308 by 266.
                int Border3DWidth = SystemInformation.Border3DSize.Width;
                int Border3DHeight = SystemInformation.Border3DSize.Height;
                int CaptionHeight = SystemInformation.CaptionHeight;
                int ToolCaptionHeight = SystemInformation.ToolWindowCaptionHeight;
                int MenuHeight = !_bShowMainMenu ? SystemInformation.MenuHeight : 0;
                int addonsize = !_bShowMainMenu ? 2 : 0;

                LibWrapper.MoveWindow(_wordhWnd, -2 * Border3DWidth, -2 * Border3DHeight - CaptionHeight - MenuHeight - addonsize, this.Bounds.Width + 4 * Border3DWidth, this.Bounds.Height + CaptionHeight + 4 * Border3DHeight + ToolCaptionHeight + MenuHeight + addonsize, true);
            }
            catch (Exception xException)
            {
                // Failures are logged and shown rather than thrown, so a resize error does not
                // escape the Resize event.
                ExceptionHandler.HandleException(xException);
                MessageBox.Show("Fail to resize NGWordViewerControl.\nReason: " + xException.Message);
            }
        }


        /// <summary>
        /// Event on which process exited from Microsoft Word Viewer.
        /// </summary>
        private void ProcessExited(object sender, EventArgs e)
        {
            try
            {
                // Clears both fields so later calls do not use the ended viewer's handle.
                _process = null;
                _wordhWnd = 0;
            }
            catch (Exception xException)
            {
                throw new Exception("Fail to exit process.", xException);
            }
        }

        /// <summary>
        /// Event on which process was disposed (called from Microsoft Word Viewer).
        /// </summary>
        private void ProcessDisposed(object sender, EventArgs e)
        {
            try
            {
                _process = null;
                _wordhWnd = 0;
            }
            catch (Exception xException)
            {
                throw new Exception("Fail to dispose process.", xException);
            }
        }

        /// <summary>
        /// Event for handling the getting the focus of the NGWordViewer.
        /// </summary>
        private void OnControlEntered( object sender, EventArgs e )
        {
            try
            {
                // Entering the control passes the focus on to the embedded window; any errors are
                // ignored.
                SelectApplication();
            }
            catch ( Exception xException )
            {
                xException.ToString();
            }
        }

        /// <summary>
        /// Event for handling mouse click event
        /// </summary>
        private void OnControlClicked( object sender, EventArgs e )
        {
            try
            {
                // A click hands focus to the hosted window just as entering does, ignoring any
                // error.
                SelectApplication();
            }
            catch ( Exception xException )
            {
                xException.ToString();
            }
        }

        /// <summary>
        /// Event for handling the lose of focus of the NGWordViewer.
        /// </summary>
        private void OnControlLeave( object sender, EventArgs e )
        {
            try
            {
                // Leaving the control leaves the focus where the user moved it.
            }
            catch ( Exception xException )
            {
                xException.ToString();
            }
        }

        #endregion
    }
}
