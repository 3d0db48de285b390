namespace Dorrezo.Sdk.SureScripts.Data
{
    using System;
    using Dorrezo.Sdk.Common;

    /// <summary>
    /// <para>Provides information about a SureScriptsXml type.</para>
    /// </summary>
    [System.SerializableAttribute()]
    public abstract class SureScriptsAbstractMetaDataProvider : IMetaDataProvider
    {
        /// <summary>
        /// <para>Loads metadata resources using the <see cref="IRepositoryEditor"/> service of the IPF Runtime.</para>
        /// </summary>
        /// <param name="editor"><see cref="IRepositoryEditor"/> service.</param>
        public abstract void Load(IRepositoryEditor editor);

        /// <summary>
        /// <para>InstanceIdentifier provider</para>
        /// </summary>
        public virtual InstanceIdentifier Identifier
        {
            // The base provider has no identity: reads return null and writes are discarded.
            // Subclasses override both to keep a value.
            get
            {
                return null;
            }
            set
            {
            }
        }

        /// <summary>
        /// <para>VocabularyIdentifier provider</para>
        /// </summary>
        public virtual VocabularyIdentifier VocabularyIdentifier
        {
            // Null unless a subclass overrides it.
            get
            {
                return null;
            }
        }
    }
}
