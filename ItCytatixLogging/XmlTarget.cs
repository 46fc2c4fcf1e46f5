/*
 * An NLog file target, registered as "xmlfile", that keeps adding to one XML log file across
 * restarts and archives it by its own size limit. Initialization renders the file name once. If
 * that file already exists, it parks the header text, blanks the header and records the file
 * length as the estimated size. Each write checks the estimate against ArchiveAboveXmlSize and
 * moves the file to a timestamped archive when the limit is passed. While a header is parked, it
 * copies the file without its trailing footer before the base class appends the event, then
 * restores the header. NLog's own size archiving is forced off.
 */
using System;
using System.Configuration;
using System.Web;
using System.IO;
using NLog;
using NLog.Targets;

namespace It.Cytatix.Logging
{
    [Target("xmlfile")]
    public class XmlTarget : FileTarget
    {
        private string _realFilePath = "";        // store the real FilePath
        private long _estimatedFileSize = 0;       // store the estimated file dimension
        /// <summary>
        /// -1 turns the size check in Write off.
        /// </summary>
        private long _archiveAboveXmlSize = -1;
        /// <summary>
        /// A non-empty value means the file already existed at initialization, and the next write
        /// must first strip its footer.
        /// </summary>
        private string _headerParking = "";
        /// <summary>
        /// Guards the parking and restoring of the header between Write, CloseTarget and
        /// InitializeTarget.
        /// </summary>
        private readonly object _headerLock = new object();

        /// <summary>
        /// Lets Write re-run initialization after rolling the file to an archive.
        /// </summary>
        public void initialize()
        {
            this.InitializeTarget();
        }


        protected override void InitializeTarget()
        {
            // Only ArchiveAboveXmlSize decides when to roll the file, so NLog's built-in limit
            // stays disabled.
            base.ArchiveAboveSize = -1;
            base.InitializeTarget();

            var layout = this.FileName;
            // The name is rendered with an empty event, so it cannot depend on event properties.
            // Every later step uses this path as the live file.
            this._realFilePath = layout.Render(new LogEventInfo());       // store the real FilePath

            // An existing file already begins with its header, so the header is held aside rather
            // than written a second time.
            if (System.IO.File.Exists(this._realFilePath))
            {
                lock (_headerLock)
                {
                    HeaderParking = (this.Header as NLog.Layouts.SimpleLayout)?.Text ?? "";
                    this.Header = "";
                }

                FileInfo file = new FileInfo(this._realFilePath);
                this._estimatedFileSize = file.Length;
            }
            else
                // if file not exists...
                this._estimatedFileSize = 0;
        }



