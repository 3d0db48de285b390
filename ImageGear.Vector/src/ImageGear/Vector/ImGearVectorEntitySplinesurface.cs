/************************************************************
 *                                                          *
 * VectorEntitySplinesurface.cs:                            *
 *                                                          *
 * ImGearVectorEntitySplinesurface class implementation     *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    /// <summary>
    /// This class defines spline surface entity (SplineSurface).
    /// </summary>
    public abstract class ImGearVectorEntitySplinesurface : ImGearVectorEntity {
        /// <summary>
        /// Initializes surface by matrix dimension and degree
        /// </summary>
        /// <param name="dimensionM">Dimension M</param>
        /// <param name="dimensionN">Dimension N</param>
        /// <param name="degreeM">Degree M</param>
        /// <param name="degreeN">Degree N</param>
        public abstract void Init(int dimensionM, int dimensionN, int degreeM, int degreeN);

        /// <summary>
        /// Surface M dimension property
        /// </summary>
        public abstract int MDimension { get; }
        /// <summary>
        /// Surface N dimension property
        /// </summary>
        public abstract int NDimension { get; }
        /// <summary>
        /// Surface M degree property
        /// </summary>
        public abstract int MDegree { get; }
        /// <summary>
        /// Surface N degree property
        /// </summary>
        public abstract int NDegree { get; }

        /// <summary>
        /// Step property
        /// </summary>
        public abstract float MStep { get; set; }
        /// <summary>
        /// Step property
        /// </summary>
        public abstract float NStep { get; set; }
        /// <summary>
        /// Flags property
        /// </summary>
        public abstract int Flags { get; set; }

        /// <summary>
        /// Gets vertex cont by specified index N
        /// </summary>
        /// <param name="indexN">Index N</param>
        /// <returns>Vertex cont</returns>
        [Obsolete("GetVertexCont method will be removed from the public API in a future release. See descriptions of derived classes for replacement API.")]
        public abstract ImGearVectorVertexCont GetVertexCont(int indexN);

        // Disables public constructing of instance
        internal ImGearVectorEntitySplinesurface(IntPtr h): base(h) {}
    }
}
