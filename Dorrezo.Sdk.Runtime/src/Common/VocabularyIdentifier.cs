using System;
using Dorrezo.Sdk.Runtime.Services.Vocab;
namespace Dorrezo.Sdk.Common
{
	/// <summary>
	/// Means of uniquely identifying a coded vocabulary.
	/// </summary>
	[Serializable]
	public abstract class VocabularyIdentifier : InstanceIdentifier
	{
		private string _Name;
		
		/// <summary>
		/// Loads the contents of this vocabulary into the specified editor.
		/// </summary>
		/// <param name="editor">An editor instance to load this vocabulary into.</param>
		public abstract void Load(IRepositoryEditor editor);

		protected VocabularyIdentifier()
		{ }

		/// <summary>
		/// With only an extension, the root is set to "unknown".
		/// </summary>
		protected VocabularyIdentifier(string extension) : this("unknown", extension)
		{ }

		protected VocabularyIdentifier(string root, string extension):base(root, extension)
		{
			// The name is fixed from the extension given at construction.
			_Name = extension;
		}
		/// <summary>
		/// Get the name of this vocabulary (its extension).
		/// </summary>
		public virtual string Name
		{
			get { return _Name; }
		}

		public override bool Equals(object obj)
		{
			// Provide implementation to ensure that these comparisons work as a user might expect
			VocabularyIdentifier testObj = obj as VocabularyIdentifier;
			if (testObj == null) return false;

			// Equality rests on the name alone, so two vocabularies with the same extension but
			// different roots are equal.
			return _Name == testObj.Name;
		}

		public override string Root
		{
			get
			{
				return base.Root;
			}
			// Root and Extension can be read but not changed; a set is ignored without error.
			set { }
		}

		public override string Extension
		{
			get
			{
				return base.Extension;
			}
			set { }
		}

		public override int GetHashCode()
		{
			return base.GetHashCode();
		}

	}
}