        protected override byte[] TransformBytes(byte[] bytes)
        {
            return base.TransformBytes(bytes);
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        protected override void Write(System.Collections.Generic.IList<NLog.Common.AsyncLogEventInfo> logEvents)
        {
            base.ArchiveAboveSize = -1;

            foreach (NLog.Common.AsyncLogEventInfo info in logEvents)
            {
                base.Write(info.LogEvent);
                // Each event is written on its own, then reported as done with no error.
                info.Continuation(null);
            }
        }

        protected override void Write(LogEventInfo logEvent)
        {
            base.ArchiveAboveSize = -1;

            long bytesToWriteSize;
            string newRealFilePath, extension;
            // Serializes the size check, the archive move and the footer rewrite between
            // concurrent writes.
            lock (this)
            {
                try
                {
                    if (Logging.Configuration.FileTargetLoggingLevelTecnical != LoggingLevel.Off)
                    {
                        // The rendered character count serves as the byte estimate. With an
                        // estimate of 990, an event of 20 and a limit of 1000, 1010 exceeds 1000,
                        // so the real length is read.
                        bytesToWriteSize = this.Layout.Render(logEvent).Length;

                        if (this.ArchiveAboveXmlSize != -1 && this.ArchiveAboveXmlSize < EstimatedFileSize + bytesToWriteSize)
                        {
                            FileInfo file = new FileInfo(this._realFilePath);
                            EstimatedFileSize = file.Length;

                            // Only the real length, not the estimate, triggers a roll. The archive
                            // keeps the live file's folder and is named from its creation time
                            // plus "_Log.xml".
                            if (this.ArchiveAboveXmlSize < EstimatedFileSize + bytesToWriteSize)
                            {
                                // archento il log attuale e poi creo un nuovo file
                                // per fare ciò rinomino il file corrente con il nome di archiviazione ed elimino il file principale.
                                newRealFilePath = this._realFilePath.Substring(0, this._realFilePath.LastIndexOfAny(new char[] { '\\', '/' }) + 1) +
                                                    file.CreationTime.ToString("yyyy.MM.dd_HH.mm.ss") + "_Log.xml";

                                // Closing releases the live file so it can be moved.
                                this.close();

                                while (true)
                                {
                                    // On a name clash, "…_Log.xml" becomes "…_Log_.xml", then
                                    // "…_Log__.xml".
                                    extension = Path.GetExtension(newRealFilePath);
                                    try
                                    {
                                        File.Move(this._realFilePath, newRealFilePath);
                                        // The live path is created, stamped with the current
                                        // creation time and deleted again, leaving it free for the
                                        // base target to recreate.
                                        var f = File.Create(this._realFilePath, 1, FileOptions.None);
                                        f.Close();
                                        File.SetCreationTime(this._realFilePath, System.DateTime.Now);
                                        File.Delete(this._realFilePath);
                                        break;
                                    }
                                    catch when (File.Exists(newRealFilePath))
                                    {
                                        // only a name already taken by an archive is retried under a new name
                                        if (extension != "")
                                            newRealFilePath = newRealFilePath.Replace(extension, "_" + extension);
                                        else
                                            newRealFilePath += "_";
                                    }
                                    catch
                                    {
                                        // any other failure leaves the log where it is, and writing goes on
                                        break;
                                    }
                                }
                                // After a successful move the file is gone, so the estimate resets
                                // to 0 and the header stays in place for the new file.
                                this.initialize(); // refresh header     
                            }
                        }
                    }

                    if (!String.IsNullOrEmpty(HeaderParking))
                    {//sostituisco la enf-of-file con l'evento da loggare
                        var layout = this.FileName;
                        string path = layout.Render(new LogEventInfo());
                        FileInfo file = new FileInfo(path);
                        // The estimate becomes the current length plus the pending event.
                        this._estimatedFileSize = file.Length + this.Layout.Render(logEvent).Length;

                        var input = new StreamReader(path);
                        var output = new StreamWriter(path + ".tmp");
                        var writer = new BinaryWriter(output.BaseStream);

                        input.BaseStream.Position = 0;
                        var reader = new BinaryReader(input.BaseStream);

                        //Copy existing log except of the end-of-file
                        byte[] oldContent = reader.ReadBytes((int)(file.Length - base.Footer.Render(logEvent).Length - Environment.NewLine.Length));
                        writer.Write(oldContent);

                        input.Close();
                        output.Close();

                        // Keeps the original creation time, which later names the archive.
                        File.SetCreationTime(path + ".tmp", file.CreationTime);
                        File.Delete(path);
                        File.Move(path + ".tmp", path);
                    }
                    else
                        this._estimatedFileSize += this.Layout.Render(logEvent).Length;
                }
                finally
                {
                }
            }

            // Appends the event outside the lock.
            base.Write(logEvent);

            lock (_headerLock)
            {//ricostruisco l'header precedente
                // Clearing the parked header makes the footer rewrite happen only on the first
                // write after initialization.
                if (!String.IsNullOrEmpty(HeaderParking))
                {
                    this.Header = HeaderParking;
                    HeaderParking = "";
                }
            }
        }

        public void close()
        {
            this.CloseTarget();
        }
        protected override void CloseTarget()
        {
            // Restores a parked header so that a reopened target writes it into a new file.
            base.CloseTarget();

            lock (_headerLock)
            {//ricostruisco l'header precedente
                if (!String.IsNullOrEmpty(HeaderParking))
                {
                    this.Header = HeaderParking;
                    HeaderParking = "";
                }
            }
        }


        /// <summary>
        /// Compared in rendered characters against EstimatedFileSize.
        /// </summary>
        public long ArchiveAboveXmlSize
        {
            get { return this._archiveAboveXmlSize; }
            set { this._archiveAboveXmlSize = value; }
        }
        private string HeaderParking
        {
            get { return this._headerParking; }
            set { this._headerParking = value; }
        }
        /// <summary>
        /// A running guess that Write corrects from the real file length only when the limit seems
        /// passed.
        /// </summary>
        public long EstimatedFileSize
        {
            get { return this._estimatedFileSize; }
            set { this._estimatedFileSize = value; }
        }

        private void truncateFile()
        {

        }
    }
}
