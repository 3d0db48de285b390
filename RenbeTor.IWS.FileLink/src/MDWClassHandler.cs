/*
 * Forwards file-write requests from a COM-visible plugin to a remote object in another process
 * over .NET Remoting IPC, and relays that object's progress events back to the plugin's
 * subscribers. The constructor registers a client IPC channel, gets a proxy to an endpoint whose
 * port name includes the current session id, and chains the proxy's three events through a
 * RemotableClassWrapper into this class's own events. Each write method starts a new thread that
 * calls the proxy, so it returns before the remote write ends, and results arrive only through the
 * events.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Security.Principal;
using System.Runtime.InteropServices;
using System.Threading;

using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;

using System.Xml.Schema;
using System.Xml.Serialization;

using System.Diagnostics;

using RenbeTor.CardioControl;
using RenbeTor.CardioControl.AppConfig;

namespace RenbeTor.IWS.FileLink
{
    #region public_plugin_class_
    /// <summary>
    /// Implements the IMDWClassHandler interface.
    /// </summary>
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("EE29D8D1-B661-4ab6-9B29-46B667A8A0D8")]
    [ComSourceInterfaces(typeof(IMDWClassHandlerEvents))]
    public class MDWClassHandler : IMDWClassHandler
    {
        private const string IPC_PORTNAME = "FileLinkServer";
        /// <summary>
        /// Proxy set once in the constructor and used afterwards by the worker threads.
        /// </summary>
        private _RemotableClass remotableClass;
        /// <summary>
        /// Receives the remote object's callbacks and re-raises them as its own events, which the
        /// handlers below turn into this class's public events.
        /// </summary>
        private RemotableClassWrapper remotableClassWrapper;

        #region events_
        public event OnFileWriteStarted FileWriteStarted;
        public event OnFileWriteCompleted FileWriteCompleted;
        public event OnFileWriteError FileWriteError;
        #endregion //events_

        #region constructor_
        public MDWClassHandler()
        {
            SetupClientIPC();
        }

        /// <summary>
        /// This method handles setting up the ipc channel
        /// </summary>
        private void SetupClientIPC()
        {
            // Resolves the Authenticated Users group so its name can be passed as authorizedGroup,
            // letting members of that group connect to this channel's listening side.
            SecurityIdentifier aSecIdentifier = new SecurityIdentifier(WellKnownSidType.AuthenticatedUserSid, null);
            NTAccount aAccountSID = aSecIdentifier.Translate(typeof(NTAccount)) as NTAccount;

            Hashtable ipcProps = new Hashtable();
            // A new GUID per instance gives each registered channel its own name and port, so a
            // second instance does not reuse an existing channel name.
            string ipcPort = Guid.NewGuid().ToString();
            IpcChannel ipc = null;
            
            ipcProps.Add("name", ipcPort);
            ipcProps.Add("portName", ipcPort);
            ipcProps.Add("priority", "20");
            // Low restricts which types the binary formatter will deserialize on this channel.
            ipcProps.Add("typeFilterLevel", "Low");
            ipcProps.Add("authorizedGroup", aAccountSID.Value);
            
            // The formatter providers take only their own property of the channel's table.
            Hashtable formatterProps = new Hashtable();
            formatterProps.Add("typeFilterLevel", ipcProps["typeFilterLevel"]);

            // The server sink is needed as well, because the remote object calls back into this
            // process to raise the events subscribed below.
            ipc = new IpcChannel(ipcProps, new BinaryClientFormatterSinkProvider(formatterProps, null), new BinaryServerFormatterSinkProvider(formatterProps, null));
            
            // The true argument asks the channel to enforce security.
            ChannelServices.RegisterChannel(ipc, true);
            
            // GetObject only builds a proxy; an absent server shows up at the first remote call,
            // which is the event subscription that follows.
            remotableClass = (_RemotableClass)Activator.GetObject((typeof(_RemotableClass)), "ipc://" + IPC_PORTNAME + Process.GetCurrentProcess().SessionId.ToString() + "/" + "RemotableType");
           
            // Create wrapper object.
            remotableClassWrapper = new RemotableClassWrapper();

            #region delegates_
            // Setup local callback delegates
            // Write Started Event
            remotableClass.InternalOnFileWriteStarted += new _InternalOnFileWriteStartedRemoteHandler(remotableClassWrapper.WrapperFileWriteStartedHandler);
            // Started path: remote event, wrapper handler, wrapper event, the handler below, then
            // FileWriteStarted; the other two events follow the same chain.
            remotableClassWrapper.WrapperFileWriteStartedRemote += new _InternalOnFileWriteStartedRemoteHandler(remotableClassWrapper_WrapperFileWriteStartedRemote);
            
            // Write Complete Event
            remotableClass.InternalOnFileWriteCompletedRemote += new _InternalOnFileWriteCompletedRemoteHandler(remotableClassWrapper.WrapperFileWriteCompletedHandler);
            remotableClassWrapper.WrapperFileWriteCompletedRemote += new _InternalOnFileWriteCompletedRemoteHandler(remotableClassWrapper_WrapperFileWriteCompletedRemote);
            
            // Write Error Event
            remotableClass.InternalOnFileWriteErrorRemote += new _InternalOnFileWriteErrorRemoteHandler(remotableClassWrapper.WrapperFileWriteErrorHandler);
            remotableClassWrapper.WrapperFileWriteErrorRemote += new _InternalOnFileWriteErrorRemoteHandler(remotableClassWrapper_WrapperFileWriteErrorRemote);
            #endregion delegates_
        }
        #endregion constructor_

        #region wrapper_
        /// <summary>
        /// Handled is passed by reference, so whatever value the subscriber sets is written back to
        /// whoever raised this handler.
        /// </summary>
        void remotableClassWrapper_WrapperFileWriteErrorRemote(int ErrorID, string Msg, ref bool Handled)
        {
            // Bubble up the event
           if (FileWriteError != null)
           {
               FileWriteError(ErrorID, Msg, ref Handled);
           }
        }

        /// <summary>
        /// FileList is a by-value parameter here, so a subscriber that reassigns the ref array only
        /// changes this local copy.
        /// </summary>
        void remotableClassWrapper_WrapperFileWriteCompletedRemote(string[] FileList)
        {
            // Bubble up the event
            if (FileWriteCompleted != null)
            {
                FileWriteCompleted(ref FileList);
            }            
        }

        void remotableClassWrapper_WrapperFileWriteStartedRemote()
        {
            // Bubble up the event
            if (FileWriteStarted != null)
            {
                FileWriteStarted();
            }            
        }
        #endregion wrapper_

        #region _asynchronus_writeprocs
        /// <summary>
        /// Runs on the worker thread; a null state selects the plain write, any other state is
        /// passed as a string to the extended write.
        /// </summary>
        private void WriteSelectedFilesProc(object state)
        {
            if (state == null)
            {
                remotableClass.WriteSelectedFiles();
            }
            else
            {
                remotableClass.WriteSelectedFilesEx(state as string);
            }
        }
        #endregion

        #region IMDWClassHandler Members
        public void WriteSelectedFiles()
        {
            Thread aListCopyThread = new Thread(new ParameterizedThreadStart(this.WriteSelectedFilesProc));
            aListCopyThread.Start(null);
        }

        /// <summary>
        /// Test is handed to the worker as state, so passing null behaves exactly like
        /// WriteSelectedFiles.
        /// </summary>
        public void WriteSelectedFilesEx(string Test)
        {
            Thread aListCopyThread = new Thread(new ParameterizedThreadStart(this.WriteSelectedFilesProc));
            aListCopyThread.Start(Test);
        }

        #endregion
    }
    #endregion public_plugin_class_
}
