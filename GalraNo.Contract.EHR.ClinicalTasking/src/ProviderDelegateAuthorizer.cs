using GalraNo.EMR.Contracts;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulates the delegate authorization of a provider, including PAQ settings in addition to the base authorization seen in <see cref="UserDelegateAuthorizer"/>
    /// </summary>
    public class ProviderDelegateAuthorizer : UserDelegateAuthorizer
    {
        /// <summary>
        /// Gets or sets the provider auth.
        /// </summary>
        /// <value>
        /// The provider auth.
        /// </value>
        public ProviderContract ProviderAuth { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [paq use always].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [paq use always]; otherwise, <c>false</c>.
        /// </value>
        public bool PAQUseAlways { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [display in paq].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [display in paq]; otherwise, <c>false</c>.
        /// </value>
        public bool DisplayInPAQ { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [display in workflow].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [display in workflow]; otherwise, <c>false</c>.
        /// </value>
        public bool DisplayInWorkflow { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [documents allowed].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [documents allowed]; otherwise, <c>false</c>.
        /// </value>
        public bool DocumentsAllowed { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [images allowed].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [images allowed]; otherwise, <c>false</c>.
        /// </value>
        public bool ImagesAllowed { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [notes allowed].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [notes allowed]; otherwise, <c>false</c>.
        /// </value>
        public bool NotesAllowed { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [ics images allowed].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [ics images allowed]; otherwise, <c>false</c>.
        /// </value>
        public bool ICSImagesAllowed { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [orders allowed].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [orders allowed]; otherwise, <c>false</c>.
        /// </value>
        public bool OrdersAllowed { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [reports allowed].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [reports allowed]; otherwise, <c>false</c>.
        /// </value>
        public bool ReportsAllowed { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [hie documents allowed].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [hie documents allowed]; otherwise, <c>false</c>.
        /// </value>
        public bool HIEDocumentsAllowed { get; set; }
    }
}
