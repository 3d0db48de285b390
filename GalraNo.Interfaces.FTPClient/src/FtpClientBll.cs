/*
 * Wraps FtpWebRequest calls to list, download, delete and upload files on an FTP server, using the
 * username and password captured at construction. Download fetches a file into FtpOutputPath and
 * then deletes it on the server through DeleteFileOnServer. Upload sends a local file and then
 * deletes the local copy. RemotePath is the full URI for listing and a prefix joined to file names
 * for transfers. Dispose releases a Component and passes a native handle to CloseHandle.
 */
namespace GalraNo.Interfaces.FTPClient
{
    using GalraNo.Core.Logging;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.IO;
    using System.Net;
    using System.Runtime.InteropServices;
    using System.Security;
    using System.Security.Permissions;
    using System.Text;

    /// <summary>
    /// Fields marked NonSerialized are skipped when an instance is serialized; the credentials,
    /// paths and disposed flag are kept.
    /// </summary>
    [Serializable]
    public class FtpClientBll : IDisposable
    {
        /// <summary>
        /// Every request builds a fresh NetworkCredential from this and the password.
        /// </summary>
        private readonly string username;
        private string ftpOutputPath;
        private readonly string password;

        // Track whether Dispose has been called. 
        private bool disposed;

        /// <summary>
        /// Passed to CloseHandle and reset to IntPtr.Zero during disposal.
        /// </summary>
        [NonSerialized] private IntPtr handle;

        /// <summary>
        /// Initializes a new instance of the <see cref="FtpClientBll"/> class.
        /// </summary>
        /// <param name="username">The username.</param>
        /// <param name="password">The password.</param>
        public FtpClientBll(string username, string password)
            : this(username, password, null, null)
        {
        }

        /// <summary>
        /// Disposed only when Dispose(bool) is called with disposing set to true.
        /// </summary>
        [NonSerialized] private Component component = new Component();
        /// <summary>
        /// Chains with a null output path, so FtpOutputPath must be set before Download builds
        /// local paths from it.
        /// </summary>
        public FtpClientBll(string username, string password, string remotedir) : this(username, password, remotedir, null)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="FtpClientBll"/> class.
        /// </summary>
        /// <param name="username">The username.</param>
        /// <param name="password">The password.</param>
        /// <param name="remotedir">The remotedir.</param>
        /// <param name="ouputPath">The ouput path.</param>
        public FtpClientBll(string username, string password, string remotedir, string ouputPath)
        {
            this.username = username;
            this.password = password;
            // Field initializers run before this body, so a null remotedir replaces the "."
            // default; the two-argument constructor therefore leaves RemotePath null.
            RemotePath = remotedir;
            this.FtpOutputPath = ouputPath;
        }

        /// <summary>
        /// Gets or sets the output path.
        /// </summary>
        /// <value>The output path of the local.</value>
        public string FtpOutputPath
        {
            get { return this.ftpOutputPath; }
            set { this.ftpOutputPath = value; }
        }

        public string RemotePath = ".";
        public string LocalFile = ".";

        public List<string> GetFileList()
        {
            // Any failure from GetResponse is not caught here and propagates to the caller.
            var request = (FtpWebRequest) WebRequest.Create(this.RemotePath);

            var files = new List<string>();
            request.Credentials = new NetworkCredential(this.username, this.password);
            // NLST returns bare names, one per line.
            request.Method = "NLST";

            var response = (FtpWebResponse) request.GetResponse();
            Stream responseStream = null;
            try
            {
                responseStream = response.GetResponseStream();
                using (var responseReader = new StreamReader(responseStream))
                {
                    var filename = responseReader.ReadLine();
                    while (filename != null)
                    {
                        // Keeps only non-empty names containing a dot: "data.csv" is kept, while
                        // "archive" is dropped whether it is a folder or a file without an
                        // extension.
                        if (filename != string.Empty && filename.Contains("."))
                        {
                            files.Add(filename);
                        }
                        filename = responseReader.ReadLine();
                    }
                    responseReader.Close();
                }
                response.Close();
               
            }
            finally
            {
                // If reading throws, the response and stream are still closed here before the
                // exception leaves the method.
                if (response != null)
                {
                    response.Close();
                }
                if (responseStream != null)
                {
                    responseStream.Close();
                }
                
            }
            return files;
        }

        /// <summary>
        /// Deletes the file on server URI.
        /// </summary>
        /// <param name="serverUri">The server URI.</param>
        /// <returns></returns>
        public bool DeleteFileOnServer(Uri serverUri)
        {
            // A non-FTP URI returns false without any network call.
            if (serverUri.Scheme != Uri.UriSchemeFtp)
            {
                return false;
            }
            var request = (FtpWebRequest) WebRequest.Create(serverUri);

            /* Log in to the FTP Server with the User Name and Password Provided */
            request.Method = "DELE";
            request.Credentials = new NetworkCredential(this.username, this.password);
            FtpWebResponse response = null;
            try
            {
                response = (FtpWebResponse) request.GetResponse();
                Logger.Trace("Delete status: ", response.StatusDescription);
                response.Close();
                return true;
            }
            catch (Exception ex)
            {
                if (response != null)
                {
                    response.Close(); ;
                }
                Logger.Trace("Error Occured in DeleteFileOnServer : " + ex);
                return false;
            }
        }

