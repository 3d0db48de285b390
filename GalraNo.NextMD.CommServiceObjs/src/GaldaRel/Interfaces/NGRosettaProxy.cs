/*
 * Loads an assembly from a given folder into a separate AppDomain and creates a factory object
 * inside it. All later work is forwarded to that object by reflection. The constructor builds the
 * domain and creates the instance. It resolves the agent enum type from the same loaded assembly
 * and passes the queue configuration to its LoadAssemblies method. Each processing call looks up
 * the remote method by exact signature and converts the local agent enum to the remote one by
 * member name. Most calls hold a mutex from SingleInstanceGuard, keyed by DBName, while they run.
 * Dispose releases the instance and unloads the domain, and the monitoring members read that
 * domain's resource counters.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.IO;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;
using System.Threading;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core;
using GalraNo.Core.Logging;
using System.Diagnostics;
using System.Security.Policy;
using GalraNo.Core.ExceptionHandling;



namespace GalraNo.GaldaRel.Interfaces
{
    /// <summary>
    /// Owns one child AppDomain and one remote instance for its whole lifetime. A null m_Instance
    /// means construction failed or Dispose has run. The ProcessMessage overloads and
    /// CreatePartialCCDImport return early in that case instead of throwing.
    /// </summary>
    public class NGRosettaProxy: IDisposable
    {
        /// <summary>
        /// The child domain that holds the loaded assembly. It is null after Dispose, which lets
        /// the monitoring members and a second Dispose skip it.
        /// </summary>
        private AppDomain loAppDomain;
        /// <summary>
        /// Copied from the config once in the constructor. Every later trace and error call goes to
        /// this target.
        /// </summary>
        private string m_LogTargetName ;
        /// <summary>
        /// The factory object created in the child domain. Every forwarded call is made on it with
        /// MethodInfo.Invoke.
        /// </summary>
        private Object m_Instance;
        /// <summary>
        /// Runtime type of m_Instance, used for all GetMethod lookups.
        /// </summary>
        private Type m_Type;
        /// <summary>
        /// The agent enum type from the loaded assembly. Remote signatures use this type, not the
        /// local GaldaRelProxyRosettaInterfaceAgent, so lookups and arguments must be built from
        /// it.
        /// </summary>
        private Type m_AppTypeEnum;
        /// <summary>
        /// Key for SingleInstanceGuard. While it is empty, GetMutex returns the shared "default"
        /// mutex, so DBName must be set before processing calls to get a per-database lock.
        /// </summary>
        private string m_KeyMutexName = string.Empty;

        /// <summary>
        /// NGRosettaProxyinput
        /// 1) File directory
        /// 2) Dsn inputs
        /// 3) Log target name
        /// 4) Log directory
        /// </summary>
        public NGRosettaProxy(object config, object queueProcessor, string dir, string logFileInd = null)
        {
            // Any failure in this block is handled and swallowed, so construction always
            // completes. m_Instance may stay null, and later calls then only log "Null Instance".
            try
            {
                // The child domain probes for assemblies in dir as its application base and runs
                // with a copy of the current domain's evidence.
                AppDomainSetup oAppDomainSetup = new AppDomainSetup();
                oAppDomainSetup.ApplicationBase = dir;
                Evidence evidence;
                Evidence domainEvidence;
                evidence = AppDomain.CurrentDomain.Evidence;
                domainEvidence = new Evidence(evidence);
                loAppDomain = AppDomain.CreateDomain("MyAppDomain", domainEvidence, oAppDomainSetup);

                // Full path of the interface DLL that is loaded into the child domain.
                string f1 = string.Empty;
                // A null dir is turned into an empty string so the Trim call below does not throw.
                if (dir == null)
                {
                    dir = string.Empty;
                }

                // The numbered trace markers 1 to 4 record how far construction got before a
                // failure.
                Logger.Trace((config as iQueueProcessorConfig).LogTargetName, "1");

                m_LogTargetName = (config as iQueueProcessorConfig).LogTargetName;
                {
                    if (string.IsNullOrEmpty(dir.Trim()))
                    {
                        // if no directory specified, refer to current directory
                        f1 = Path.Combine(UtilityFunctions.GetExecutableFolder(), "GalraNo.GaldaRel.Interfaces.dll");
                    }
                    else
                    {
                        // combine the specified directory and the file path so they are one
                        f1 = Path.Combine(dir, "GalraNo.GaldaRel.Interfaces.dll");
                    }

                    // With no log indicator the factory's parameterless constructor is used. With
                    // one, a constructor taking that single string is chosen.
                    object[] constructionArgs = null;
                    if (!string.IsNullOrEmpty(logFileInd))
                    {
                        constructionArgs = new object[] { logFileInd };
                    }
                        
                    Logger.Trace((config as iQueueProcessorConfig).LogTargetName, f1);

                    //Assembly.Load the assembly you want to create into the active application domain.
                    loAppDomain.Load(AssemblyName.GetAssemblyName(f1));

                    // CreateInstance
                    m_Instance = loAppDomain.CreateInstanceAndUnwrap(AssemblyName.GetAssemblyName(f1).ToString(), "GalraNo.GaldaRel.Interfaces.GaldaRelRosettaInterfaceFactory", false, BindingFlags.OptionalParamBinding, null, constructionArgs, System.Globalization.CultureInfo.CurrentCulture, null);

                     m_Type = m_Instance.GetType();
                    // The enum type is taken from the instance's own assembly so that it matches
                    // the types in the remote method signatures exactly.
                    m_AppTypeEnum = m_Instance.GetType().Assembly.GetType("GalraNo.GaldaRel.Interfaces.GaldaRelRosettaInterfaceAgent");

                    Logger.Trace((config as iQueueProcessorConfig).LogTargetName, "2");
                    // LoadAssemblies is matched on eight parameter types: seven strings followed
                    // by LogLevel. A different remote signature gives a null MethodInfo here.
                    MethodInfo mif =  m_Type.GetMethod("LoadAssemblies", new Type[] {typeof (string),typeof(string) , typeof(string), typeof(string), typeof(string), typeof(string), typeof(string), typeof(LogLevel) });

                    Activator.CreateInstance(m_AppTypeEnum);

                    Logger.Trace((config as iQueueProcessorConfig).LogTargetName, "3");
                    // Arguments go in the remote method's order: queue name, then DSN, user id and
                    // password from the ODBC entry, then log target, log folder, archive folder
                    // and event threshold.
                    mif.Invoke(m_Instance, new object[] { (config as iQueueProcessorConfig).Name, 
                        ((config as iQueueProcessorConfig).DSNEntry as OdbcDataSourceEntry).Dsn, 
                        ((config as iQueueProcessorConfig).DSNEntry as OdbcDataSourceEntry).Uid,  
                        ((config as iQueueProcessorConfig).DSNEntry as OdbcDataSourceEntry).Password,
                        (config as iQueueProcessorConfig).LogTargetName, 
                        (config as iQueueProcessorConfig).LogDirectory,
                        (config as iQueueProcessorConfig).LogArchiveDirectory,
                        (config as iQueueProcessorConfig).LoggingEventThreshold });
                    Logger.Trace((config as iQueueProcessorConfig).LogTargetName, "4");
                }
            }
            catch (Exception ex)
            {
                // The GUI flag is turned off only for this call so that a failure during
                // construction shows no dialog. The caller's setting is then put back.
                bool showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                
                ExceptionHandler.HandleException(ex, (config as iQueueProcessorConfig).LogTargetName);
                ExceptionHandler.ShowGUI = showGUI;
            }

        }

        /// <summary>
        /// Runs Dispose when the caller never did. Because Dispose clears both fields, a second run
        /// finds nothing left to release.
        /// </summary>
        ~NGRosettaProxy()
        {
            Dispose();
        }

        /// <summary>
        /// The remote instance is disposed before its domain is unloaded, because after unloading
        /// it can no longer be reached.
        /// </summary>
        public void Dispose()
        {
            try
            {
                if (m_Instance != null)
                {
                    (m_Instance as IDisposable).Dispose();
                    m_Instance = null;
                }
                if (loAppDomain != null)
                {
                    AppDomain.Unload(loAppDomain);
                }
            }
            catch (AppDomainUnloadedException appEx)
            {
                // Unload failures go to the Windows event log rather than the Logger, and Dispose
                // then returns normally.
                UtilityFunctions.AddEventLog("ZENDAVORosettaProxy", "AppDomainUnloadedException in NGRosettaProxy.Dispose(): " + UtilityFunctions.RecursiveExceptionMessage(appEx), System.Diagnostics.EventLogEntryType.Error);
            }
            catch (Exception ex)
            {
                UtilityFunctions.AddEventLog("ZENDAVORosettaProxy", "Exception in NGRosettaProxy.Dispose(): " + UtilityFunctions.RecursiveExceptionMessage(ex), System.Diagnostics.EventLogEntryType.Error);
            }
            finally
            {
                loAppDomain = null;//in case of catching the exception still push to set to null
            }
        }

        /// <summary>
        /// Fire-and-forget processing with a fixed wait of up to 3 minutes for the mutex. The mutex
        /// is released on both the success path and the failure path, and any failure is rethrown
        /// to the caller.
        /// </summary>
        public void ProcessMessage(GaldaRelProxyRosettaInterfaceAgent processor, string enterpriseId, string practiceId, string rawData)
        {

            // Returns without processing when construction failed or the proxy was disposed.
            if (m_Instance == null)
            {
                Logger.Trace(m_LogTargetName, "Null Instance");
                return;
            }
             
            // Waits up to 180000 ms, which is 3 minutes. After a timeout a TimeoutException is
            // thrown and the message is not processed.
            Mutex mutex = SingleInstanceGuard.GetMutex(m_KeyMutexName);
            if (!mutex.WaitOne(180000))
            {
                throw new TimeoutException("Timed out waiting for the database mutex");
            }
            try
            {
                Logger.Trace(m_LogTargetName, "Mutex recieved by the process");
                Logger.Trace(m_LogTargetName, "Enterprise Id " + enterpriseId);
                Logger.Trace(m_LogTargetName, "Practice Id " + practiceId);
                // The lookup needs exactly four parameters, the remote enum followed by three
                // strings.
                MethodInfo mif = m_Type.GetMethod("ProcessMessage", new Type[] { m_AppTypeEnum, typeof(string), typeof(string), typeof(string) });

                if (mif == null)
                {
                    Logger.Trace(m_LogTargetName, "Unable to find Process Messagae Value");
                }

                // Creating an instance of an enum type yields its zero value. It is only checked
                // for null here and is replaced by the parsed value below.
                object Value = Activator.CreateInstance(m_AppTypeEnum);

                if (Value == null)
                    Logger.Trace(m_LogTargetName, "Enum Value is null");

                // The enum is matched by member name, so the local
                // GaldaRelProxyRosettaInterfaceAgent names must equal the names in the loaded
                // assembly.
                Value = System.Enum.Parse(m_AppTypeEnum, processor.ToString());

                Logger.Trace(m_LogTargetName, "Before Invoking Method");
                // Exceptions raised inside the remote method arrive here wrapped in
                // TargetInvocationException and go to the catch block.
                mif.Invoke(m_Instance, new object[] { Value, enterpriseId, practiceId, rawData });
                Logger.Trace(m_LogTargetName, "Finished Invoking Method");
            }
            catch (Exception ex)
            {
                // The mutex is released before the rethrow so that other waiters are not blocked
                // until their timeout.
                Logger.Trace(m_LogTargetName, "Releasing the mutex from the catch block \r\nError:" + ex.Message);
                try
                {
                    mutex.ReleaseMutex();
                }
                catch (Exception ex1)
                {
                    Logger.Trace(m_LogTargetName, "Problem releasing the mutex from the catch block \r\nError:" + ex1.Message);
                }
                throw ex;
            }
            // A failed release, for example when this thread does not own the mutex, is only
            // logged and does not fail the call.
            Logger.Trace(m_LogTargetName, "Releasing the mutex  ");
            try
            {   
                mutex.ReleaseMutex();
            }
            catch (Exception ex1)
            {
                Logger.Trace(m_LogTargetName, "Problem releasing the mutex\r\nError:" + ex1.Message);
            }
            
        }

        /// <summary>
        /// Both out values start empty, so they are set on every return path. mutexTimeOut is the
        /// wait time in milliseconds, but locking happens only when it is above 1. With the default
        /// of 1 the call runs unlocked; with 5000 it waits up to 5 seconds and then throws
        /// TimeoutException.
        /// </summary>
        public void ProcessMessage(GaldaRelProxyRosettaInterfaceAgent processor, string enterpriseId,string practiceId, string rawData, out string document, out string error, int mutexTimeOut = 1, string requestParam = null)
        {
            error = string.Empty;
            document = string.Empty;
            if (m_Instance == null)
            {
                Logger.Trace(m_LogTargetName, "Null Instance");
                return;
            }
            System.Threading.Mutex mutex = null;
                        
            // The same condition guards every release below, so a mutex that was never acquired is
            // never released.
            if (mutexTimeOut > 1)
            {
                Logger.Trace(m_LogTargetName, "Acquire the mutex, thread id= " + Thread.CurrentThread.ManagedThreadId);
                mutex = SingleInstanceGuard.GetMutex(m_KeyMutexName);
                if (!mutex.WaitOne(mutexTimeOut))
                {
                    throw new TimeoutException("Timed out waiting for the database mutex");
                }
            }

            // These are declared outside the inner try so the retry branch can reuse Value and
            // replace mif and oArgs.
            MethodInfo mif = null;
            Object Value;
            Object[] oArgs;
         
            try
            {
 
                Logger.Trace(m_LogTargetName, "Enterprise Id " + enterpriseId);
                Logger.Trace(m_LogTargetName, "Practice Id " + practiceId);
                // The seven-parameter signature has two by-ref strings, document and error, at
                // positions 4 and 5, followed by requestParam.
                mif = m_Type.GetMethod("ProcessMessage", new Type[] { m_AppTypeEnum, typeof(string), typeof(string), typeof(string), typeof(string).MakeByRefType(), typeof(string).MakeByRefType(), typeof(string) });

                if (mif == null)
                {
                    Logger.Trace(m_LogTargetName, "Unable to find Process Messagae Value");
                }

                Value = Activator.CreateInstance(m_AppTypeEnum);

                if (Value == null)
                {
                    Logger.Trace(m_LogTargetName, "Enum Value is null");
                }

                Value = System.Enum.Parse(m_AppTypeEnum, processor.ToString());
                Logger.Trace(m_LogTargetName, "Before Invoking Method");
                // Reflection writes by-ref outputs back into this array. That is why document and
                // error are read from oArgs[4] and oArgs[5] after the call, not from the local
                // variables.
                oArgs = new object[] { Value, enterpriseId, practiceId, rawData, document, error, requestParam };
                try
                {
                    mif.Invoke(m_Instance, oArgs);
                }
                catch (Exception e1)
                {
                    // When the seven-argument overload is missing and requestParam is empty, the
                    // call is retried against the six-argument overload without requestParam. Otherwise
                    // the failure is rethrown, because retrying would repeat or change the request.
                    if (mif != null || !string.IsNullOrEmpty(requestParam)) //if request param was not empty, then the exception wasn't because the parameter wasn't supported.
                    {
                        // This path covers a real failure inside the found method, or a missing
                        // method when a request parameter was given. In both cases the failure is
                        // passed on unchanged.
                        Logger.Error(m_LogTargetName, "Unable to find Process Message method expecting request parameters value");
                        throw e1;
                    }
                    else
                    {
                        // mif is null here only when the seven-parameter lookup found nothing, so
                        // the Invoke above threw. The six-parameter form is tried instead, with
                        // outputs in the same slots 4 and 5.
                        mif = m_Type.GetMethod("ProcessMessage", new Type[] { m_AppTypeEnum, typeof(string), typeof(string), typeof(string), typeof(string).MakeByRefType(), typeof(string).MakeByRefType() });
                        oArgs = new object[] { Value, enterpriseId, practiceId, rawData, document, error };

                        // The retry runs outside the inner try, so if it fails the outer catch
                        // releases the mutex and rethrows.
                        mif.Invoke(m_Instance, oArgs);
                    }
                }
              
                // An empty output leaves the value initialised at the top of the method, an empty
                // string.
                if (!string.IsNullOrEmpty(oArgs[4].ToString())) //parameter [4] for the RosettaInterfaceAgent is pdd out params
                {
                    document = oArgs[4].ToString();
                }
                if (!string.IsNullOrEmpty(oArgs[5].ToString())) // parameter [5] is the Error out param
                {
                    error = oArgs[5].ToString();
                }
                // Do not log the exception if it's a primary key violation,
                // since it's just a duplicate PHR request.
                if (!string.IsNullOrEmpty(error) && 
                    !error.Contains("GalraNo.Data.SmartDBException: Violation of PRIMARY KEY constraint 'PK_intrf_queue'."))
                {
                    // The raw request data is logged next to the error so the failing request can
                    // be identified.
                    Logger.Error(m_LogTargetName, String.Format("Error occured while generating PHR document: {0}\r\nRequest data: {1}", error, rawData));
                }
                Logger.Trace(m_LogTargetName, "Finished Invoking Method");
            }
            catch (Exception ex)
            {
                 // The mutex is released only when it was acquired above, and then the original
                 // failure is rethrown.
                 if (mutexTimeOut > 1)
                {
                    Logger.Trace(m_LogTargetName, "Releasing the mutex from the catch block \r\nError:" + ex.Message);
                    try
                    {
                        mutex.ReleaseMutex();
                    }
                    catch (Exception ex1)
                    {
                        Logger.Trace(m_LogTargetName, "Problem releasing the mutex from the catch block \r\nError:" + ex1.Message);
                    }
                }
                throw ex;
            }
            if (mutexTimeOut > 1)
            {
                Logger.Trace(m_LogTargetName, "Releasing the mutex, thread id= " + Thread.CurrentThread.ManagedThreadId);
                try
                {
                    mutex.ReleaseMutex();
                }
                catch (Exception ex1)
                {
                    // A release failure in this overload goes through ExceptionHandler and
                    // Logger.Error, while the other overloads only trace it.
                    ExceptionHandler.HandleException(ex1, m_LogTargetName);
                    Logger.Error(m_LogTargetName, "Error releasing the mutex\r\nError:" + ex1.Message);
                }
            }
        }


        /// <summary>
        /// Process Document with no out errors. 
        /// </summary>
        /// <param name="processor"> GaldaRelProxyRosettaInterfaceAgent </param>
        /// <param name="enterpriseId"> string </param>
        /// <param name="practiceId">string </param>
        /// <param name="rawData">string </param>
        /// <param name="document">out string with the resulting document</param>
       public void ProcessMessage(GaldaRelProxyRosettaInterfaceAgent processor, string enterpriseId, string practiceId, string rawData, out string document)
       {
           // document is empty on an early return and whenever the remote call leaves its output
           // empty.
           document = string.Empty;
           if (m_Instance == null)
           {
               Logger.Trace(m_LogTargetName, "Null Instance");
               return;
           }

           // This overload always locks, with the same 3-minute wait as the fire-and-forget
           // overload.
           Mutex mutex = SingleInstanceGuard.GetMutex(m_KeyMutexName);
           if (!mutex.WaitOne(180000))
           {
               throw new TimeoutException("Timed out waiting for the database mutex");
           }
           try
           {
               Logger.Trace(m_LogTargetName, "Enterprise Id " + enterpriseId);
               Logger.Trace(m_LogTargetName, "Practice Id " + practiceId);
               // The five-parameter signature ends with one by-ref string for the document.
               MethodInfo mif = m_Type.GetMethod("ProcessMessage", new Type[] { m_AppTypeEnum, typeof(string), typeof(string), typeof(string), typeof(string).MakeByRefType() });

               if (mif == null)
               {
                   Logger.Trace(m_LogTargetName, "Unable to find Process Messagae Value");
               }

               Object Value = Activator.CreateInstance(m_AppTypeEnum);

               if (Value == null)
                   Logger.Trace(m_LogTargetName, "Enum Value is null");

               Value = System.Enum.Parse(m_AppTypeEnum, processor.ToString());
               Logger.Trace(m_LogTargetName, "Before Invoking Method");
               object[] oArgs = new object[] { Value, enterpriseId, practiceId, rawData, document };
               mif.Invoke(m_Instance, oArgs);
               // GetUpperBound(0) is 4 here, the by-ref document slot that reflection fills in
               // after the call.
               if (!string.IsNullOrEmpty(oArgs[oArgs.GetUpperBound(0)].ToString()))
               {
                   document = oArgs[oArgs.GetUpperBound(0)].ToString();
               }
               Logger.Trace(m_LogTargetName, "Finished Invoking Method");
           }
           catch (Exception ex)
           {
               Logger.Trace(m_LogTargetName, "Releasing the mutex from the catch block \r\nError:" + ex.Message);
               try
               {
                   mutex.ReleaseMutex();
               }
               catch (Exception ex1)
               {
                   Logger.Trace(m_LogTargetName, "Problem releasing the mutex from the catch block \r\nError:" + ex1.Message);
               }
               throw ex;
           }
           Logger.Trace(m_LogTargetName, "Releasing the mutex  ");
           try
           {
               mutex.ReleaseMutex();
           }
           catch (Exception ex1)
           {
               Logger.Trace(m_LogTargetName, "Problem releasing the mutex \r\nError:" + ex1.Message);
           }
       }


        /// <summary>
        /// Runs without the mutex and without the null-instance check. If m_Type was never set,
        /// GetMethod throws, the empty catch leaves mif null, and the method only logs and returns.
        /// </summary>
        public void AddPHRStringOption(string optionName, string optionValue)
        {
            MethodInfo mif = null;
            try
            {
                mif = m_Type.GetMethod("AddPHRStringOption", new Type[] { typeof(string), typeof(string) });
            }
            catch
            {
                
            }

            if (mif == null)
            {
                Logger.Trace(m_LogTargetName, "Unable to find AddPHRStringOption in the DLL");
                return;
            }

            Logger.Trace(m_LogTargetName, "Before Invoking Method");
            object[] oArgs = new object[] {optionName, optionValue};
            mif.Invoke(m_Instance, oArgs);
        }
         
        /// <summary>
        /// Forwards to the fire-and-forget overload, so it waits up to 3 minutes for the mutex.
        /// </summary>
        public void RunIMHDocumentImport(string enterpriseId, string practiceId, string rawData)
        {
            ProcessMessage(GaldaRelProxyRosettaInterfaceAgent.IMHDocumentAgent, enterpriseId, practiceId, rawData);
        }
        
        /// <summary>
        /// Same as the import above but selects the CDA agent by name.
        /// </summary>
        public void RunIMHCDAImport(string enterpriseId, string practiceId, string rawData)
        {
            ProcessMessage(GaldaRelProxyRosettaInterfaceAgent.IMHCDAAgent, enterpriseId, practiceId, rawData);
        }

        /// <summary>
        /// Passes the caller's timeout through, so the default of 1 runs the PHR call without the
        /// mutex.
        /// </summary>
        public void RunPHRImport(string enterpriseId, string practiceId, string rawData, out string document, out string error, int mutexTimeOut = 1, string requestParam = null)
        {
            ProcessMessage(GaldaRelProxyRosettaInterfaceAgent.PHRInterface, enterpriseId, practiceId, rawData, out document , out error , mutexTimeOut, requestParam);
        }

        /// <summary>
        /// Uses the single-output overload, which always locks for up to 3 minutes.
        /// </summary>
        public void RunPHRImport(string enterpriseId, string practiceId, string rawData, out string document)
        {
            ProcessMessage(GaldaRelProxyRosettaInterfaceAgent.PHRInterface, enterpriseId, practiceId, rawData, out document);
        }

        /// <summary>
        /// Generates parial ccd documnets for each patients passed in the input
        /// recordsLimit although passed should be ignored
        /// </summary>
        /// <param name="practicesData">array of Enterprise Id, Practice Id and PatientIS triplets</param>
        /// <param name="recordsLimit">limit on the number of records to be processed</param>
        /// <returns>array of arrays of Enterprise Id, Practice Id, PatientId, effectivedate, and logTimeStamp</returns>
        public string[][] CreatePartialCCDImport(List<string[]> practicesData, long recordsLimit)
        {
            // Returns null, not an empty array, when there is no remote instance.
            if (m_Instance == null)
            {
                Logger.Trace(m_LogTargetName, "Null Instance");
                return null;
            }

            string[][] result = null;

            Mutex lMutex = SingleInstanceGuard.GetMutex(m_KeyMutexName);
            if (!lMutex.WaitOne(180000))
            {
                throw new TimeoutException("Timed out waiting for the database mutex");
            }
            try
            {
                // The remote method takes a jagged array, a record limit, and a by-ref jagged
                // array for its result.
                MethodInfo mif = m_Type.GetMethod("GeneratePartialCCDs", new Type[] {typeof(string[][]), typeof(long), typeof(string[][]).MakeByRefType() });

                if (mif == null)
                {
                    Logger.Trace(m_LogTargetName, "Unable to find GeneratePartialCCDs methid");
                }

                Logger.Trace(m_LogTargetName, "Before Invoking Method");
                // The list is copied into a jagged array. The result slot starts as null and is
                // read back from lArgs[2] after the call.
                object[] lArgs = new object[] { practicesData.ToArray(), recordsLimit , result};
                mif.Invoke(m_Instance, lArgs);
                result = (string[][])lArgs[2];
                Logger.Trace(m_LogTargetName, "Finished Invoking Method");
            }
            catch (Exception ex)
            {
                Logger.Trace(m_LogTargetName, "Releasing the mutex from the catch block \r\nError:" + ex.Message);
                try
                {
                    lMutex.ReleaseMutex();
                }
                catch (Exception ex1)
                {
                    Logger.Trace(m_LogTargetName, "Problem releasing the mutex from the catch block \r\nError:" + ex1.Message);
                }
                throw ex;
            }
            Logger.Trace(m_LogTargetName, "Releasing the mutex  ");
            try
            {
                lMutex.ReleaseMutex();
            }
            catch (Exception ex1)
            {
                Logger.Trace(m_LogTargetName, "Problem releasing the mutex\r\nError:" + ex1.Message);
            }
            return result;
        }

        /// <summary>
        /// Sets the name of the database for the lock.
        /// </summary>
        /// <value>
        /// The name of the database.
        /// </value>
        public string DBName
        {
            // Stores the key and registers a mutex under it. The guard trims and lower-cases keys,
            // so "Db1" and " db1 " share one lock. The guard creates a named system mutex, which
            // is shared with other processes on the machine that use the same name. A null or
            // empty value throws InvalidDataException after the key has already been stored.
            set
            {
                m_KeyMutexName = value;
                SingleInstanceGuard.AddMutex(m_KeyMutexName); 
            }
        }

        /// <summary>
        /// Total memory allocated in the child domain, in MiB. For example, 52428800 bytes gives
        /// 50.0. It returns 0 when monitoring is off, the domain is gone, or the read fails.
        /// </summary>
        public double AllocatedMemorySize
        {
            get
            {
                long size = 0;
                // Reading monitoring counters while monitoring is disabled throws
                // InvalidOperationException, so the counter is read only after this check.
                if (AppDomain.MonitoringIsEnabled == true)
                {
                    try
                    {
                        if (loAppDomain != null)
                        {
                            size = loAppDomain.MonitoringTotalAllocatedMemorySize;
                        }
                    }
                    catch (InvalidOperationException ex1)
                    {
                        Logger.Trace(m_LogTargetName, "Attempt to monitor Rosetta components allocated app domain size when monitoring is not enabled\r\nError:" + ex1.Message);
                    }
                    catch (Exception ex)
                    {
                        Logger.Trace(m_LogTargetName, "Error occured while monitoring Rosetta components allocated app domain size \r\nError:" + ex.Message);
                    }
                }
                return (size / (1024.0 * 1024.0));
            }
        }
       
        /// <summary>
        /// Memory that survived the last full collection in the child domain, converted to MiB the
        /// same way. It is 0 under the same conditions.
        /// </summary>
        public double SurvivedMemorySize
        {
            get
            {
                long size = 0;
                if (AppDomain.MonitoringIsEnabled == true)
                {
                    try
                    {
                        if (loAppDomain != null)
                        {
                            size = loAppDomain.MonitoringSurvivedMemorySize;
                        }
                    }
                    catch (InvalidOperationException ex1)
                    {
                        Logger.Trace(m_LogTargetName, "Attempt to monitor Rosetta components survived  domain memory size when monitoring is not enabled\r\nError:" + ex1.Message);
                    }
                    catch (Exception ex)
                    {
                        Logger.Trace(m_LogTargetName, "Error occured while monitoring Rosetta components survived application domain memory size \r\nError:" + ex.Message);
                    }
                }
                return (size / (1024.0 * 1024.0));
            }
        }

        /// <summary>
        /// Turns on monitoring for every AppDomain in the process. It should be called before the
        /// counters are read. It returns false and logs the reason if the runtime refuses.
        /// </summary>
        public static bool EnableRosettaMonitoring(string logTargetName)
        {
            try
            {
                AppDomain.MonitoringIsEnabled = true;
                return true;
            }
            catch (Exception ex)
            {
                Logger.Trace(logTargetName, "Failed to enabled application domain monitoring. Resources statistics will be disabled.\r\nError:" + ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Returns TimeSpan.MinValue, not zero, when monitoring is off, the domain is gone, or the
        /// read fails. Callers can use this to tell "no data" apart from a real processor time.
        /// </summary>
        public TimeSpan TotalProcessorTime(string logTargetName)
        {
            TimeSpan totalProcessorTMs = TimeSpan.MinValue;
            if (AppDomain.MonitoringIsEnabled == true)
            {
                try
                {
                    if (loAppDomain != null)
                    {
                        totalProcessorTMs = loAppDomain.MonitoringTotalProcessorTime;
                    }
                }
                catch (InvalidOperationException ex1)
                {
                    Logger.Trace(m_LogTargetName, "Attempt to monitor total processing time of Rosetta components is not enabled\r\nError:" + ex1.Message);
                }
                catch (Exception ex)
                {
                    Logger.Trace(m_LogTargetName, "Error occured while monitoring total processing time of Rosetta components \r\nError:" + ex.Message);
                }
            }
            return totalProcessorTMs;
        }
    }
}
