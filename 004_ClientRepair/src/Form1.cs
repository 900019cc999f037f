/*
 * On load, the form starts an asynchronous read of the update list from a fixed URL, and the
 * downloader's completion or error event calls back into it. A successful read is split on CRLF
 * into history, file name and repair lines, and the last two are passed, quoted, to an updater
 * executable in the startup folder. A missing updater or a failed download shows a message box
 * instead. Every path through either callback ends the application.
 */
namespace ClientRepair
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    [DesignerGenerated]
    public class Form1 : Form
    {
        private IContainer components;
        [AccessedThroughProperty("UPdDownloader")]
        private myURLDownloader _UPdDownloader;
        /// <summary>
        /// Text at this address is read as CRLF-separated lines in a fixed order: history, file
        /// name, repair.
        /// </summary>
        private const string UpdateFileURL = "http://updates.example/updates/ver.php";
        private string RootPath;

        public Form1()
        {
            this.Load += new EventHandler(Form1_Load);
            // Set before Load can fire, so the path is ready when the download result arrives.
            this.RootPath = Application.StartupPath;
            this.InitializeComponent();
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && (this.components != null))
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(259, 82);
            this.Name = "Form1";
            this.Text = "Form1";
            this.ResumeLayout(false);
        }

        private myURLDownloader UPdDownloader
        {
            [DebuggerNonUserCode]
            get
            {
                return this._UPdDownloader;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            set
            {
                // Each call builds new delegates, but they compare equal to earlier ones for the
                // same method and target, so the removals below detach the handlers attached last
                // time.
                myURLDownloader.DownloadStreamEventHandler handler = new myURLDownloader.DownloadStreamEventHandler(this.UDownloadComplete);
                myURLDownloader.DownloadErrorEventHandler errorHandler = new myURLDownloader.DownloadErrorEventHandler(this.UDownloadError);
                if (this._UPdDownloader != null)
                {
                    this._UPdDownloader.DownloadStream -= handler;
                    this._UPdDownloader.DownloadError -= errorHandler;
                }
                this._UPdDownloader = value;
                if (this._UPdDownloader != null)
                {
                    this._UPdDownloader.DownloadStream += handler;
                    this._UPdDownloader.DownloadError += errorHandler;
                }
            }
        }

        /// <summary>
        /// Performs the update check.
        /// </summary>
        public void CheckUpdate()
        {
            // The constructor starts the request at once, and assigning through the property then
            // attaches the form's handlers.
            this.UPdDownloader = new myURLDownloader(UpdateFileURL, myURLDownloader.DownloadMethod.m_Stream);
        }

        /// <summary>
        /// Handles the signal to proceed with the update procedure.
        /// </summary>
        public void UDownloadComplete(ref Stream result)
        {
            string FileName;
            string History;
            cStringTokenizer tokenizer;
            // read the results of our stream to the ver.php file.
            StreamReader objReader = new StreamReader(result);
            // For "v2\r\nclient.zip\r\nyes", History is "v2", FileName "client.zip" and Repair
            // "yes"; with fewer lines, getNext returns "" for the rest.
            tokenizer = new cStringTokenizer(objReader.ReadToEnd(), "\r\n");
            // we're only worried about FileName, History, and Repair for the updater.
            History = tokenizer.getNext();
            FileName = tokenizer.getNext();
            string Repair = tokenizer.getNext();

            if (File.Exists(this.RootPath + @"\PopClientUpdater.exe"))
            {
                //launch the updater
                Interaction.Shell("\"" + Path.Combine(RootPath, "PopClientUpdater.exe") + "\" " + QuoteArgument(FileName) + " " + QuoteArgument(Repair), AppWinStyle.NormalFocus, false, -1);
                // Ends this client right after the launch.
                ProjectData.EndApp();
            }
            else
            {
                //updater missing
                Interaction.MsgBox("WARNING: Updater executable is missing!", MsgBoxStyle.OkOnly, null);
                ProjectData.EndApp();
            }
        }

        /// <summary>
        /// Handles a failed update check: the update list could not be read.
        /// </summary>
        public void UDownloadError(ref Exception errorObject)
        {
            // Only the exception's message reaches the user, and the application then exits
            // without retrying.
            Interaction.MsgBox("WARNING: Update check failed: " + errorObject.Message, MsgBoxStyle.OkOnly, null);
            ProjectData.EndApp();
        }

        /// <summary>
        /// Wraps a value in quotes so that it reaches the updater as one argument.
        /// </summary>
        private static string QuoteArgument(string value)
        {
            // Quotes inside the value are removed rather than escaped: a"b becomes "ab", and null
            // becomes an empty quoted pair.
            return "\"" + (value ?? "").Replace("\"", "") + "\"";
        }

        /// <summary>
        /// When this is form is loaded, immediately check for an update to the client.
        /// </summary>
        private void Form1_Load(object sender, EventArgs e)
        {
            // The check starts as soon as the form loads, with no user action.
            this.CheckUpdate();
        }
    }
}
