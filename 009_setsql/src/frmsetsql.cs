/*
 * Runs a one-shot SQL Server setup dialog. The user picks a server and types the sa password, and
 * CmdGo_Click connects as sa, creates the two logins held in the shared GB settings, makes the
 * main one sysadmin and reconnects as it. It then removes other logins, sets sa's password to the
 * main login's password and installs a FormatDate function in the model database. Every statement
 * passes through ExecuteQuery or ExecuteQueryWithResult, which write the query and any error to
 * setsql.log through Trace, where passwords are masked. The log object only exists once the user
 * confirms the run, so tracing must come after that point, and View Log stays disabled until a run
 * has started. The Load handler fills the server list and initializes the shared globals the click
 * handler reads.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace setsql
{

    /// <summary>
    /// Startup form reached through the static DefInstance. Each button property re-wires its Click
    /// handler whenever a new Button is assigned to it.
    /// </summary>
    internal class frmsetsql : System.Windows.Forms.Form
    {

        /// <summary>
        /// Shows the shared instance from DefInstance, which creates the form if none exists yet;
        /// Windows Forms needs a single-threaded apartment on this thread.
        /// </summary>
        [STAThread]
        public static void Main ()
        {
            Application.Run(frmsetsql.DefInstance);
            return;
        }

        #region "Upgrade Support "
        /// <summary>
        /// Container that owns ToolTip1, so Dispose can release it together with any other
        /// registered components.
        /// </summary>
        private System.ComponentModel.IContainer components;
        public System.Windows.Forms.ToolTip ToolTip1;
        private System.Windows.Forms.Button _CmdEnd;
        private System.Windows.Forms.Button _CmdGo;
        private System.Windows.Forms.TextBox _TxtPwd;
        private System.Windows.Forms.ComboBox _Combo1;
        private System.Windows.Forms.Label _Label3;
        private System.Windows.Forms.Label _Label2;
        private System.Windows.Forms.TextBox _TextBox1;
        private System.Windows.Forms.Button _cmdViewLog;
        private System.Windows.Forms.Label _Label1;
        /// <summary>
        /// Shared instance returned by DefInstance; it is replaced when it is null or has been
        /// disposed.
        /// </summary>
        private static frmsetsql m_vb6FormDefInstance;
        /// <summary>
        /// True only while the DefInstance getter is constructing a form, so that the constructor
        /// stores the new form as the shared instance.
        /// </summary>
        private static bool m_InitializingDefInstance;
        public frmsetsql() 
            : base() 
        {
            // The Load handler is attached before InitializeComponent, so it is in place before
            // the form can be shown.
            Load += frmsetsql_Load;
            // The slot is claimed only when it is empty, so later forms never replace the shared
            // instance. When Main runs, the getter's own construction takes the first branch.
            if ( m_vb6FormDefInstance == null ) 
            {
                if ( m_InitializingDefInstance ) 
                {
                    m_vb6FormDefInstance = this;
                }
                else 
                {
                    // EntryPoint is null when the assembly has no entry point, and then the
                    // property access throws; the catch records and clears the VB error state, and
                    // construction continues without claiming the slot.
                    try 
                    {
                        //For the start-up form, the first instance created is the default instance.
                        if ( Assembly.GetExecutingAssembly().EntryPoint.DeclaringType == GetType() ) 
                        {
                            m_vb6FormDefInstance = this;
                        }
                    }
                    catch ( Exception ex ) 
                    {
                        ProjectData.SetProjectError(ex);
                        ProjectData.ClearProjectError();
                    }
                }
            }

            //This call is required by the Windows Form Designer.
            InitializeComponent();
        }

        //Form overrides dispose to clean up the component list.
        protected override void Dispose ( bool Disposing )
        {
            // The components container is released only on explicit disposal, not from the
            // finalizer path; the base form then releases its controls.
            if ( Disposing ) 
            {
                if ( !(components == null) )
                {
                    components.Dispose();
                }
            }
            base.Dispose(Disposing);
        }

        /// <summary>
        /// The setter moves CmdEnd_Click from the old button to the new one, so the handler follows
        /// whichever Button is assigned; assigning null leaves no handler attached.
        /// </summary>
        public virtual System.Windows.Forms.Button CmdEnd 
        {
            get 
            {
                return _CmdEnd;
            }
            // Synchronized makes the setter lock on the form instance, so two assignments cannot
            // interleave their detach and attach steps.
            [MethodImpl(MethodImplOptions.Synchronized)]

            set 
            {
                EventHandler eventHandler = CmdEnd_Click;
                if ( _CmdEnd != null ) {
                    _CmdEnd.Click -= eventHandler;
                }
                _CmdEnd = value;
                if ( _CmdEnd != null ) {
                    _CmdEnd.Click += eventHandler;
                }
            }
        }
        /// <summary>
        /// Same re-wiring as CmdEnd, for CmdGo_Click; the assignment in InitializeComponent is what
        /// first connects the handler.
        /// </summary>
        public virtual System.Windows.Forms.Button CmdGo 
        {
            get 
            {
                return _CmdGo;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]

            set 
            {
                EventHandler eventHandler = CmdGo_Click;
                if ( _CmdGo != null ) {
                    _CmdGo.Click -= eventHandler;
                }
                _CmdGo = value;
                if ( _CmdGo != null ) {
                    _CmdGo.Click += eventHandler;
                }
            }
        }
        /// <summary>
        /// Plain setter: no events are wired for the password box, the server combo or the labels.
        /// </summary>
        public virtual System.Windows.Forms.TextBox TxtPwd 
        {
            get 
            {
                return _TxtPwd;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]

            set 
            {
                _TxtPwd = value;
            }
        }
        public virtual System.Windows.Forms.ComboBox Combo1 
        {
            get 
            {
                return _Combo1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]

            set 
            {
                _Combo1 = value;
            }
        }
        public virtual System.Windows.Forms.Label Label3 
        {
            get 
            {
                return _Label3;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]

            set 
            {
                _Label3 = value;
            }
        }
        public virtual System.Windows.Forms.Label Label2 
        {
            get 
            {
                return _Label2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]

            set 
            {
                _Label2 = value;
            }
        }
        /// <summary>
        /// Shows the login name; CmdGo_Click connects with the literal "sa" and never reads this
        /// box.
        /// </summary>
        internal virtual System.Windows.Forms.TextBox TextBox1 
        {
            get 
            {
                return _TextBox1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]

            set 
            {
                _TextBox1 = value;
            }
        }
        /// <summary>
        /// Same re-wiring as CmdEnd, for cmdViewLog_Click.
        /// </summary>
        public virtual System.Windows.Forms.Button cmdViewLog 
        {
            get 
            {
                return _cmdViewLog;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]

            set 
            {
                EventHandler eventHandler = cmdViewLog_Click;
                if ( _cmdViewLog != null ) {
                    _cmdViewLog.Click -= eventHandler;
                }
                _cmdViewLog = value;
                if ( _cmdViewLog != null ) {
                    _cmdViewLog.Click += eventHandler;
                }
            }
        }
        public virtual System.Windows.Forms.Label Label1 
        {
            get 
            {
                return _Label1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]

            set 
            {
                _Label1 = value;
            }
        }

        /// <summary>
        /// Creates and lays out the controls. Because each control is assigned through its
        /// property, the three buttons receive their Click handlers here.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent ()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmsetsql));
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.CmdEnd = new System.Windows.Forms.Button();
            this.CmdGo = new System.Windows.Forms.Button();
            this.TxtPwd = new System.Windows.Forms.TextBox();
            this.Combo1 = new System.Windows.Forms.ComboBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.TextBox1 = new System.Windows.Forms.TextBox();
            this.cmdViewLog = new System.Windows.Forms.Button();
            // Layout is suspended while the properties are set and resumed at the end, so the form
            // is laid out once instead of after each change.
            this.SuspendLayout();
            //
            //CmdEnd
            //
            this.CmdEnd.BackColor = System.Drawing.SystemColors.Control;
            this.CmdEnd.Cursor = System.Windows.Forms.Cursors.Default;
            // With CancelButton set to this button below, pressing Escape clicks it, and
            // CmdEnd_Click closes the form.
            this.CmdEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.CmdEnd.Font = new System.Drawing.Font("Tahoma", 9.75f);
            this.CmdEnd.ForeColor = System.Drawing.SystemColors.ControlText;
            this.CmdEnd.Location = new System.Drawing.Point(324, 121);
            this.CmdEnd.Name = "CmdEnd";
            this.CmdEnd.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.CmdEnd.Size = new System.Drawing.Size(93, 27);
            this.CmdEnd.TabIndex = 7;
            this.CmdEnd.Text = "Close";
            this.CmdEnd.UseVisualStyleBackColor = false;
            //
            //CmdGo
            //
            this.CmdGo.BackColor = System.Drawing.SystemColors.Control;
            this.CmdGo.Cursor = System.Windows.Forms.Cursors.Default;
            this.CmdGo.Font = new System.Drawing.Font("Tahoma", 9.75f);
            this.CmdGo.ForeColor = System.Drawing.SystemColors.ControlText;
            this.CmdGo.Location = new System.Drawing.Point(118, 121);
            this.CmdGo.Name = "CmdGo";
            this.CmdGo.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.CmdGo.Size = new System.Drawing.Size(97, 27);
            this.CmdGo.TabIndex = 6;
            this.CmdGo.Text = "Go";
            this.CmdGo.UseVisualStyleBackColor = false;
            //
            //TxtPwd
            //
            this.TxtPwd.AcceptsReturn = true;
            this.TxtPwd.BackColor = System.Drawing.SystemColors.Window;
            this.TxtPwd.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.TxtPwd.Font = new System.Drawing.Font("Courier New", 9.75f);
            this.TxtPwd.ForeColor = System.Drawing.SystemColors.WindowText;
            this.TxtPwd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.TxtPwd.Location = new System.Drawing.Point(144, 79);
            // MaxLength 0 removes the default length limit, so passwords of any length can be
            // typed.
            this.TxtPwd.MaxLength = 0;
            this.TxtPwd.Name = "TxtPwd";
            // Only the display is masked; CmdGo_Click and Trace still read the typed text in
            // clear.
            this.TxtPwd.PasswordChar = '*';
            this.TxtPwd.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.TxtPwd.Size = new System.Drawing.Size(273, 22);
            this.TxtPwd.TabIndex = 5;
            //
            //Combo1
            //
            this.Combo1.BackColor = System.Drawing.SystemColors.Window;
            this.Combo1.Cursor = System.Windows.Forms.Cursors.Default;
            this.Combo1.Font = new System.Drawing.Font("Courier New", 9.75f);
            this.Combo1.ForeColor = System.Drawing.SystemColors.WindowText;
            this.Combo1.Location = new System.Drawing.Point(144, 18);
            this.Combo1.Name = "Combo1";
            this.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Combo1.Size = new System.Drawing.Size(273, 24);
            this.Combo1.TabIndex = 1;
            //
            //Label3
            //
            this.Label3.BackColor = System.Drawing.SystemColors.Control;
            this.Label3.Cursor = System.Windows.Forms.Cursors.Default;
            this.Label3.Font = new System.Drawing.Font("Tahoma", 9.75f);
            this.Label3.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label3.Location = new System.Drawing.Point(16, 80);
            this.Label3.Name = "Label3";
            this.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Label3.Size = new System.Drawing.Size(113, 17);
            this.Label3.TabIndex = 4;
            this.Label3.Text = "Password :";
            //
            //Label2
            //
            this.Label2.BackColor = System.Drawing.SystemColors.Control;
            this.Label2.Cursor = System.Windows.Forms.Cursors.Default;
            this.Label2.Font = new System.Drawing.Font("Tahoma", 9.75f);
            this.Label2.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label2.Location = new System.Drawing.Point(16, 19);
            this.Label2.Name = "Label2";
            this.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Label2.Size = new System.Drawing.Size(73, 23);
            this.Label2.TabIndex = 0;
            this.Label2.Text = "Server :";
            //
            //Label1
            //
            this.Label1.BackColor = System.Drawing.SystemColors.Control;
            this.Label1.Cursor = System.Windows.Forms.Cursors.Default;
            this.Label1.Font = new System.Drawing.Font("Tahoma", 9.75f);
            this.Label1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label1.Location = new System.Drawing.Point(16, 49);
            this.Label1.Name = "Label1";
            this.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Label1.Size = new System.Drawing.Size(113, 22);
            this.Label1.TabIndex = 2;
            this.Label1.Text = "Login :";
            //
            //TextBox1
            //
            this.TextBox1.Enabled = false;
            this.TextBox1.Font = new System.Drawing.Font("Courier New", 9.75f);
            this.TextBox1.Location = new System.Drawing.Point(144, 49);
            this.TextBox1.Name = "TextBox1";
            this.TextBox1.Size = new System.Drawing.Size(273, 22);
            this.TextBox1.TabIndex = 3;
            this.TextBox1.Text = "sa";
            //
            //cmdViewLog
            //
            this.cmdViewLog.BackColor = System.Drawing.SystemColors.Control;
            this.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default;
            this.cmdViewLog.Font = new System.Drawing.Font("Tahoma", 9.75f);
            this.cmdViewLog.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdViewLog.Location = new System.Drawing.Point(221, 122);
            this.cmdViewLog.Name = "cmdViewLog";
            this.cmdViewLog.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.cmdViewLog.Size = new System.Drawing.Size(97, 27);
            this.cmdViewLog.TabIndex = 8;
            this.cmdViewLog.Text = "ViewLog";
            this.cmdViewLog.UseVisualStyleBackColor = false;
            //
            //frmsetsql
            //
            this.AcceptButton = this.CmdGo;
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.BackColor = System.Drawing.SystemColors.Control;
            this.CancelButton = this.CmdEnd;
            this.ClientSize = new System.Drawing.Size(451, 161);
            this.Controls.Add(this.cmdViewLog);
            this.Controls.Add(this.TextBox1);
            this.Controls.Add(this.CmdEnd);
            this.Controls.Add(this.CmdGo);
            this.Controls.Add(this.TxtPwd);
            this.Controls.Add(this.Combo1);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.Label1);
            this.Cursor = System.Windows.Forms.Cursors.Default;
            this.Font = new System.Drawing.Font("Arial", 8f, ((System.Drawing.FontStyle)(System.Drawing.FontStyle.Regular)), System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Location = new System.Drawing.Point(4, 27);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmsetsql";
            this.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Configuration du serveur DORMEVO";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// The getter builds a new form when none exists or the previous one was disposed, for
        /// example after it was closed, so callers always get a usable instance. The flag brackets
        /// construction so that the constructor stores itself.
        /// </summary>
        public static frmsetsql DefInstance 
        {
            get 
            {
                if ( m_vb6FormDefInstance == null || m_vb6FormDefInstance.IsDisposed ) {
                    m_InitializingDefInstance = true;
                    m_vb6FormDefInstance = new frmsetsql();
                    m_InitializingDefInstance = false;
                }
                return m_vb6FormDefInstance;
            }
            // Replaces the shared instance without checks; assigning null makes the next get
            // create a fresh form.
            set
            {
                m_vb6FormDefInstance = value;
            }
        }
        #endregion 

        /// <summary>
        /// Set only in CmdGo_Click after the user confirms. Trace dereferences it, so logging may
        /// happen only after that point; cmdViewLog_Click checks it for null instead.
        /// </summary>
        GBasic.GLogFile log;

        /// <summary>
        /// Masks passwords before writing. Each configured password is replaced where it appears as
        /// a quoted literal escaped the same way SqlLiteral escapes it in queries, then the typed
        /// sa password is replaced unescaped. Example: with Password O'k a query containing 'O''k'
        /// is logged with 'xxxx'.
        /// </summary>
        public void Trace ( string msg )
        {

            // Masquer les mots de passe
            if ( !string.IsNullOrEmpty(UpgradeSupport.GBasicGBGlobal_definst.GB.Password) )
            {
                msg = msg.Replace("'" + SqlLiteral(UpgradeSupport.GBasicGBGlobal_definst.GB.Password) + "'", "'xxxx'");
            }
            if ( !string.IsNullOrEmpty(UpgradeSupport.GBasicGBGlobal_definst.GB.ConsultPassword) )
            {
                msg = msg.Replace("'" + SqlLiteral(UpgradeSupport.GBasicGBGlobal_definst.GB.ConsultPassword) + "'", "'xxxx'");
            }
            // An empty typed password is skipped; otherwise every pair of quotes around an empty
            // string would be replaced.
            if ( string.CompareOrdinal(TxtPwd.Text, "") != 0 )
            {
                msg = msg.Replace("'" + TxtPwd.Text + "'", "'xxxx'");
            }

            log.Log(msg, false, true);
        }
        /// <summary>
        /// Formats first and masks afterwards, so query text passed as an argument is masked too. A
        /// query containing braces is passed as an argument, not as the format, so string.Format
        /// does not parse it.
        /// </summary>
        private void Trace ( string format, params object[] @params )
        {
            Trace(string.Format(format, @params));
        }

        // Escapes a value for use inside a quoted SQL string literal
        private static string SqlLiteral ( string value )
        {
            // Doubling each quote keeps the value inside the literal: O'k becomes O''k. Null gives
            // an empty string.
            return value == null ? "" : value.Replace("'", "''");
        }

        // Escapes a value for use as a bracketed SQL identifier
        private static string SqlName ( string value )
        {
            // Closing brackets are doubled so the name cannot end the identifier early: a]b
            // becomes [a]]b]. Null gives [].
            return "[" + (value == null ? "" : value.Replace("]", "]]")) + "]";
        }

        /// <summary>
        /// Closing the startup form ends Application.Run in Main, so the program exits.
        /// </summary>
        private void CmdEnd_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            Close();
        }

        /// <summary>
        /// Runs the configuration in a fixed order: connect as sa with the typed password, confirm,
        /// start a fresh log, create both logins, grant sysadmin, reconnect as the main login,
        /// remove other logins, change sa's password, then recreate FormatDate in model. The
        /// results of the login, role and removal statements are not checked. A failed reconnect,
        /// login query, password change, model check or function creation falls through to the
        /// shared failure message, and only full success returns early.
        /// </summary>
        private void CmdGo_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            GBasic.GSQLServer server = new GBasic.GSQLServer();

            string serverName = Combo1.Text;
            string saPwd = TxtPwd.Text;
            this.Cursor = Cursors.WaitCursor;
            // On failure the typed password is cleared and focus is returned so the user can
            // retry; no log is opened at this point.
            if ( server.Connect(serverName, "sa", saPwd) == false )
            {
                this.Cursor = Cursors.Default;
                Interaction.MsgBox("Connection failed - Check password and retry", MsgBoxStyle.OkOnly, null);
                TxtPwd.Text = "";
                TxtPwd.Focus();
            }
            else
            {
                this.Cursor = Cursors.Default;
                string msg = "Caution\r\n";
                msg = msg + "This script will configure the SQL Server instance for the sole use of Flexible (DORMEVO)\r\n";
                msg = msg + "Do you want to proceed ?";
                MsgBoxResult rep;
                // DefaultButton2 makes Cancel the default button, so pressing Enter declines.
                rep = Interaction.MsgBox(msg, MsgBoxStyle.Critical | MsgBoxStyle.DefaultButton2 | MsgBoxStyle.Question | MsgBoxStyle.OkCancel, null);
                // Any answer other than OK returns before the log is created, with nothing changed
                // on the server.
                if ( rep != MsgBoxResult.Ok )
                {
                    return;
                }
                this.Cursor = Cursors.WaitCursor;

                // A new log is created for each run, and Trace and View Log work from this point
                // on.
                log = new GBasic.GLogFile();
                log.Init("setsql.log");
                log.Reset();
                log.Log("Start configuration - SQL Server :" + serverName, true, true);

                // Servers other than 2000 get CREATE LOGIN with CHECK_POLICY OFF, so the
                // configured passwords are accepted whatever the Windows password policy is; on
                // 2000 only sp_addlogin is used.
                if ( server.IsSQLServer2000 == false )
                {
                    // The login names are bracketed as identifiers and the passwords are quoted as
                    // literals. If a login already exists the statement fails, the error is logged
                    // and the run continues.
                    ExecuteQuery(server, "master", "CREATE LOGIN " + SqlName(UpgradeSupport.GBasicGBGlobal_definst.GB.UserName) + " WITH PASSWORD='" + SqlLiteral(UpgradeSupport.GBasicGBGlobal_definst.GB.Password) + "', CHECK_POLICY = OFF");
                    ExecuteQuery(server, "master", "CREATE LOGIN " + SqlName(UpgradeSupport.GBasicGBGlobal_definst.GB.ConsultUserName) + " WITH PASSWORD='" + SqlLiteral(UpgradeSupport.GBasicGBGlobal_definst.GB.ConsultPassword) + "', CHECK_POLICY = OFF");
                }
                else
                {
                    // sp_addlogin takes the name as a string parameter, so SqlLiteral is used here
                    // rather than SqlName.
                    ExecuteQuery(server, "master", "sp_addlogin '" + SqlLiteral(UpgradeSupport.GBasicGBGlobal_definst.GB.UserName) + "', '" + SqlLiteral(UpgradeSupport.GBasicGBGlobal_definst.GB.Password) + "'");
                    ExecuteQuery(server, "master", "sp_addlogin '" + SqlLiteral(UpgradeSupport.GBasicGBGlobal_definst.GB.ConsultUserName) + "', '" + SqlLiteral(UpgradeSupport.GBasicGBGlobal_definst.GB.ConsultPassword) + "'");
                }

                // USER: add right to user
                ExecuteQuery(server, "master", "sp_addsrvrolemember '" + SqlLiteral(UpgradeSupport.GBasicGBGlobal_definst.GB.UserName) + "' , 'sysadmin'");

                // Connection as g7
                if ( server.Connect(serverName, UpgradeSupport.GBasicGBGlobal_definst.GB.UserName, UpgradeSupport.GBasicGBGlobal_definst.GB.Password) == false )
                {
                    // If connecting as the new login fails, login removal, the sa password change
                    // and the model update are all skipped, and the failure message is shown.
                    Trace("Server.Connect failed: " + UpgradeSupport.GBasicGBGlobal_definst.GB.Error.ToString());
                }
                else
                {
                    // Remove other login
                    DataSet ds = null;
                    // Lists every server login. A failed query resets the cursor and goes to the
                    // failure message.
                    if ( ExecuteQueryWithResult(server, "master", "select name from syslogins", ref ds) == false )
                    {
                        this.Cursor = Cursors.Default;
                    }
                    else if ( (ds == null) || (ds.Tables == null) || (ds.Tables.Count == 0) || (ds.Tables[0].Rows == null) )
                    {
                        // A missing or table-less result is logged and treated as a failure.
                        Trace("Invalid DataSet");
                    }
                    else
                    {
                        foreach ( DataRow row in ds.Tables[0].Rows )
                        {
                            // A DBNull name becomes an empty string, which the empty-name test
                            // below leaves alone.
                            string login = row["name"].ToString();
                            // Not \\SYSTEM account
                            if ( login.ToUpper().Contains("\\SYSTEM") )
                            {
                                continue;  // workaround 09/02/2012: on n'enleve pas le compte SYSTEM (dont le usertype vaut 1) compte systeme pour Windows Server 2008 et 2008 R2 ajoute automatiquement le compte SYSTEM à un CLUSTER SQL Server
                            }
                            // The prefix tests use ToUpper, so they match in any case; AUTORITE NT
                            // is the French-localized NT AUTHORITY prefix.
                            if ( login.ToUpper().Contains("NT SERVICE\\") )
                            {
                                continue;
                            }
                            if ( login.ToUpper().Contains("AUTORITE NT\\") )
                            {
                                continue;
                            }
                            // if \\ its AD account
                            if ( login.Contains("\\") )
                            {
                                // A name with a backslash is a Windows login and is removed with
                                // sp_revokelogin, while SQL logins use sp_droplogin. Failures are
                                // logged, and the loop moves on to the next login.
                                ExecuteQuery(server, "master", "sp_revokelogin '" + SqlLiteral(login) + "'");
                            }
                            else
                            {
                                // not our account
                                if ( (string.CompareOrdinal(login, "sa") != 0) && (string.CompareOrdinal(login, "") != 0) && (string.CompareOrdinal(login, UpgradeSupport.GBasicGBGlobal_definst.GB.UserName ?? "") != 0) && (string.CompareOrdinal(login, UpgradeSupport.GBasicGBGlobal_definst.GB.ConsultUserName ?? "") != 0) && (login.StartsWith("##") == false) ) // workaround for dev purpose 'sa' keeps user rights
                                {
                                    // A null configured name is compared as an empty string, a
                                    // case the empty-login test already covers. Names starting
                                    // with ## are kept as well.
                                    ExecuteQuery(server, "master", "sp_droplogin '" + SqlLiteral(login) + "'");
                                }
                            }
                        }

                        // change sa password
                        if ( server.ChangePassword("sa", saPwd, UpgradeSupport.GBasicGBGlobal_definst.GB.Password) == false )
                        {
                            // sa's new password is the main login's configured password. If the
                            // change fails, the model step is skipped.
                            Trace("Change Password for 'sa' failed: " + UpgradeSupport.GBasicGBGlobal_definst.GB.Error.ToString());
                        }
                        else
                        {
                            // Check Model dataBase
                            if ( server.IsExistDatabase("model") == false )
                            {
                                // Without the model database there is nowhere to install the
                                // function, so this is handled as a failure.
                                this.Cursor = Cursors.Default;
                                Trace("'Model' database not found!");
                            }
                            else
                            {
                                // FormatDate is needed in Model DB
                                ExecuteQuery(server, "model", "IF OBJECT_ID(N'dbo.FormatDate') IS NOT NULL DROP FUNCTION dbo.FormatDate");
                                // FormatDate is dropped first because CREATE FUNCTION fails when
                                // the function already exists. Installing it in model makes every
                                // database created afterwards inherit it. Only this statement's
                                // result decides success.
                                if ( ExecuteQuery(server, "model", makereq()) )
                                {
                                    this.Cursor = Cursors.Default;
                                    Interaction.MsgBox("SQL Server has been updated.", MsgBoxStyle.Information, null);
                                    Trace("Done.");
                                    // Go is disabled after a successful run so the configuration
                                    // cannot be run twice in this session.
                                    CmdGo.Enabled = false;
                                    cmdViewLog.Enabled = true;
                                    return;
                                }
                            }
                        }
                    }
                }

                // Shared end point for every unsuccessful branch after confirmation; View Log is
                // enabled so the user can read the errors.
                cmdViewLog.Enabled = true;
                this.Cursor = Cursors.Default;
                Interaction.MsgBox("Process failed. Consult log file setsql.log", MsgBoxStyle.OkOnly, null);
            }

        }

        /// <summary>
        /// Logs the query, runs it through the server object and, on failure, logs GB.Error.System
        /// followed by a blank line. The dataset is passed by ref so the caller receives the
        /// result.
        /// </summary>
        private bool ExecuteQueryWithResult ( GBasic.GSQLServer server, string dataBaseName, string query, ref DataSet dataset )
        {
            Trace("Server : ExecuteQueryWithResult {0}", query);
            if ( server.ExecuteQueryWithResult(dataBaseName, query, ref dataset) == false )
            {
                Trace("  Failed:" + UpgradeSupport.GBasicGBGlobal_definst.GB.Error.System);
                Trace("");
                return false;
            }
            else
            {
                return true;
            }
        }
        /// <summary>
        /// Same as ExecuteQueryWithResult without a result set; it returns the server's success
        /// flag, which most callers ignore.
        /// </summary>
        private bool ExecuteQuery ( GBasic.GSQLServer server, string dataBaseName, string query )
        {
            Trace("Server : Execute {0}", query);
            if ( server.ExecuteQuery(dataBaseName, query) == false )
            {
                Trace("  Failed:" + UpgradeSupport.GBasicGBGlobal_definst.GB.Error.System);
                Trace("");
                return false;
            }
            else
            {
                return true;
            }
        }
        /// <summary>
        /// Initializes the shared GB global with the argument true and the GUI global, fills the
        /// server list and selects the first entry. View Log stays disabled until a run creates a
        /// log.
        /// </summary>
        private void frmsetsql_Load(System.Object eventSender, System.EventArgs eventArgs)
        {

            // Object initializations
            UpgradeSupport.GBasicGBGlobal_definst.GB.Init(true);
            GUI.GUIGlobal.GU.Init();

            Combo1.Items.AddRange(GBasic.GSQLServer.GetAvailableServerNames());
            // With no servers found the combo stays empty but editable, and the user can type a
            // name, since CmdGo_Click reads Combo1.Text.
            if ( Combo1.Items.Count > 0 )
            {
                Combo1.SelectedIndex = 0;
            }

            cmdViewLog.Enabled = false;
        }

        // Fonction de formatage de date utilise pour l'affichage à l'écran
        // (la fonction est dumultiple définition est inconnu est mal écrite d'où 
        // elle est réécrite en commun pour tous les SQLSERVER de DORMEVO)
        private string makereq ()
        {
            // Builds the T-SQL for FormatDate. It scans @Forme one character at a time and
            // collects a run of the same letter in @tmp. When a different character arrives, it
            // appends the run's expansion, or the run itself if it is not a known token. Example:
            // for day 5 and month 3, 'dd/mm' gives '05/03'.
            string funct = "CREATE FUNCTION FormatDate (@Valeur datetime,@Forme varchar(30))\r\n";
            funct = funct + "RETURNS varchar(30)\r\n";
            funct = funct + "AS\r\n";
            funct = funct + "BEGIN\r\n";
            // @tmp is varchar(10), so a run of more than ten identical letters is cut to ten and
            // no longer matches a token.
            funct = funct + " DECLARE @s AS varchar(10), @tmp as varchar(10), @ret as varchar(30), @l as int, @p as int, @f as int\r\n";
            funct = funct + " select @l = len(@Forme)\r\n";
            funct = funct + " select @p = 1\r\n";
            // @f counts the characters in the current run; it is 0 only before the first
            // character, so the first character always starts a run.
            funct = funct + " select @f = 0\r\n";
            funct = funct + " select @ret = ''\r\n";
            funct = funct + " select @tmp = ''\r\n";
            funct = funct + " while (@p <= @l)\r\n";
            funct = funct + " begin\r\n";
            funct = funct + "  select @s = substring(@Forme,@p,1)\r\n";
            funct = funct + "  if @f > 0\r\n";
            funct = funct + "  begin\r\n";
            // The same letter extends the run, for example 'y' followed by 'y' gives 'yy'.
            funct = funct + "   if substring(@tmp,1,1) = @s\r\n";
            funct = funct + "   begin\r\n";
            funct = funct + "    select @tmp = @tmp + @s\r\n";
            funct = funct + "    select @f = @f + 1\r\n";
            funct = funct + "   End\r\n";
            funct = funct + "   Else\r\n";
            funct = funct + "   begin\r\n";
            // A different character ends the run: its expansion is appended, and the new character
            // starts the next run with a length of 1.
            funct = funct + "    select @ret = @ret + case @tmp\r\n";
            // 'y' uses datepart(y), which is the day of the year, not the year.
            funct = funct + "     when 'y' then ltrim(str(datepart(y,@Valeur)))\r\n";
            // right('0'+x,2) keeps the last two characters: year 2024 gives '24' and month 5 gives
            // '05'.
            funct = funct + "     when 'yy' then right('0'+ltrim(str(datepart(yy, @Valeur))),2)\r\n";
            funct = funct + "     when 'yyyy' then ltrim(str(datepart(yyyy, @Valeur)))\r\n";
            funct = funct + "     when 'm' then ltrim(str(datepart(m, @Valeur)))\r\n";
            funct = funct + "     when 'mm' then right('0'+ltrim(str(datepart(mm, @Valeur))),2)\r\n";
            funct = funct + "     when 'mmm' then datename(mm, @Valeur)\r\n";
            funct = funct + "     when 'd' then ltrim(str(datepart(d, @Valeur)))\r\n";
            funct = funct + "     when 'dd' then right('0'+ltrim(str(datepart(dd, @Valeur))),2)\r\n";
            funct = funct + "     when 'ddd' then datename(dw, @Valeur)\r\n";
            // 'ddd' and 'dddd' both give the full weekday name, and 'n' and 'nn' both give padded
            // minutes.
            funct = funct + "     when 'dddd' then datename(dw, @Valeur)\r\n";
            funct = funct + "     when 'h' then ltrim(str(datepart(hh, @Valeur)))\r\n";
            funct = funct + "     when 'hh' then right('0'+ltrim(str(datepart(hh, @Valeur))),2)\r\n";
            funct = funct + "     when 'n' then right('0'+ltrim(str(datepart(n, @Valeur))),2)\r\n";
            funct = funct + "     when 'nn' then right('0'+ltrim(str(datepart(n, @Valeur))),2)\r\n";
            funct = funct + "     when 's' then ltrim(str(datepart(s, @Valeur)))\r\n";
            funct = funct + "     when 'ss' then right('0'+ltrim(str(datepart(ss, @Valeur))),2)\r\n";
            // Anything that is not a token, such as '/' or ':', is copied unchanged.
            funct = funct + "     else @tmp\r\n";
            funct = funct + "    End\r\n";
            funct = funct + "    select @f = 1\r\n";
            funct = funct + "    select @tmp = @s\r\n";
            funct = funct + "   end\r\n";
            funct = funct + "  End\r\n";
            funct = funct + "  Else\r\n";
            funct = funct + "  begin\r\n";
            funct = funct + "   select @tmp = @tmp + @s\r\n";
            funct = funct + "   select @f = @f + 1\r\n";
            funct = funct + "  End\r\n";
            funct = funct + "  select @p = @p + 1\r\n";
            funct = funct + " End\r\n";
            // The loop only flushes a run when a different character follows, so the last run is
            // expanded here. An empty @Forme never enters the loop and returns an empty string.
            funct = funct + "  select @ret = @ret + case @tmp\r\n";
            funct = funct + "   when 'y' then ltrim(str(datepart(y,@Valeur)))\r\n";
            funct = funct + "   when 'yy' then right('0'+ltrim(str(datepart(yy, @Valeur))),2)\r\n";
            funct = funct + "   when 'yyyy' then ltrim(str(datepart(yyyy, @Valeur)))\r\n";
            funct = funct + "   when 'm' then ltrim(str(datepart(m, @Valeur)))\r\n";
            funct = funct + "   when 'mm' then right('0'+ltrim(str(datepart(mm, @Valeur))),2)\r\n";
            funct = funct + "   when 'mmm' then datename(mm, @Valeur)\r\n";
            funct = funct + "   when 'd' then ltrim(str(datepart(d, @Valeur)))\r\n";
            funct = funct + "   when 'dd' then right('0'+ltrim(str(datepart(dd, @Valeur))),2)\r\n";
            funct = funct + "   when 'ddd' then datename(dw, @Valeur)\r\n";
            funct = funct + "   when 'dddd' then datename(dw, @Valeur)\r\n";
            funct = funct + "   when 'h' then ltrim(str(datepart(hh, @Valeur)))\r\n";
            funct = funct + "   when 'hh' then right('0'+ltrim(str(datepart(hh, @Valeur))),2)\r\n";
            funct = funct + "   when 'n' then right('0'+ltrim(str(datepart(n, @Valeur))),2)\r\n";
            funct = funct + "   when 'nn' then right('0'+ltrim(str(datepart(n, @Valeur))),2)\r\n";
            funct = funct + "   when 's' then ltrim(str(datepart(s, @Valeur)))\r\n";
            funct = funct + "   when 'ss' then right('0'+ltrim(str(datepart(ss, @Valeur))),2)\r\n";
            funct = funct + "  else @tmp\r\n";
            funct = funct + "  End\r\n";
            funct = funct + " return @ret\r\n";
            funct = funct + "End";
            return funct;
        }

        /// <summary>
        /// Does nothing before a run has created the log. Otherwise it opens the log file in
        /// Notepad and returns without waiting for it to close.
        /// </summary>
        private void cmdViewLog_Click ( System.Object sender, System.EventArgs e )
        {
            if ( log == null )
            {
                return;
            }

            Interaction.Shell("notepad \"" + log.GetFilePath() + "\"", AppWinStyle.NormalFocus, false, -1);
        }
    }
}
