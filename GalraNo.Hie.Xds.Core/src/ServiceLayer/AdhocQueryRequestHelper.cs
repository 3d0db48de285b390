namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.ExternalServiceTypes.EbXml;

	using GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions;

    /// <summary>
    /// Provides helper method relating to <see cref="AdhocQueryType"/>
    /// </summary>
    public sealed class AdhocQueryRequestHelper
    {
        /// <summary>
        /// Gets parameter values represented as valuelist.
        /// </summary>
        /// <param name="adhocQuery">The <see cref="AdhocQueryType"/> object consisting a list of slots any of which matches <paramref name="parameter"/> value or <code>null</code> when not found.</param>
        /// <param name="parameter">The valuelist parameter.</param>
        /// <param name="shouldTrimNamespace">When <code>true</code>, trims query parameter namespaces (':' included)</param>
        /// <returns>Returns a non-<code>null</code> value when valuelist parameter is provided; Otherwise returns an empty list.</returns>
        public static List<string> GetParameterValues(AdhocQueryType adhocQuery, XdsDocumentEntryParameterName parameter, bool shouldTrimNamespace = false)
        {
            // gets the valuelist values 
            var parameterValues = new List<string>();
            if (adhocQuery != null && adhocQuery.Slot != null)
            {
                var values = adhocQuery.Slot.GetValueListValues(parameter);
                if (true != values.IsNullOrEmpty())
                {
                    // Each raw slot value may hold a parenthesised, comma separated list, so one
                    // slot can expand into several entries.
                    parameterValues = AdhocQueryRequestHelper.ParseQueryParameter(values);
                }
            }


            // parse the query parameter values
            if (!parameterValues.IsNullOrEmpty())
            {
                // The list is parsed a second time; values already split and unquoted pass through
                // unchanged, but a value that still carries brackets or quotes after the first
                // pass is stripped again.
                parameterValues = AdhocQueryRequestHelper.ParseQueryParameter(parameterValues);
            }

            if (shouldTrimNamespace)
            {
                // Keeps only the text after the last colon, so "urn:uuid:abc" becomes "abc"; a
                // value without a colon is returned whole.
                parameterValues = parameterValues.Select(AdhocQueryRequestHelper.TrimNamespace).ToList();
            }

            // Never null: an absent query, absent slots or an empty value list all give an empty
            // list.
            return parameterValues;

        }

        /// <summary>
        /// Gets parameter string value represented as valuelist.
        /// </summary>
        /// <param name="adhocQuery">The <see cref="AdhocQueryType"/> object consisting a list of slots any of which matches <paramref name="parameter"/> value or <code>null</code> when not found.</param>
        /// <param name="parameter">The valuelist parameter.</param>
        /// <param name="valueListValueIndex">The valuelist value index.</param>
        /// <returns>Returns a non-<code>null</code> value when valuelist parameter is provided; Otherwise returns an empty string.</returns>
        /// <exception cref="XdsException">when valuelist is invalid</exception>
        public static string GetParameterValue(AdhocQueryType adhocQuery, XdsDocumentEntryParameterName parameter, uint valueListValueIndex)
        {
            var value = string.Empty;

            if (adhocQuery != null && adhocQuery.Slot != null)
            {
                // Reads one entry of the value list by index; an absent entry leaves the result as
                // an empty string.
                var slotValue = adhocQuery.Slot.GetValueListValue(parameter, valueListValueIndex);

                if (true != slotValue.IsNullOrEmpty())
                {
                    // Only surrounding single quotes are removed; brackets and commas are kept, so
                    // a list value comes back as one string.
                    value = AdhocQueryRequestHelper.RemoveQuotes(slotValue);
                }
            }

            return value;
        }

        /// <summary>
        /// Gets parameter values represented as valuelist.
        /// </summary>
        /// <param name="adhocQuery">The <see cref="AdhocQueryType" /> object consisting a list of slots any of which matches <paramref name="parameter" /> value or <code>null</code> when not found.</param>
        /// <param name="parameter">The valuelist parameter.</param>
        /// <param name="shouldTrimNamespace">When <code>true</code>, trims query parameter namespaces (':' included).</param>
        /// <returns>
        /// Returns a non-<code>null</code> value when valuelist parameter is provided; Otherwise returns an empty list.
        /// </returns>
        public static List<string> GetParameterValues(AdhocQueryType adhocQuery, XdsSubmissionSetParameterName parameter, bool shouldTrimNamespace = false)
        {
            // gets the valuelist values 
            var parameterValues = new List<string>();
            if (adhocQuery != null && adhocQuery.Slot != null)
            {
                var values = adhocQuery.Slot.GetValueListValues(parameter);
                if (true != values.IsNullOrEmpty())
                {
                    // Same expansion as the document entry overload: one slot value may yield
                    // several entries.
                    parameterValues = AdhocQueryRequestHelper.ParseQueryParameter(values);
                }
            }


            // parse the query parameter values
            if (!parameterValues.IsNullOrEmpty())
            {
                // Second parse pass, kept in step with the other list overloads.
                parameterValues = AdhocQueryRequestHelper.ParseQueryParameter(parameterValues);
            }

            if (shouldTrimNamespace)
            {
                parameterValues = parameterValues.Select(AdhocQueryRequestHelper.TrimNamespace).ToList();
            }

            return parameterValues;
        }

        /// <summary>
        /// Gets parameter string value represented as valuelist.
        /// </summary>
        /// <param name="adhocQuery">The <see cref="AdhocQueryType" /> object consisting a list of slots any of which matches <paramref name="parameter" /> value or <code>null</code> when not found.</param>
        /// <param name="parameter">The valuelist parameter.</param>
        /// <param name="valueListValueIndex">The valuelist value index.</param>
        /// <returns>
        /// Returns a non-<code>null</code> value when valuelist parameter is provided; Otherwise returns an empty string.
        /// </returns>
        /// <exception cref="XdsException">when valuelist is invalid</exception>
        public static string GetParameterValue(AdhocQueryType adhocQuery, XdsSubmissionSetParameterName parameter, uint valueListValueIndex)
        {
            var value = string.Empty;

            if (adhocQuery != null && adhocQuery.Slot != null)
            {
                // An absent slot or index yields an empty string rather than null.
                var slotValue = adhocQuery.Slot.GetValueListValue(parameter, valueListValueIndex);

                if (true != slotValue.IsNullOrEmpty())
                {
                    value = AdhocQueryRequestHelper.RemoveQuotes(slotValue);
                }
            }

            return value;
        }

        /// <summary>
        /// Gets parameter values represented as valuelist.
        /// </summary>
        /// <param name="adhocQuery">The <see cref="AdhocQueryType" /> object consisting a list of slots any of which matches <paramref name="parameter" /> value or <code>null</code> when not found.</param>
        /// <param name="parameter">The valuelist parameter.</param>
        /// <param name="shouldTrimNamespace">When <code>true</code>, trims query parameter namespaces (':' included).</param>
        /// <returns>
        /// Returns a non-<code>null</code> value when valuelist parameter is provided; Otherwise returns an empty list.
        /// </returns>
        public static List<string> GetParameterValues(AdhocQueryType adhocQuery, XdsFolderParameterName parameter, bool shouldTrimNamespace = false)
        {
            // gets the valuelist values 
            var parameterValues = new List<string>();
            if (adhocQuery != null && adhocQuery.Slot != null)
            {
                var values = adhocQuery.Slot.GetValueListValues(parameter);
                if (true != values.IsNullOrEmpty())
                {
                    // Same expansion as the document entry overload: one slot value may yield
                    // several entries.
                    parameterValues = AdhocQueryRequestHelper.ParseQueryParameter(values);
                }
            }


            // parse the query parameter values
            if (!parameterValues.IsNullOrEmpty())
            {
                // Second parse pass, kept in step with the other list overloads.
                parameterValues = AdhocQueryRequestHelper.ParseQueryParameter(parameterValues);
            }

            if (shouldTrimNamespace)
            {
                parameterValues = parameterValues.Select(AdhocQueryRequestHelper.TrimNamespace).ToList();
            }

            return parameterValues;
        }

        /// <summary>
        /// Gets parameter string value represented as valuelist.
        /// </summary>
        /// <param name="adhocQuery">The <see cref="AdhocQueryType" /> object consisting a list of slots any of which matches <paramref name="parameter" /> value or <code>null</code> when not found.</param>
        /// <param name="parameter">The valuelist parameter.</param>
        /// <param name="valueListValueIndex">The valuelist value index.</param>
        /// <returns>
        /// Returns a non-<code>null</code> value when valuelist parameter is provided; Otherwise returns an empty string.
        /// </returns>
        /// <exception cref="XdsException">when valuelist is invalid</exception>
        public static string GetParameterValue(AdhocQueryType adhocQuery, XdsFolderParameterName parameter, uint valueListValueIndex)
        {
            var value = string.Empty;

            if (adhocQuery != null && adhocQuery.Slot != null)
            {
                // An absent slot or index yields an empty string rather than null.
                var slotValue = adhocQuery.Slot.GetValueListValue(parameter, valueListValueIndex);

                if (true != slotValue.IsNullOrEmpty())
                {
                    value = AdhocQueryRequestHelper.RemoveQuotes(slotValue);
                }
            }

            return value;
        }

        /// <summary>
        /// Gets parameter values represented as valuelist.
        /// </summary>
        /// <param name="adhocQuery">The <see cref="AdhocQueryType" /> object consisting a list of slots any of which matches <paramref name="parameter" /> value or <code>null</code> when not found.</param>
        /// <param name="parameter">The valuelist parameter.</param>
        /// <param name="shouldTrimNamespace">When <code>true</code>, trims query parameter namespaces (':' included).</param>
        /// <returns>
        /// Returns a non-<code>null</code> value when valuelist parameter is provided; Otherwise returns an empty list.
        /// </returns>
        public static List<string> GetParameterValues(AdhocQueryType adhocQuery, XdsGenericParameterName parameter, bool shouldTrimNamespace = false)
        {
            // gets the valuelist values 
            var parameterValues = new List<string>();
            if (adhocQuery != null && adhocQuery.Slot != null)
            {
                var values = adhocQuery.Slot.GetValueListValues(parameter);
                if (true != values.IsNullOrEmpty())
                {
                    // Same expansion as the document entry overload: one slot value may yield
                    // several entries.
                    parameterValues = AdhocQueryRequestHelper.ParseQueryParameter(values);
                }
            }


            // parse the query parameter values
            if (!parameterValues.IsNullOrEmpty())
            {
                // Second parse pass, kept in step with the other list overloads.
                parameterValues = AdhocQueryRequestHelper.ParseQueryParameter(parameterValues);
            }

            if (shouldTrimNamespace)
            {
                parameterValues = parameterValues.Select(AdhocQueryRequestHelper.TrimNamespace).ToList();
            }

            return parameterValues;
        }

        /// <summary>
        /// Gets parameter string value represented as valuelist.
        /// </summary>
        /// <param name="adhocQuery">The <see cref="AdhocQueryType" /> object consisting a list of slots any of which matches <paramref name="parameter" /> value or <code>null</code> when not found.</param>
        /// <param name="parameter">The valuelist parameter.</param>
        /// <param name="valueListValueIndex">The valuelist value index.</param>
        /// <returns>
        /// Returns a non-<code>null</code> value when valuelist parameter is provided; Otherwise returns an empty string.
        /// </returns>
        /// <exception cref="XdsException">when valuelist is invalid</exception>
        public static string GetParameterValue(AdhocQueryType adhocQuery, XdsGenericParameterName parameter, uint valueListValueIndex)
        {
            var value = string.Empty;

            if (adhocQuery != null && adhocQuery.Slot != null)
            {
                // An absent slot or index yields an empty string rather than null.
                var slotValue = adhocQuery.Slot.GetValueListValue(parameter, valueListValueIndex);

                if (true != slotValue.IsNullOrEmpty())
                {
                    value = AdhocQueryRequestHelper.RemoveQuotes(slotValue);
                }
            }

            return value;
        }

        /// <summary>
        /// Gets the parameter value.
        /// </summary>
        /// <param name="adhocQuery">The adhoc query.</param>
        /// <param name="parameter">The parameter.</param>
        /// <returns>DateTime?.</returns>
        public static DateTime? GetParameterValue(AdhocQueryType adhocQuery, dynamic parameter)
        {
            // The dynamic parameter makes the overload choice happen at run time by its enum type,
            // and only the first list entry is read.
            var inputString = AdhocQueryRequestHelper.GetParameterValue(adhocQuery, parameter, 0);
            // An empty string becomes null, so a missing date parameter means no bound rather than
            // an error.
            return AdhocQueryRequestHelper.ToDateTime(inputString);
        }

        /// <summary>
        /// Gets the document entry unique identifier.
        /// </summary>
        /// <param name="adhocQuery">The adhoc query.</param>
        /// <returns>List&lt;System.String&gt;.</returns>
        public static List<string> GetDocumentEntryUniqueId(AdhocQueryType adhocQuery)
        {
            return AdhocQueryRequestHelper.GetParameterValues(adhocQuery, XdsDocumentEntryParameterName.DocumentUniqueId);
        }

		/// <summary>
		/// Gets the document entry identifier.
		/// </summary>
		/// <param name="adhocQuery">The adhoc query.</param>
		/// <returns>List&lt;System.String&gt;.</returns>
		public static List<string> GetDocumentEntryUuid(AdhocQueryType adhocQuery)
		{
			return AdhocQueryRequestHelper.GetParameterValues(adhocQuery, XdsDocumentEntryParameterName.DocumentUuid);
		}


	    /// <summary>
	    /// Gets the metadata level.
	    /// </summary>
	    /// <param name="adhocQuery">The adhoc query.</param>
	    /// <returns>Nullable&lt;System.Int32&gt;.</returns>
	    /// <exception cref="XdsException">when metadata level is not an integer</exception>
	    public static int? GetMetadataLevel(AdhocQueryType adhocQuery)
		{

		    int? level = null;
		    // The query itself is not checked for null here, unlike the other getters, so callers
		    // must pass a non-null query.
		    if (adhocQuery.Slot != null)
		    {
			    var levelString = adhocQuery.Slot.GetValueListValue(XdsDocumentEntryParameterName.MetadataLevel, valueListValueIndex: 0);

				if (true != levelString.IsNullOrEmpty())
				{
				    int levelValue;
				    // Any non-integer text is rejected; no range check is made, so zero or
				    // negative levels pass through.
				    if (!int.TryParse(levelString, out levelValue))
				    {
				        throw new XdsException(string.Format("MetadataLevel parameter is invalid. Expected : A number. Found : ('{0}')", levelString));
				    }

					level = levelValue;
				}
		    }

			return level;
		}

        /// <summary>
        /// Gets the document entry types.
        /// </summary>
        /// <param name="adhocQuery">The adhoc query.</param>
        /// <returns>List&lt;System.String&gt;.</returns>
        /// <exception cref="XdsException">
        /// when type is not supported
        /// </exception>
        public static List<string> GetDocumentEntryTypes(AdhocQueryType adhocQuery)
        {
            var types = AdhocQueryRequestHelper.GetParameterValues(adhocQuery, XdsDocumentEntryParameterName.Type);

            // A missing or empty type list is answered with one default type instead of an empty
            // result.
            if (types.IsNullOrEmpty())
            {
                // if not found, assume stable documents
                return new List<string> { "urn:uuid:7edca82f-054d-47f2-a032-9b2a5b5186c1" };
            }

            // Every requested type must be one of the two accepted identifiers; a single other
            // value rejects the whole request.
            if (types.Any(t => t != "urn:uuid:34268e47-fdf5-41a6-ba33-82133c465248" && t != "urn:uuid:7edca82f-054d-47f2-a032-9b2a5b5186c1"))
            {
                throw new XdsException(string.Format("Document entry type is not supported. Support document (Type : '{0}' or '{1}').", "urn:uuid:34268e47-fdf5-41a6-ba33-82133c465248", "urn:uuid:7edca82f-054d-47f2-a032-9b2a5b5186c1"));
            }

            // Duplicates and order are kept as supplied.
            return types;
        }

        /// <summary>
        /// Parses the query parameter. i.e. ('abc', 'def') -> List&lt;"abc", "def"&gt;.
        /// </summary>
        /// <param name="inputs">The inputs.</param>
        /// <returns>List&lt;System.String&gt;.</returns>
        public static List<string> ParseQueryParameter(List<string> inputs)
        {
            // Results from all inputs are concatenated in input order.
            var outputList = new List<string>();

            foreach (var input in inputs)
            {
                outputList.AddRange(AdhocQueryRequestHelper.ParseQueryParameter(input));
            }

            return outputList;
        }

        /// <summary>
        /// Parses the query parameter. i.e. ('abc', 'def') -> List&lt;"abc", "def"&gt;.
        /// </summary>
        /// <param name="input">The input.</param>
        /// <returns>List&lt;System.String&gt;.</returns>
        public static List<string> ParseQueryParameter(string input)
        {
            // Brackets, quotes, spaces and newlines are stripped only at the ends, so "('abc',
            // 'def')" becomes "abc', 'def" before splitting.
            var inputString = input.Trim('(', ')', '\'', ' ', '\n');
            // Splitting on commas gives "abc'" and " 'def"; the space before the second quote is
            // not trimmed, so it keeps the leading space and its quote.
            var inputParams = inputString.Split(',');

            // Quotes are trimmed per piece, so "abc'" becomes "abc"; an empty input yields a list
            // with one empty string.
            return inputParams.Select(AdhocQueryRequestHelper.RemoveQuotes).ToList();

        }

        /// <summary>
        /// Trims the namespace.
        /// </summary>
        /// <param name="queryParameter">The query parameter.</param>
        /// <returns>System.String.</returns>
        public static string TrimNamespace(string queryParameter)
        {
            // When no colon is present LastIndexOf returns -1, so the whole string is kept.
            return queryParameter.Substring(queryParameter.LastIndexOf(':') + 1);
        }

        /// <summary>
        /// Removes the quotes.
        /// </summary>
        /// <param name="theString">The string.</param>
        /// <returns>System.String.</returns>
        public static string RemoveQuotes(string theString)
        {
            // Only single quotes at either end are removed; inner quotes and whitespace stay.
            return theString.Trim('\'');
        }

        /// <summary>
        /// Converts the string to date time.
        /// </summary>
        /// <param name="input">The input parameter to convert.</param>
        /// <returns>Nullable&lt;DateTime&gt;.</returns>
        private static DateTime? ToDateTime(string input)
        {
            DateTime? outputDateTime = null;
            // Null and empty input both give null instead of failing.
            if (true != input.IsNullOrEmpty())
            {
				// format := yyyyMMddHHmmss where mid HHmmss are optional
                outputDateTime = input.ParseToDateOrNull(
									"yyyyMMddHHmmss",
									"yyyyMMddHHmm",
									"yyyyMMddHH",
									"yyyyMMdd",
									"yyyyMM",
									"yyyy");
            }

            // Null when the input is empty or, judging by the call's name, when no listed format
            // matches.
            return outputDateTime;
        }
    }
}
