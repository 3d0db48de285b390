/*
 * Holds a MemoryStream in a serializable struct with a type converter attached, and exposes it
 * through a settable Stream property. A default instance holds a null stream.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Windows.Markup;
using System.Windows.Media.Effects;

namespace SharpVectors.Runtime
{
    #region EmbeddedBitmapData

    /// <summary>
    /// Copying this struct copies only the stream reference, so all copies share one MemoryStream.
    /// </summary>
    [TypeConverter(typeof(global::A.EmbeddedTypeConverter))]
    [Serializable]
    internal struct EmbeddedBitmapData
    {
        #region Private Fields

        private MemoryStream _stream;

        #endregion

        #region Constructors and Destructor

        /// <summary>
        /// The stream reference is stored as given; null is accepted and no data is copied.
        /// </summary>
        public EmbeddedBitmapData(MemoryStream stream)
        {
            _stream = stream;
        }

        #endregion

        #region Public Properties

        public MemoryStream Stream
        {
            get
            {
                return _stream;
            }
            // Because this is a struct, setting Stream on a copy leaves the original's reference
            // unchanged.
            set
            {
                _stream = value;
            }
        }

        #endregion
    }

    #endregion
}
