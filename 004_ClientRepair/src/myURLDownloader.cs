namespace ClientRepair
{
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Net;
    using System.Runtime.CompilerServices;

    public class myURLDownloader
    {
        [AccessedThroughProperty("downloader")]
        private WebClient _downloader;

        /// <summary>
        /// Where we shove our finished download.
        /// </summary>
        private DownloadDoneEventHandler DownloadDoneEvent;

        /// <summary>
        /// Where to use up a download and store it in a stream.
        /// </summary>
        private DownloadStreamEventHandler DownloadStreamEvent;

        /// <summary>
        /// Something went wrong, put the error here.
        /// </summary>
        private DownloadErrorEventHandler DownloadErrorEvent;

        // Events
        /// <summary>
        /// This is where the completion events for WebClient end up.
        /// </summary>
        public event DownloadDoneEventHandler DownloadDone
        {
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            add
            {
                this.DownloadDoneEvent = (DownloadDoneEventHandler)Delegate.Combine(this.DownloadDoneEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            remove
            {
                this.DownloadDoneEvent = (DownloadDoneEventHandler)Delegate.Remove(this.DownloadDoneEvent, value);
            }
        }

        /// <summary>
        /// The stream holding the data, is where a download stream finishes.
        /// </summary>
        public event DownloadStreamEventHandler DownloadStream
        {
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            add
            {
                this.DownloadStreamEvent = (DownloadStreamEventHandler)Delegate.Combine(this.DownloadStreamEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            remove
            {
                this.DownloadStreamEvent = (DownloadStreamEventHandler)Delegate.Remove(this.DownloadStreamEvent, value);
            }
        }

        /// <summary>
        /// An exception is the end result of the download operation, this is where it goes.
        /// </summary>
        public event DownloadErrorEventHandler DownloadError
        {
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            add
            {
                this.DownloadErrorEvent = (DownloadErrorEventHandler)Delegate.Combine(this.DownloadErrorEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            remove
            {
                this.DownloadErrorEvent = (DownloadErrorEventHandler)Delegate.Remove(this.DownloadErrorEvent, value);
            }
        }

        // Methods
        /// <summary>
        /// Quite simple, we just open the resource URL and tell it to grab data from it blindly.
        /// </summary>
        public myURLDownloader(string URL, DownloadMethod Method = DownloadMethod.m_String)
        {
            this.downloader = new WebClient();
            switch (Method)
            {
                case DownloadMethod.m_String:
                    this.downloader.DownloadStringAsync(new Uri(URL));
                    return;

                case DownloadMethod.m_Stream:
                    this.downloader.OpenReadAsync(new Uri(URL));
                    return;
            }
        }

        /// <summary>
        /// Finish the WebClient data download in the form of a string.
        /// </summary>
        public void DownloadCompletedString(object sender, DownloadStringCompletedEventArgs e)
        {
            // If something happens to the download, we should borf out.
            if (e.Error != null)
            {
                DownloadErrorEventHandler downloadErrorEvent = this.DownloadErrorEvent;
                if (downloadErrorEvent != null)
                {
                    Exception errorValue = e.Error;
                    downloadErrorEvent(ref errorValue);
                }
            }
            else
            {
                // If weKNOW the download was successful, we can pass off the string as successful.
                DownloadDoneEventHandler downloadDoneEvent = this.DownloadDoneEvent;
                if (downloadDoneEvent != null)
                {
                    downloadDoneEvent(e.Result);
                }
            }
        }

        /// <summary>
        /// Same as DownloadCompletedString, except we're pulling in a stream instead of a string.
        /// </summary>
        public void DownloadCompletedStream(object sender, OpenReadCompletedEventArgs e)
        {
            // do the same error check here.
            if (e.Error != null)
            {
                DownloadErrorEventHandler downloadErrorEvent = this.DownloadErrorEvent;
                if (downloadErrorEvent != null)
                {
                    Exception errorValue = e.Error;
                    downloadErrorEvent(ref errorValue);
                }
            }
            else
            {
                // pass off the stream as a success.
                DownloadStreamEventHandler downloadStreamEvent = this.DownloadStreamEvent;
                if (downloadStreamEvent != null)
                {
                    Stream streamResult = e.Result;
                    downloadStreamEvent(ref streamResult);
                }
            }
        }

        // Properties
        private WebClient downloader
        {
            [DebuggerNonUserCode]
            get
            {
                return this._downloader;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            set
            {
                OpenReadCompletedEventHandler handler = new OpenReadCompletedEventHandler(this.DownloadCompletedStream);
                DownloadStringCompletedEventHandler stringHandler = new DownloadStringCompletedEventHandler(this.DownloadCompletedString);
                if (this._downloader != null)
                {
                    this._downloader.OpenReadCompleted -= handler;
                    this._downloader.DownloadStringCompleted -= stringHandler;
                }
                this._downloader = value;
                if (this._downloader != null)
                {
                    this._downloader.OpenReadCompleted += handler;
                    this._downloader.DownloadStringCompleted += stringHandler;
                }
            }
        }

        /// <summary>
        /// Simple Enum for the supported download methods.
        /// </summary>
        public enum DownloadMethod
        {
            m_String,
            m_Stream
        }

        // Delegates
        /// <summary>
        /// Async callback event is in this format.
        /// </summary>
        public delegate void DownloadDoneEventHandler(string result);

        public delegate void DownloadErrorEventHandler(ref Exception errorObject);

        public delegate void DownloadStreamEventHandler(ref Stream stream);

    }
}
