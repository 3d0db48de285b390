namespace Dorrezo.Sdk.SureScripts.Data
{
    using System;
    using Dorrezo.Sdk.Common;

    /// <summary>
    /// <para>Used to load the codeset metadata.</para>
    /// </summary>
    [System.SerializableAttribute()]
    public class SureScriptsCodeIdentifier : VocabularyIdentifier
    {
        /// <summary>
        /// Initializes a new instance of the SureScriptsCodeIdentifier class.
        /// </summary>
        /// <param name="extension">Code or code system extension.</param>
        public SureScriptsCodeIdentifier(string extension)
            : base(extension)
        {
        }

        /// <summary>
        /// Initializes a new instance of the SureScriptsCodeIdentifier class.
        /// </summary>
        /// <param name="root">Code or code system root.</param>
        /// <param name="extension">Code or code system extension.</param>
        public SureScriptsCodeIdentifier(string root, string extension)
            : base(root, extension)
        {
        }

        /// <summary>
        /// Loads metadata resources using the <see cref="IRepositoryEditor"/> service.
        /// </summary>
        /// <param name="editor">The <see cref="IRepositoryEditor"/> service.</param>
        public override void Load(IRepositoryEditor editor)
        {
            // Every code identifier loads the same code list resource no matter which root or
            // extension it carries.
            editor.AddRepositoryResource(global::Dorrezo.Sdk.SureScripts.Data.SureScriptsCR.surescripts_codes);
        }
    }
}
