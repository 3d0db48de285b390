using System;
using System.Runtime.InteropServices;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Jpeg2KInterop
{
    /*****************************************************************************/
    /// <summary>
    /// This class is a thin wrapper around the native Kakadu class kdu_resolution,
    /// used to reference a resolution level of a tile-component.
    /// </summary>
    /*****************************************************************************/
    internal class Resolution : NativeObjectBase
    {
        /////////////////////////////////////////////////////////////////////////////
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "CreateKduResolution")]
        static private extern IntPtr fnCreateKduResolution(IntPtr State);
        /// <summary>
        /// Each Resolution owns a native handle created from a state pointer that belongs to its
        /// tile-component.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "DeleteKduResolution")]
        static private extern void fnDeleteKduResolution(IntPtr pNativeObject);
        /// <summary>
        /// BandIdx is passed through unchecked to the native subband accessor.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_subband@kdu_resolution@@QAE?AVkdu_subband@@H@Z", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        private static extern KduState fnKakaduResolutionAccessSubband(IntPtr pNativeObject, int BandIdx);
        /// <summary>
        /// The native function fills the KduDims by reference and returns nothing.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_dims@kdu_resolution@@QAEXAAUkdu_dims@@@Z", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        private static extern void fnKakaduResolutionGetDims(IntPtr pNativeObject, ref KduDims kduDims);
        /////////////////////////////////////////////////////////////////////////////

        /*****************************************************************************/
        /// <summary>
        /// The main constructor for this class.  It usually does not need to be
        /// called directly; instances are obtained from <see cref="TileComponent.GetResolution()"/>.
        /// </summary>
        /// <param name="State">Pointer to the state of the resolution level.</param>
        /*****************************************************************************/
        public Resolution(IntPtr State)
            : base()
        {
            // The state pointer comes from TileComponent.GetResolution and is valid only while
            // that component's tile is open.
            try
            {
                this.NativeObject = fnCreateKduResolution(State);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /// <summary>
        /// Delete failures go to ProcessException here and may surface during disposal.
        /// </summary>
        protected override void DeleteNativeObject()
        {
            try
            {
                fnDeleteKduResolution(this.NativeObject);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// Returns a C# reference to the Subband object that can be used to
        /// access a particular subband of this resolution level.
        /// </summary>
        /// <param name="BandIdx">Subband index.</param>
        /// <returns>C# Subband object reference.</returns>
        /*****************************************************************************/
        public Subband GetSubband(int BandIdx)
        {
            // This stays null when the native access fails and the exception is not rethrown.
            Subband subband = null;
            try
            {
                subband = new Subband(fnKakaduResolutionAccessSubband(this.NativeObject, BandIdx).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return subband;
        }

        /*****************************************************************************/
        /// <summary>
        /// Provides access to the coordinates and dimensions of this resolution level.
        /// </summary>
        /// <returns><see cref="KduDims"/></returns>
        /*****************************************************************************/
        public KduDims GetDims()
        {
            // A default KduDims is returned if the native call fails, so a zero-sized region may
            // indicate failure rather than an empty level.
            KduDims kduDims = new KduDims();
            try
            {
                fnKakaduResolutionGetDims(this.NativeObject, ref kduDims);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return kduDims;
        }
    }
}
