namespace GalraNo.Hie.Discrete.Parsing
{
    /// <summary>
    /// An object to hold all relevant data about an XPath query as a xml document
    /// </summary>
    internal class QueryContainer
    {
        /// <summary>
        /// Stores values as given; no check is made that the minimum is not above the maximum.
        /// </summary>
        internal QueryContainer(string nameSpacePrefix, string nameSpaceUri, string xPathQuery, int expectedNumberOfResultsMin, int expectedNumberOfResultsMax)
        {
            XPathQuery = xPathQuery;
            ExpectedNumberOfResultsMin = expectedNumberOfResultsMin;
            ExpectedNumberOfResultsMax = expectedNumberOfResultsMax;
            NameSpacePrefix = nameSpacePrefix;
            NameSpaceUri = nameSpaceUri;
        }

        /// <summary>
        /// Gets or sets the x path query.
        /// </summary>
        /// <value>The x path query.</value>
        internal string XPathQuery { get; set; }

        /// <summary>
        /// Gets or sets the minimum expected number of results.
        /// </summary>
        /// <value>The minimum expected number of results.</value>
        internal int ExpectedNumberOfResultsMin { get; set; }

        /// <summary>
        /// Gets or sets the maximum expected number of results.
        /// </summary>
        /// <value>The maximum expected number of results.</value>
        internal int ExpectedNumberOfResultsMax { get; set; }

        /// <summary>
        /// Gets or sets the name space prefix.Used in Query for retrieving values from diff node within the query
        /// </summary>
        /// <value>The name space prefix.</value>
        internal string NameSpacePrefix { get; set; }

        /// <summary>
        /// Gets or sets the name space URI.
        /// </summary>
        /// <value>The name space URI.</value>
        internal string NameSpaceUri { get; set; }
    }
}
