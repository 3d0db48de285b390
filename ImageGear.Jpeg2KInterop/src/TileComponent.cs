using System;
using System.Runtime.InteropServices;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Jpeg2KInterop
{
    /*****************************************************************************/
    /// <summary>
    /// This class is a thin wrapper around the native Kakadu class kdu_tile_comp,
    /// used to reference the underlying tile-component object.
    /// </summary>
    /*****************************************************************************/
    internal class TileComponent : NativeObjectBase
    {
        /////////////////////////////////////////////////////////////////////////////
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "CreateKduTileComp")]
        static private extern IntPtr fnCreateKduTileComp(IntPtr State);
        /// <summary>
        /// Each managed tile-component owns its own native handle, created from the state pointer
        /// and freed here.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "DeleteKduTileComp")]
        static private extern void fnDeleteKduTileComp(IntPtr pNativeObject);
        /// <summary>
        /// The entry points are native member functions called with ThisCall, so NativeObject is
        /// passed as the instance pointer.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_reversible@kdu_tile_comp@@QAE_NXZ", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAsAttribute(UnmanagedType.I1)]
        private static extern bool fnKakaduTileCompGetReversible(IntPtr pNativeObject);
        /// <summary>
        /// Per the documentation below, a return of 0 means no DWT was applied; otherwise it is one
        /// more than the number of DWT stages.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_num_resolutions@kdu_tile_comp@@QAEHXZ", CallingConvention = CallingConvention.ThisCall)]
        private static extern int fnKakaduTileCompGetNumResolutions(IntPtr pNativeObject);
        /// <summary>
        /// The overload taking ResLevel selects a specific level; the overload without arguments
        /// selects the default one.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_resolution@kdu_tile_comp@@QAE?AVkdu_resolution@@H@Z", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        private static extern KduState fnKakaduTileCompAccessResolution(IntPtr pNativeObject, int ResLevel);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_resolution@kdu_tile_comp@@QAE?AVkdu_resolution@@XZ", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        static private extern KduState fnKakaduTileCompAccessResolution(IntPtr pNativeObject);
        /////////////////////////////////////////////////////////////////////////////

        /*****************************************************************************/
        /// <summary>
        /// The main constructor for this class.  It usually does not need to be
        /// called directly; instances are obtained from <see cref="Tile.GetComponent"/>.
        /// </summary>
        /// <param name="State">The interface is pointer to the state of the tile-component
        /// and is saved in a C# object reference in the class <see cref="TileComponent"/>.</param>
        /*****************************************************************************/
        public TileComponent(IntPtr State)
            : base()
        {
            // The state pointer comes from Tile.GetComponent and refers to data owned by the open
            // tile.
            try
            {
                // The new handle is valid only while the owning tile remains open.
                this.NativeObject = fnCreateKduTileComp(State);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /// <summary>
        /// Unlike the source wrappers, a delete failure is passed to ProcessException, so it may
        /// surface during disposal.
        /// </summary>
        protected override void DeleteNativeObject()
        {
            try
            {
                fnDeleteKduTileComp(this.NativeObject);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// Provides access to the number of DWT resolution levels for a tile-component.
        /// </summary>
        /// <returns>This is 0 when no DWT has been used and is otherwise one
        /// greater than the number of DWT stages.</returns>
        /*****************************************************************************/
        public int NumResolutions
        {
            get
            {
                // 0 is also what callers see when the native call fails and ProcessException
                // returns.
                int Num = 0;
                try
                {
                    Num = fnKakaduTileCompGetNumResolutions(this.NativeObject);

                }
                catch (Exception exception)
                {
                    this.CheckException(exception);
                }
                return Num;
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// Returns true if the tile-component sample data type is reversible.
        /// </summary>
        /// <returns> Returns <b>true</b> if the sample representation is reversible.</returns>
        /*****************************************************************************/
        public bool Reversible
        {
            get
            {
                // False is returned on failure, which is indistinguishable from a non-reversible
                // component.
                bool isReversible = false;
                try
                {
                    isReversible = fnKakaduTileCompGetReversible(this.NativeObject);
                }
                catch (Exception exception)
                {
                    this.CheckException(exception);
                }
                return isReversible;
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// Returns a reference to the native kdu_resolution object that is using the
        /// stream to access highest resolution level.
        /// </summary>
        /// <returns>C# Resolution object reference.</returns>
        /*****************************************************************************/
        public Resolution GetResolution()
        {
            // This stays null on failure; callers must check before use.
            Resolution resolution = null;
            try
            {
                resolution = new Resolution(fnKakaduTileCompAccessResolution(this.NativeObject).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);

            }
            return resolution;
        }

        /*****************************************************************************/
        /// <summary>
        /// Returns a C# reference to the Resolution object that can be used to
        /// access a particular resolution level in the stream.
        /// </summary>
        /// <param name="ResLevel">Resolution level.</param>
        /// <returns>C# reference to the Resolution object that can be used to
        /// access a particular resolution level in the stream.</returns>
        /*****************************************************************************/
        public Resolution GetResolution(int ResLevel)
        {
            // ResLevel is passed through without a range check, so validity is left to the native
            // side.
            Resolution resolution = null;
            try
            {
                resolution = new Resolution(fnKakaduTileCompAccessResolution(this.NativeObject, ResLevel).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);

            }
            return resolution;
        }


    }
}
