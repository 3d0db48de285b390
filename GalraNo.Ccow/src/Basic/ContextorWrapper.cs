/*
 * Wraps a contextor object created by ProgId and forwards its events, properties and calls to it.
 * Each forwarder passes any exception to CcowException.Throw with a message for that call and the
 * original exception. The three events have no storage of their own: their accessors attach
 * handlers directly to the inner contextor, which is how CcowManagerInterface receives pending,
 * committed and canceled notifications. The object is created in the constructor, so a missing
 * registration surfaces there. Dispose and the finalizer release it when Marshal reports it as a
 * COM object.
 */
using System;
using VERGENCECONTEXTORLib;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;
namespace GalraNo.Ccow.Basic
{
    /// <summary>
    /// CCOW Contextor Wrppaer
    /// </summary>
    /// <remarks>Wraps methods implemented by Vergence CCOW libarary</remarks>
    class ContextorWrapper : IContextor, IDisposable
    {
        /// <summary>
        /// Vergence Contextor object
        /// </summary>
        Contextor Contextor
        {
            get
            {
                return m_Contextor;
            }
            set
            {
                m_Contextor = value;
            }
        }

        /// <summary>
        /// Set by the constructor; the forwarding members dereference it without a null check.
        /// </summary>
        private Contextor m_Contextor;

        /// <summary>
        /// ProgIds of the contextor library's creatable classes. There is no COM here: CreateObject
        /// makes the class registered under the ProgId.
        /// </summary>
        internal const string ContextorProgId = "VergenceContextor.Contextor";
        internal const string ContextItemProgId = "VergenceContextor.ContextItem";
        internal const string ContextItemCollectionProgId = "VergenceContextor.ContextItemCollection";

        /// <summary>
        /// Creation happens here rather than on first use, so Join learns of a missing contextor
        /// before any event is wired.
        /// </summary>
        public ContextorWrapper()
        {
            try
            {
                Contextor = (Contextor)Interaction.CreateObject(ContextorProgId);
            }
            catch (Exception e)
            {
                // COM exceptions get thrown when the CCOW contextor is trying to be instantiated but the CCOW
                // client binaries are not installed on the machine. This is a common scenario for machines that
                // don't have their CIS instances tied into CCOW. The inner exception here will let us identify
                // and warn the user appropriately when it happens.

                // So add a specialized error when we find this exception so we can at least make the error
                // obvious as possible.
                if (e.GetType() == typeof(COMException) && ((COMException)e).ErrorCode == -2147221164) // REGDB_E_CLASSNOTREG
                    CcowException.Throw("The context manager is not installed or registered.");

                // The error code compared above is the signed 32-bit form of HRESULT 0x80040154,
                // the code IsCcowInstalled searches for in message text; that case passes no inner
                // exception, and any other failure is reported with the original exception
                // attached.
                CcowException.Throw("Failed to create context wrapper.", e);
            }
        }

        //Closes and releases all resources when object is de-referenced.
        ~ContextorWrapper()
        {
            // The finalizer reuses Dispose, which suppresses finalization only when a contextor is
            // held.
            Dispose();
        }

        /// <summary>
        /// Each accessor adds or removes the handler on the inner contextor itself, so a removal
        /// must pass the same delegate that was added.
        /// </summary>
        public event _IContextChangesSink_CanceledEventHandler Canceled
        {
            add
            {
                try
                {
                    Contextor.Canceled += value;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to subscribe to the cancel event.", e);
                }
            }
            remove
            {
                try
                {
                    Contextor.Canceled -= value;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to unsubscribe the cancel event.", e);
                }
            }
        }

        public event _IContextChangesSink_CommittedEventHandler Committed
        {
            add
            {
                try
                {
                    Contextor.Committed += value;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to subscribe to the commit event.", e);
                }
            }
            remove
            {
                try
                {
                    Contextor.Committed -= value;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to unsubscribe the commit event.", e);
                }
            }
        }

        public event _IContextChangesSink_PendingEventHandler Pending
        {
            add
            {
                try
                {
                    Contextor.Pending += value;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to subscribe to the pending event.", e);
                }
            }
            remove
            {
                try
                {
                    Contextor.Pending -= value;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to unsubscribe the pending event.", e);
                }
            }
        }

