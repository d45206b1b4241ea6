/*
 * Registers a named event source under the Application event log and writes Information entries
 * under that source name. The create handler rejects an empty name and then asks EventLog whether
 * the source is already registered before it calls CreateEventSource. The write handler checks
 * only that the name is non-empty, then calls WriteEntry with the message text and event ID 123.
 * Both handlers report their outcome in the status bar and show a wait cursor while they run.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;

namespace CreateEventSource
{
    public class frmCreateEventSource : System.Windows.Forms.Form
    {
        private System.Windows.Forms.TextBox txtEventSourceName;
        private System.Windows.Forms.Label lblEventSourceName;
        private System.Windows.Forms.Label lblEventMessage;
        private System.Windows.Forms.TextBox txtEventMessage;
        private System.Windows.Forms.Button cmdCreateEventSource;
        private System.Windows.Forms.Button cmdWriteLogEntry;
        /// <summary>
        /// The status bar is the only place either handler reports success or a rejected input.
        /// </summary>
        private System.Windows.Forms.StatusBar sbStatusBar;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        public frmCreateEventSource()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // Child components are released only on an explicit Dispose, where disposing is true,
            // and not when the finalizer calls with false.
            if( disposing )
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmCreateEventSource));
            this.txtEventSourceName = new System.Windows.Forms.TextBox();
            this.lblEventSourceName = new System.Windows.Forms.Label();
            this.lblEventMessage = new System.Windows.Forms.Label();
            this.txtEventMessage = new System.Windows.Forms.TextBox();
            this.cmdCreateEventSource = new System.Windows.Forms.Button();
            this.cmdWriteLogEntry = new System.Windows.Forms.Button();
            this.sbStatusBar = new System.Windows.Forms.StatusBar();
            this.SuspendLayout();
            // 
            // txtEventSourceName
            // 
            this.txtEventSourceName.Location = new System.Drawing.Point(16, 40);
            this.txtEventSourceName.Name = "txtEventSourceName";
            this.txtEventSourceName.Size = new System.Drawing.Size(176, 20);
            this.txtEventSourceName.TabIndex = 0;
            this.txtEventSourceName.Text = "";
            // 
            // lblEventSourceName
            // 
            this.lblEventSourceName.Location = new System.Drawing.Point(16, 16);
            this.lblEventSourceName.Name = "lblEventSourceName";
            this.lblEventSourceName.Size = new System.Drawing.Size(112, 16);
            this.lblEventSourceName.TabIndex = 1;
            this.lblEventSourceName.Text = "Event Source Name";
            // 
            // lblEventMessage
            // 
            this.lblEventMessage.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right);
            this.lblEventMessage.Location = new System.Drawing.Point(248, 16);
            this.lblEventMessage.Name = "lblEventMessage";
            this.lblEventMessage.Size = new System.Drawing.Size(120, 16);
            this.lblEventMessage.TabIndex = 3;
            this.lblEventMessage.Text = "Event Message";
            // 
            // txtEventMessage
            // 
            this.txtEventMessage.AcceptsReturn = true;
            this.txtEventMessage.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right);
            this.txtEventMessage.AutoSize = false;
            this.txtEventMessage.Location = new System.Drawing.Point(248, 40);
            this.txtEventMessage.Multiline = true;
            this.txtEventMessage.Name = "txtEventMessage";
            this.txtEventMessage.Size = new System.Drawing.Size(256, 88);
            this.txtEventMessage.TabIndex = 2;
            this.txtEventMessage.Text = "";
            // 
            // cmdCreateEventSource
            // 
            this.cmdCreateEventSource.Location = new System.Drawing.Point(16, 80);
            this.cmdCreateEventSource.Name = "cmdCreateEventSource";
            this.cmdCreateEventSource.Size = new System.Drawing.Size(88, 32);
            this.cmdCreateEventSource.TabIndex = 1;
            this.cmdCreateEventSource.Text = "Create Event Source";
            this.cmdCreateEventSource.Click += new System.EventHandler(this.cmdCreateEventSource_Click);
            // 
            // cmdWriteLogEntry
            // 
            this.cmdWriteLogEntry.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right);
            this.cmdWriteLogEntry.Location = new System.Drawing.Point(248, 136);
            this.cmdWriteLogEntry.Name = "cmdWriteLogEntry";
            this.cmdWriteLogEntry.Size = new System.Drawing.Size(96, 32);
            this.cmdWriteLogEntry.TabIndex = 3;
            this.cmdWriteLogEntry.Text = "Write Log Entry";
            this.cmdWriteLogEntry.Click += new System.EventHandler(this.cmdWriteLogEntry_Click);
            // 
            // sbStatusBar
            // 
            this.sbStatusBar.Location = new System.Drawing.Point(0, 213);
            this.sbStatusBar.Name = "sbStatusBar";
            this.sbStatusBar.Size = new System.Drawing.Size(600, 24);
            this.sbStatusBar.TabIndex = 6;
            // 
            // frmCreateEventSource
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(600, 237);
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                          this.sbStatusBar,
                                                                          this.cmdWriteLogEntry,
                                                                          this.cmdCreateEventSource,
                                                                          this.lblEventMessage,
                                                                          this.txtEventMessage,
                                                                          this.lblEventSourceName,
                                                                          this.txtEventSourceName});
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmCreateEventSource";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Create Event Source";
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main() 
        {
            Application.Run(new frmCreateEventSource());
        }

        private void cmdCreateEventSource_Click(object sender, System.EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;

            //clear the status bar
            sbStatusBar.Text = "";

            // The empty-name check comes first, so neither SourceExists nor CreateEventSource is
            // reached without a name.
            if ( txtEventSourceName.Text.Length == 0 )
            {
                //display message to enter the event source name
                sbStatusBar.Text = "Please specify an event source.";
            }
            //check to see if the source already exists
            else if ( EventLog.SourceExists( txtEventSourceName.Text ))
            {
                //display message if source exists
                sbStatusBar.Text = "The event source already exists.";
            }
            else
            {
                //create the event source if it does not exist
                EventLog.CreateEventSource( txtEventSourceName.Text, "Application");
                // This status is set only after CreateEventSource returns.
                sbStatusBar.Text = "Event source registered."; 
            }
            Cursor.Current = Cursors.Default;
        }

        private void cmdWriteLogEntry_Click(object sender, System.EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;

            //if there is any text in the event source name text box
            if ( txtEventSourceName.Text.Length > 0 ) 
            {    
                //clear the status bar
                sbStatusBar.Text = "";
                //write the log entry to the event log
                EventLog.WriteEntry(txtEventSourceName.Text,
                                    txtEventMessage.Text,
                                    EventLogEntryType.Information, 
                                    123);
                // This status is set only after WriteEntry returns.
                sbStatusBar.Text = "Log entry written.";

            }
            else
            {
                //display message to enter the event source name
                sbStatusBar.Text = "Please specify an event source.";
            }

            Cursor.Current = Cursors.Default;
        }
    }
}
