using System;

using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.Runtime.Services.Internal
{
	/// <summary>
	/// This service gives access to the vocabulary repository abstraction.
	/// </summary>
	class CodeResolverService : ICodeResolverService, IInitializable
	{
		/// <summary>
		/// Obtained from the context in Init; every resolve call dereferences it, so Init must run
		/// before any resolve.
		/// </summary>
		private IRepositoryService _RepositoryService;
		private string _VocabularyContext;
		private bool _InitiallyLoaded = false;

		#region Private Methods

		private CodeRepository ResolveCodeRepository(CodedValue codedValue)
		{
			// This check dereferences codedValue before any null test, so callers must reject a
			// null coded value first.
			if (codedValue.Identifier == null)
			{
				
				throw new InternalException(SR.CodeResolverService_VocabularyIdentifierNullException, 
										 RuntimeErrorCode.CorVocabularyIdentifierIsNull);
			}

			CodeRepository codeRepository = null;

			// The flag is per service instance, not per vocabulary root: only the first coded
			// value ever resolved is loaded and cached here, later roots rely on the repository
			// service already holding them.
			if (codedValue != null && codedValue.Identifier != null && _InitiallyLoaded == false)
			{
				codeRepository = new CodeRepository();

				codedValue.Identifier.Load(codeRepository);

				//Cache this vocabulary
				_RepositoryService.Update(RepositoryType.Vocabulary,
										  codedValue.Identifier.Root,
										  codeRepository);

				_InitiallyLoaded = true;
			}

			// Always reads back through the repository service, even right after the update, so
			// callers get whatever that service holds as latest for the root, or null when the
			// cast fails.
			codeRepository = _RepositoryService.LoadLatest(RepositoryType.Vocabulary,
														   codedValue.Identifier.Root) as CodeRepository;
			return codeRepository;
		}

		#endregion

		
		public CodeVocabulary ResolveVocabulary(CodedValue cv)
		{
			if (cv == null)
			{
				throw new ArgumentNullException("cv");
			}

			// May return null; the vocabulary is then null rather than an exception.
			CodeRepository codeRepository = ResolveCodeRepository(cv);

			CodeVocabulary codeVocabulary = null;

			if (codeRepository != null)
			{
				codeVocabulary = new CodeVocabulary(cv.Identifier, codeRepository, _VocabularyContext);
			}

		    return codeVocabulary;
		}

		
		public DisplayName ResolveDisplayName(CodedValue cv, string locale)
		{
			if (cv == null)
			{
				throw new ArgumentNullException("cv");
			}

			if (locale == null)
			{
				throw new ArgumentNullException("locale");
			}

			CodeRepository codeRepository = ResolveCodeRepository(cv);

			if (codeRepository == null)
			{
				return null;
			}

			return codeRepository.GetDisplayName(cv, locale);
		}

		
		public CodeSystem GetDefaultCodeSystem(CodedValue cv)
		{
			if (cv == null)
			{
				throw new System.ArgumentNullException("cv");
			}

			if (cv.Identifier == null)
			{
				throw new InternalException(SR.Core_CodeResolverService_CorVocabularyIdentifierIsNull,
											RuntimeErrorCode.CorVocabularyIdentifierIsNull);
			}

			CodeRepository codeRepository = ResolveCodeRepository(cv);

			if (codeRepository == null)
			{
				return null;
			}

			return codeRepository.GetDefaultCodeSystem(cv.Identifier, _VocabularyContext);
		}


		/// <summary>
		/// Initializes the service.
		/// </summary>
		/// <param name="context"></param>
		public void Init(ILscContext context)
		{
			if (context == null)
			{
				throw new System.ArgumentNullException("context");
			}

			CodeResolverServiceQualifier myQualifier = context.ServiceQualifier as CodeResolverServiceQualifier;

			if (myQualifier != null)
			{
				// Stays null when the context carries no qualifier of this type; that null is then
				// passed into every vocabulary and code system lookup.
				_VocabularyContext = myQualifier.VocabularyContext;
			}

			// The cast yields null if the context returns another type; resolving then fails on
			// first use.
			_RepositoryService = context.GetService(new RepositoryServiceQualifier()) as IRepositoryService;
		}


		/// <summary>
		/// This gets the name of the vocabulary context for instances of this code resolver.
		/// </summary>
		public string VocabularyContext
		{
			get { return _VocabularyContext; }
		}
	}
}