        /// <summary>
        /// Each read asks the contextor afresh; nothing is cached in the wrapper.
        /// </summary>
        public ContextItemCollection CurrentContext
        {
            get
            {
                try
                {
                    return Contextor.CurrentContext;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to retrieve the current context.", e);
                    // This return only gives the path a value for the compiler, which does not
                    // treat the Throw call as ending the method; the other getters' fallback
                    // returns do the same.
                    return null;
                }
            }
        }

        /// <summary>
        /// Returns the contextor's UserResponse for the commit or cancel of a change, or the enum's
        /// default on the failure path.
        /// </summary>
        public UserResponse EndContextChange(bool commit, ContextItemCollection aContextItemCollection)
        {
            try
            {
                return Contextor.EndContextChange(commit, aContextItemCollection);
            }
            catch (Exception e)
            {
                CcowException.Throw("Failed to end the context change.", e);
                return default(UserResponse);
            }
        }

        public AccessPrivilege GetPrivilege(string subj)
        {
            try
            {
                return Contextor.GetPrivilege(subj);
            }
            catch (Exception e)
            {
                CcowException.Throw("Failed to retrieve priviledge settings.", e);
                return default(AccessPrivilege);
            }
        }

        public string Name
        {
            get
            {
                try
                {
                    return Contextor.Name;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to retrieve application name.", e);
                    return null;
                }
            }
        }
        
        public string NotificationFilter
        {
            get
            {
                try
                {
                    return Contextor.NotificationFilter;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to retrieve the notification filter.", e);
                    return null;
                }
            }
            set
            {
                try
                {
                    Contextor.NotificationFilter = value;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to set the notification filter.", e);
                }
            }
        }

        public void Resume()
        {
            try
            {
                Contextor.Resume();
            }
            catch (Exception e)
            {
                CcowException.Throw("Failed to resume context participation.", e);
            }
        }

        /// <summary>
        /// Arguments pass through unchanged: Join validates label and passcode and adds any '#'
        /// suffix before calling here, while IsCcowInstalled calls the contextor's Run directly
        /// instead.
        /// </summary>
        public void Run(string applicationLabel, string passcode, bool survey, string initialNotificationFilter)
        {
            try
            {
                Contextor.Run(applicationLabel, passcode, survey, initialNotificationFilter);
            }
            catch (Exception e)
            {
                CcowException.Throw("Failed to join context.", e);
            }
        }

        /// <summary>
        /// CcowManagerInterface calls this only with a non-empty ConditionalAcceptanceMessage
        /// during a pending change.
        /// </summary>
        public void SetSurveyResponse(string reason)
        {
            try
            {
                Contextor.SetSurveyResponse(reason);
            }
            catch (Exception e)
            {
                CcowException.Throw("Failed to set survey response.", e);
            }
        }

        public void StartContextChange()
        {
            try
            {
                Contextor.StartContextChange();
            }
            catch (Exception e)
            {
                CcowException.Throw("Failed to start context change.", e);
            }
        }

        /// <summary>
        /// ConnectionState reads this only after its UseCCOW, contextor and ContextChanging checks,
        /// so an exception here reaches callers of ConnectionState.
        /// </summary>
        public ContextorState State
        {
            get
            {
                try
                {
                    return Contextor.State;
                }
                catch (Exception e)
                {
                    CcowException.Throw("Failed to retrieve context manager state.", e);
                    return default(ContextorState);
                }
            }
        }

        public void Suspend()
        {
            try
            {
                Contextor.Suspend();
            }
            catch (Exception e)
            {
                CcowException.Throw("Failed to suspend context participation.", e);
            }
        }

        /// <summary>
        /// Closes and releases all resources when C# wrapper for Vergence Contextor class object is no longer in use
        /// </summary>
        public void Dispose()
        {
            // Release happens only for a non-null object that Marshal.IsComObject reports as a COM
            // wrapper.
            if (m_Contextor != null)
            {
                // A contextor made as a managed class is no COM object to release.
                if (Marshal.IsComObject(m_Contextor))
                    Marshal.ReleaseComObject(m_Contextor);
                // Once Dispose has run with a contextor, the finalizer is skipped.
                GC.SuppressFinalize(this);
            }
        }
    }
}
