using System.Collections.Generic;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.DataAccessLayer
{
    /// <summary>
    /// Interface for documentsource.
    /// </summary>
    public interface IDocumentSourceDao
    {
        /// <summary>
        /// Checks if exists.
        /// </summary>
        /// <param name="oid">The oid.</param>
        /// <param name="documentSourceBo">The document source bo.</param>
        /// <returns></returns>
        bool Exists(string oid, out DocumentSourceBo documentSourceBo);

        /// <summary>
        /// Gets all DocumentSource.
        /// </summary>
        /// <returns></returns>
        IEnumerable<DocumentSourceBo> GetAll();

        /// <summary>
        /// Gets the DocumentSource by id.
        /// </summary>
        /// <param name="id">The id.</param>
        /// <returns></returns>
        DocumentSourceBo GetById(int id);

        /// <summary>
        /// Gets the document source by oid.
        /// </summary>
        /// <param name="oid">The oid.</param>
        /// <returns></returns>
        DocumentSourceBo GetByOid(string oid);

        /// <summary>
        /// Inserts the specified DocumentSource.
        /// </summary>
        /// <param name="source">The source.</param>
        void Insert(DocumentSourceBo source);

        /// <summary>
        /// Updates the specified DocumentSource.
        /// </summary>
        /// <param name="source">The source.</param>
        void Update(DocumentSourceBo source);

        /// <summary>
        /// Deletes the specified id.
        /// </summary>
        /// <param name="id">The id.</param>
        void Delete(int id);
    }
}
