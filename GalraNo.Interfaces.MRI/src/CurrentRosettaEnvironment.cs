/*
 * Holds the environment of the running process. It is resolved once, at construction, from a
 * provider and copied into the inherited properties. The static Instance lazily builds a default
 * object that lists installed services and picks the one whose directory matches this assembly's
 * directory. The public constructor accepts another provider, but objects made that way are
 * separate from Instance.
 */
using GalraNo.Interfaces.MRI.Channels;
using GalraNo.Interfaces.MRI.Contracts;
using GalraNo.Interfaces.MRI.Contracts.Channels;
using GalraNo.Interfaces.MRI.Contracts.Hie;
using GalraNo.Interfaces.MRI.Contracts.Services;
using GalraNo.Interfaces.MRI.Hie;
using GalraNo.Interfaces.MRI.Services;
using System;
using System.IO;
using System.Reflection;

namespace GalraNo.Interfaces.MRI
{
    public class CurrentRosettaEnvironment : RosettaEnvironment
    {
        private static CurrentRosettaEnvironment instance;
        private static readonly object padlock = new object();

        public CurrentRosettaEnvironment(IRosettaEnvironmentProvider environmentProvider)
        {
            if (environmentProvider == null)
            {
                throw new ArgumentNullException("RosettaEnvironmentProvider");
            }

            EnvironmentProvider = environmentProvider;
            SetRosettaEnvironment();
        }

        private CurrentRosettaEnvironment()
            : this(new RosettaEnvironmentProvider(new PathRosettaServiceSetProvider(new DefaultWindowsServiceProvider(), Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)),
                new RosettaChannelInfoSetProvider(), new HieGatewayEnvironmentProvider()))
        {
        }

        /// <summary>
        /// Double-checked locking: the outer test skips the lock once the instance exists, and the
        /// inner test stops two threads that both passed the outer test from each building one.
        /// </summary>
        public static RosettaEnvironment Instance
        {
            get
            {
                if (instance == null)
                {
                    lock (padlock)
                    {
                        if (instance == null)
                        {
                            instance = new CurrentRosettaEnvironment();
                        }
                    }
                }
                return instance;
            }
        }

        /// <summary>
        /// Copies the three parts once, so services installed or changed later are not reflected in
        /// this object.
        /// </summary>
        private void SetRosettaEnvironment()
        {
            var environment = EnvironmentProvider.GetRosettaEnvironment();

            this.Services = environment.Services;
            this.Channels = environment.Channels;
            this.HieEnvironment = environment.HieEnvironment;
        }

        private IRosettaEnvironmentProvider EnvironmentProvider { get; set; }
    }
}
