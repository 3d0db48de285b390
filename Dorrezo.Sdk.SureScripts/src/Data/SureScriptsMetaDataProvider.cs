namespace Dorrezo.Sdk.SureScripts.Data
{
    using System;
    using Dorrezo.Sdk.Common;

    /// <summary>
    /// <para>Provides information about a SureScriptsXml type.</para>
    /// </summary>
    [System.SerializableAttribute()]
    public class SureScriptsMetaDataProvider : SureScriptsAbstractMetaDataProvider
    {
        /// <summary>
        /// Initializes a new instance of the SureScriptsMetaDataProvider class.
        /// </summary>
        public SureScriptsMetaDataProvider()
        {
        }

        /// <summary>
        /// InstanceIdentifier used to look up repository metadata.
        /// </summary>
        private InstanceIdentifier _Identifier;

        /// <summary>
        /// Gets or sets the identifier of the metadata item.
        /// </summary>
        public override InstanceIdentifier Identifier
        {
            get
            {
                // Null until a data graph root's MetaDataProvider getter assigns it.
                return this._Identifier;
            }
            set
            {
                this._Identifier = value;
            }
        }

        /// <summary>
        /// VocabularyIdentifier used to look up repository metadata.
        /// </summary>
        private VocabularyIdentifier _VocabularyIdentifier = new SureScriptsCodeIdentifier("ssc", string.Empty);

        /// <summary>
        /// Gets the vocabulary identifier of the metadata item.
        /// </summary>
        public override VocabularyIdentifier VocabularyIdentifier
        {
            get
            {
                return this._VocabularyIdentifier;
            }
        }

        /// <summary>
        /// Loads metadata resources using the <see cref="IRepositoryEditor"/> service.
        /// </summary>
        /// <param name="editor">The <see cref="IRepositoryEditor"/> service.</param>
        public override void Load(IRepositoryEditor editor)
        {
            // Registers the whole metadata XML with the repository editor; a null resource string
            // is passed through unchecked.
            editor.AddRepositoryResource(global::Dorrezo.Sdk.SureScripts.Data.SureScriptsCR.metadata);
        }
    }
}
