namespace A
{
    /// <summary>
    /// Url Resolver.
    /// </summary>
    internal sealed class DYD : System.Xml.XmlUrlResolver
    {
        #region Internal Delegates

        /// <summary>
        /// Handler that rewrites a relative URI.
        /// </summary>
        /// <param name="relativeUri">The relative URI.</param>
        internal delegate string BYD(string relativeUri);
        /// <summary>
        /// Handler that supplies an entity.
        /// </summary>
        /// <param name="absoluteUri">The absolute URI of the entity.</param>
        /// <param name="role">The role.</param>
        /// <param name="ofObjectToReturn">The type of object to return.</param>
        /// <returns>The entity, or null to use the default.</returns>
        internal delegate object CYD(System.Uri absoluteUri, 
            string role, System.Type ofObjectToReturn);

        #endregion

        #region Events

        /// <summary>
        /// Occurs when a relative URI is resolved.
        /// </summary>
        public event BYD A
        {
            add
            {
                // Lock-free add: retries until no other thread has changed the field between
                // reading it and swapping in the combined delegate.
                BYD handler = this.relativeUriHandler;
                BYD handler2;
                do
                {
                    handler2 = handler;
                    BYD value2 = (BYD)System.Delegate.Combine(handler2, value);
                    handler = System.Threading.Interlocked.CompareExchange<BYD>(
                        ref this.relativeUriHandler, value2, handler2);
                }
                while (handler != handler2);
            }
            remove
            {
                // Same compare-and-swap loop as add, using Delegate.Remove; removing a handler
                // that is absent leaves the field unchanged.
                BYD handler = this.relativeUriHandler;
                BYD handler2;
                do
                {
                    handler2 = handler;
                    BYD value2 = (BYD)System.Delegate.Remove(handler2, value);
                    handler = System.Threading.Interlocked.CompareExchange<BYD>(
                        ref this.relativeUriHandler, value2, handler2);
                }
                while (handler != handler2);
            }
        }

        /// <summary>
        /// Occurs when an entity is loaded.
        /// </summary>
        public event CYD B
        {
            add
            {
                // Same lock-free pattern as the relative URI event.
                CYD handler = this.entityHandler;
                CYD handler2;
                do
                {
                    handler2 = handler;
                    CYD value2 = (CYD)System.Delegate.Combine(handler2, value);
                    handler = System.Threading.Interlocked.CompareExchange<CYD>(
                        ref this.entityHandler, value2, handler2);
                }
                while (handler != handler2);
            }
            remove
            {
                CYD handler = this.entityHandler;
                CYD handler2;
                do
                {
                    handler2 = handler;
                    CYD value2 = (CYD)System.Delegate.Remove(handler2, value);
                    handler = System.Threading.Interlocked.CompareExchange<CYD>(
                        ref this.entityHandler, value2, handler2);
                }
                while (handler != handler2);
            }
        }

        #endregion

        #region Public Methods

        public DYD()
            : base()
        {
        }

        /// <summary>
        /// Maps a URI to an object containing the actual resource.
        /// </summary>
        /// <param name="absoluteUri">The absolute URI.</param>
        /// <param name="role">The role.</param>
        /// <param name="ofObjectToReturn">The type of object to return.</param>
        /// <returns>The entity.</returns>
        public override object GetEntity(System.Uri absoluteUri, 
            string role, System.Type ofObjectToReturn)
        {
            // A multicast handler returns only the last subscriber's result; null falls through to
            // the default resolver.
            if (this.entityHandler != null)
            {
                // The field is read twice, so removing the last handler on another thread between
                // the check and the call can leave it null.
                object value = this.entityHandler(absoluteUri, role, ofObjectToReturn);
                if (value != null)
                {
                    return value;
                }
            }

            return base.GetEntity(absoluteUri, role, ofObjectToReturn);
        }

        /// <summary>
        /// Overrides the <see cref="M:System.Xml.XmlResolver.ResolveUri"/> method.
        /// </summary>
        /// <param name="baseUri">The base URI used to resolve the relative URI.</param>
        /// <param name="relativeUri">The URI to resolve. The URI can be absolute or relative.
        /// If an element does not have an xml:base attribute, <paramref name="baseUri"/> is null or empty. 
        /// If relativeUri is an absolute URI, this parameter is ignored.</param>
        /// <returns>The URI resolved in string format.</returns>
        public override System.Uri ResolveUri(System.Uri baseUri, string relativeUri)
        {
            // Handlers can rewrite the URI before the base resolver combines it with the base URI;
            // with several handlers only the last result is used.
            if (this.relativeUriHandler != null)
            {
                relativeUri = this.relativeUriHandler(relativeUri);
            }

            return base.ResolveUri(baseUri, relativeUri);
        }

        #endregion

        #region Private Fields

        private BYD relativeUriHandler;
        private CYD entityHandler;

        #endregion
    }
}