        /// <summary>
        /// Downloads the specified filename.
        /// </summary>
        /// <param name="filename">The filename.</param>
        public bool Download(string filename)
        {
            // Stays false unless the file is written locally and then deleted on the server.
            var success = false;
            var localPath = this.FtpOutputPath + "\\" + filename;
            // The trailing separator stops a sibling folder from matching. With FtpOutputPath
            // "C:\out", "C:\out2\x" does not start with "C:\out\". A name such as "..\x.txt"
            // resolves to "C:\x.txt" and is rejected.
            var outputDirectory = Path.GetFullPath(this.FtpOutputPath + "\\");
            if (!Path.GetFullPath(localPath).StartsWith(outputDirectory, StringComparison.OrdinalIgnoreCase))
            {
                Logger.Trace("File " + filename + " does not resolve to a path inside the output folder.");
                return false;
            }
            var uri = new Uri(this.RemotePath + filename);
            FtpWebRequest request = (FtpWebRequest) WebRequest.Create(this.RemotePath + filename);
            request.Method = "RETR";
            request.Credentials = new NetworkCredential(this.username, this.password);
            // Closes the control connection after this request, so the later DELE opens its own.
            request.KeepAlive = false;

            FtpWebResponse response = (FtpWebResponse) request.GetResponse();
            Stream responseStream = null;
            try
            {
                responseStream = response.GetResponseStream();
                // The content passes through as text: StreamReader decodes it and StreamWriter
                // re-encodes it, both as UTF-8 by default.
                using (var sr = new StreamReader(responseStream))
                {
                    using (var sw = new StreamWriter(localPath))
                    {
                        sw.Write(sr.ReadToEnd());
                        // The server copy is removed only after the whole content has been
                        // written. A failed delete keeps the local file but makes the method
                        // return false.
                        if (!this.DeleteFileOnServer(uri))
                        {
                            Logger.Trace("Cannot delete file " + filename + " on the server.");
                        }
                        else
                        {
                            success = true;
                        }
                    }
                }
            }
            finally
            {
                if (response != null)
                {
                    response.Close();
                }
                if (responseStream != null)
                {
                    responseStream.Close();
                }
            }
            return success;
        }


        public bool Upload(string filenameFullpath)
        {
            // The remote name is the local file's name appended to RemotePath, e.g.
            // "C:\data\a.txt" becomes RemotePath + "a.txt".
            var uri = new Uri(this.RemotePath + Path.GetFileName(filenameFullpath));
            var request = (FtpWebRequest)WebRequest.Create(uri);
            request.Method = "STOR";
            request.Credentials = new NetworkCredential(this.username, this.password);
            
            StreamReader sourceStream = new StreamReader(filenameFullpath);
            // ContentLength counts UTF-8 bytes, not characters: "é" is one character but two
            // bytes.
            byte[] fileContents = Encoding.UTF8.GetBytes(sourceStream.ReadToEnd());
            sourceStream.Close();
            request.ContentLength = fileContents.Length;

            Stream requestStream = request.GetRequestStream();
            requestStream.Write(fileContents, 0, fileContents.Length);
            try
            {
                // The local file is deleted after its bytes are written to the request stream. A
                // delete failure is logged and rethrown to the caller.
                File.Delete(filenameFullpath);
            }
            catch (Exception ex)
            {
                Logger.Trace("cannot Delete File from"+filenameFullpath + " : " + ex);
                throw;
            }
            requestStream.Close();
            return true;
        }

        /// <summary>
        /// Runs the same cleanup as Dispose(); the disposed flag makes any repeat call do nothing.
        /// </summary>
        ~FtpClientBll()
        {
            // Do not re-create Dispose clean-up code here. 
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        #region IDisposable Members

        /// <summary>
        /// The component is disposed only when disposing is true. CloseHandle runs on the first
        /// call either way, and later calls skip both steps.
        /// </summary>
        private void Dispose(bool disposing)
        {
            // Check to see if Dispose has already been called. 
            if (!this.disposed)
            {
                // If disposing equals true, dispose all managed 
                // and unmanaged resources. 
                if (disposing)
                {
                    // Dispose managed resources. 
                    this.component.Dispose();
                }

                // Call the appropriate methods to clean up 
                // unmanaged resources here. 
                // If disposing is false, 
                // only the following code is executed.
                CloseHandle(this.handle);
                // Clearing the handle keeps a stale value from being passed to CloseHandle again.
                this.handle = IntPtr.Zero;
            }
            // Note disposing has been done.
            this.disposed = true;
        }

        /// <summary>
        /// Disposes this instance.
        /// </summary>
        public void Dispose()
        {
            // Dispose of unmanaged resources. 
            this.Dispose(true);
        }

        /// <summary>
        /// A P/Invoke into the Windows kernel32 library, so disposal depends on running on Windows.
        /// </summary>
        [DllImport("Kernel32")]
        private static extern bool CloseHandle(IntPtr handle); 
        #endregion
    }
}
