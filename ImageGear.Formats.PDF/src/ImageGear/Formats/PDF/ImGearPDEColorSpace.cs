using System;
using System.Runtime.InteropServices;
using FileStorage;

namespace ImageGear.Formats.PDF
{
    /// <summary>
    /// A PDE Color Space object.
    /// </summary>
    public sealed class ImGearPDEColorSpace : ImGearPDEObject 
    {
        #region ImGearPDCColorSpace - DLLImports.

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEColorSpace_GetBaseColorComponents")]
        static extern int CPDEColorSpace_GetBaseColorComponents( nint thisHandle);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEColorSpace_GetHiVal")]
        static extern int CPDEColorSpace_GetHiVal( nint thisHandle);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEColorSpace_GetColorComponents")]
        static extern int CPDEColorSpace_GetColorComponents( nint thisHandle);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEColorSpace_GetBaseName")]
        static extern nint CPDEColorSpace_GetBaseName( nint thisHandle);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEColorSpace_GetName")]
        static extern nint CPDEColorSpace_GetName( nint thisHandle);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEColorSpace_CreateFromName")]
        static extern nint CPDEColorSpace_CreateFromName( nint name);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEColorSpace_CreateFromParam")]
        static extern nint CPDEColorSpace_CreateFromParam( nint name, 
            [MarshalAs(UnmanagedType.LPStruct)] ColorSpaceParams  param);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEColorSpace_Delete")]
        static extern void CPDEColorSpace_Delete( nint thisHandle);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEColorSpace_GetCTable")]
        static extern void CPDEColorSpace_GetCTable( nint thisHandle,
            [MarshalAs(UnmanagedType.LPArray)] byte[] array);

	    #endregion

        /// <summary>
        /// Get the number of components in the base color space.
        /// </summary>
        public int BaseColorComponents{
            get {
                    int ret = 0;
                    try
                    {
                    ret=CPDEColorSpace_GetBaseColorComponents (this.Native);
                    }
                    catch (Exception exc)
                    {
                        ProcessException(exc);
                    }
                    return ret;
                }
        }

        /// <summary>
        /// Get the maximum valid index a color in the color space can have.
        /// </summary>
        public int  HiVal {
            get {
                    int size = 0;
                    try
                    {
                        size = CPDEColorSpace_GetHiVal (this.Native);
                    }
                    catch (Exception exc)
                    {
                        ProcessException(exc);
                    }
                    return size;
                }
        }

        /// <summary>
        /// Get the number of color components in the color space.
        /// </summary>
        public int ColorComponents{ 
            get{
                    int ret = 0;
                    try
                    {
                        ret = CPDEColorSpace_GetColorComponents(this.Native);
                    }            
                    catch (Exception exc)
                    {
                        ProcessException(exc);
                    }
                    return ret;
                }
            }

        /// <summary>
        /// Returns the atom name for the base color space.
        /// </summary>
        public ImGearPDFAtom BaseName{
        
            get{
                ImGearPDFAtom item=null;
                try
                    {
                        item = new ImGearPDFAtom(CPDEColorSpace_GetBaseName(this.Native));
                    }
                catch (Exception exc)
                    {
                        ProcessException(exc);
                    }
                return item;
                }
            }
        
        /// <summary>
        /// Returns the atom name of the color space.
        /// </summary>
        public ImGearPDFAtom Name{ 
            get{
                ImGearPDFAtom item=null;
                try
                    {
                        item = new ImGearPDFAtom(CPDEColorSpace_GetName(this.Native));
                    }
                catch (Exception exc)
                    {
                        ProcessException(exc);
                    }
                return item;
                }
            }

        /// <summary>
        /// Wraps an HCPDEColorSpace in an ImGearPDEColorSpace.
        /// </summary>
        /// <param name="handle">An HCPDEColorSpace.</param>
        internal ImGearPDEColorSpace( nint handle)
        {
            native = handle;
        }

        /// <summary>
        /// Create new color space from a color space name.
        /// </summary>
        /// <param name="name">Color space name.</param>
        public ImGearPDEColorSpace( ImGearPDFAtom name)
        {
            try
            {
                // Owns the created space; ReleaseNative deletes it, unlike content wrappers.
                native = CPDEColorSpace_CreateFromName( name.Native);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
        }

        /// <summary>
        /// Create new color space from a color space name and parameters.
        /// </summary>
        /// <param name="name">Color space name.</param>
        /// <param name="colorData">Color Data.</param>
        public ImGearPDEColorSpace( ImGearPDFAtom name, ImGearPDEColorData colorData)
        {
            try
            {
                native = CPDEColorSpace_CreateFromParam( name.Native, colorData.ColorData);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }            
        }

        /// <summary>
        /// Deletes the native color space.
        /// </summary>
        internal override void ReleaseNative() 
        { 
            // This wrapper frees the native colour space, so a space obtained through the handle
            // constructor is also deleted when this wrapper is released.
            CPDEColorSpace_Delete(Native);
        }

        /// <summary>
		/// Get color look up table.
        /// </summary>
        /// <returns>The color look up table.</returns>
        public byte[] GetCTable()
        {
            byte[] ret = null;

            try
            {
                // Table size is components times entries, using HiVal: 3 components
                // with HiVal 255 give 3 * 256 = 768 bytes; the engine writes into this buffer
                // without being told its length.
                ret = new byte[BaseColorComponents * (HiVal+1)];
                CPDEColorSpace_GetCTable( this.Native, ret);
            }
            catch (Exception exc)
            {
                ProcessException (exc);
            }
            return ret;
        }        

    }
}
