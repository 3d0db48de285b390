using System;
using System.IO;

using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Jpeg2KInterop;

namespace ImageGear.Formats.JPEG2K
{
    /// <summary>
    /// <compatibility status="change">
    ///   <platform type="DotNet" omitted="true" />
    ///   <platform type="Win32" omitted="true" />
    ///   <platform type="JavaNet" omitted="true" />
    ///   <platform type="XamarinIOS" omitted="true" />
    ///   <platform type="XamarinAndroid" omitted="true" />
    /// </compatibility>
    /// </summary>
    public sealed class ImGearJPEG2K
    {
        // construct
        private ImGearJPEG2K()
        {
        }

        // static members

        /// <summary>
        /// This method returns ImGearJPEG2K object for working with just JP2 format.
        /// </summary>
        /// <returns> The method returns ImGearJPEG2K object for working with just JP2 format. </returns>
        /// <exception cref="ImGearException">Thrown if JPEG2K format is not licensed.</exception>
        public static IImGearFormat CreateJP2Format()
        {
            // An empty path selects the default library location, as described on the overload.
            return ImGearJPEG2K.CreateJP2Format("");
        }

        /// <summary>
        /// Obsolete.
        /// This method returns ImGearJPEG2K object for working with just JP2 format.
        /// The default nucleus library path can be overriden using this method.
        /// </summary>
        /// <param name="libraryPath">
        /// <p>
        /// The path to dynamic library.
        /// </p>
        /// <p>
        /// If <i>libraryPath</i> is specified as an empty string or as a null reference, then
        /// the nucleus library will be loaded from the default location.
        /// </p>
        /// <p>
        /// If <i>libraryPath</i> specifies an absolute path to a file, then an attempt
        /// will be made to load the library from that file.
        /// </p>
        /// <p>
        /// If <i>libraryPath</i> contains no directory information, then an attempt
        /// will be made to find and load the library by name from one of the standard
        /// system locations.
        /// </p>
        /// </param>
        /// <returns> The method returns ImGearJPEG2K object for working with just JP2 format. </returns>
        /// <exception cref="ImGearException">Thrown if JPEG2K format is not licensed.</exception>
        public static IImGearFormat CreateJP2Format(string libraryPath)
        {
            // The licence check runs before the native library is touched, so an unlicensed caller
            // fails with cNotLicensed and no native code is loaded.
            ImGearLicense.a(ImGearLicenseFeature.ImGearDll3, 10);
            bool isJPEG2KLicensed = ImGearLicense.g();
            if (!isJPEG2KLicensed)
            {
                // ThrowError raises an exception, so control never reaches the library load below
                // when the check fails.
                ImGearException.ThrowError(ImGearErrorCodes.cNotLicensed,
                    "JPEG2K is not licensed.");
            }

            // The library path has to be set before the format object is created, because the
            // format calls into the native codec once it exists.
            NativeResource2.Library.s(libraryPath);

            // Only the returned factory differs between the three creators; the licence and
            // library steps are identical and must stay in this order.
            return J2kFormat.CreateInstance();
        } // CreateJP2Format


        /// <summary>
        /// This method returns ImGearJPEG2K object for working with JPX(JP2) file format.
        /// </summary>
        /// <returns> The method returns ImGearJPEG2K object for working with JPX(JP2) format. </returns>
        /// <exception cref="ImGearException">Thrown if JPEG2K format is not licensed.</exception>
        public static IImGearFormat CreateJPXFormat()
        {
            return ImGearJPEG2K.CreateJPXFormat("");
        }

        /// <summary>
        /// Obsolete.
        /// This method returns ImGearJPEG2K object for working with JPX(JP2) file format.
        /// The default nucleus library path can be overriden using this method.
        /// </summary>
        /// <param name="libraryPath">
        /// <p>
        /// The path to dynamic library.
        /// </p>
        /// <p>
        /// If <i>libraryPath</i> is specified as an empty string or as a null reference, then
        /// the nucleus library will be loaded from the default location.
        /// </p>
        /// <p>
        /// If <i>libraryPath</i> specifies an absolute path to a file, then an attempt
        /// will be made to load the library from that file.
        /// </p>
        /// <p>
        /// If <i>libraryPath</i> contains no directory information, then an attempt
        /// will be made to find and load the library by name from one of the standard
        /// system locations.
        /// </p>
        /// </param>
        /// <returns> The method returns ImGearJPEG2K object for working with JPX(JP2) format. </returns>
        /// <exception cref="ImGearException">Thrown if JPEG2K format is not licensed.</exception>
        public static IImGearFormat CreateJPXFormat(string libraryPath)
        {
            ImGearLicense.a(ImGearLicenseFeature.ImGearDll3, 10);
            bool isJPEG2KLicensed = ImGearLicense.g();
            if (!isJPEG2KLicensed)
            {
                ImGearException.ThrowError(ImGearErrorCodes.cNotLicensed,
                    "JPEG2K is not licensed.");
            }

            // As in CreateJP2Format, the library path is set after licensing and before the format
            // object is built.
            NativeResource2.Library.s(libraryPath);

            return JpxFormat.Create();
        } // CreateJPXFormat


        /// <summary>
        /// This method returns ImGearJPEG2K object for working with just MJ2 format.
        /// </summary>
        /// <returns> The method returns ImGearJPEG2K object for working with just MJ2 format.</returns>
        /// <exception cref="ImGearException">Thrown if JPEG2K format is not licensed.</exception>
        public static IImGearFormat CreateMJ2Format()
        {
            return ImGearJPEG2K.CreateMJ2Format("");
        }

        /// <summary>
        /// Obsolete.
        /// This method returns ImGearRegistry::CreateFormat(FMT_MJ2) which returns IImGearFormat
        /// object for working with MJ2 format.
        /// The default nucleus library path can be overriden using this method.
        /// </summary>
        /// <param name="libraryPath">
        /// <p>
        /// The path to dynamic library.
        /// </p>
        /// <p>
        /// If <i>libraryPath</i> is specified as an empty string or as a null reference, then
        /// the nucleus library will be loaded from the default location.
        /// </p>
        /// <p>
        /// If <i>libraryPath</i> specifies an absolute path to a file, then an attempt
        /// will be made to load the library from that file.
        /// </p>
        /// <p>
        /// If <i>libraryPath</i> contains no directory information, then an attempt
        /// will be made to find and load the library by name from one of the standard
        /// system locations.
        /// </p>
        /// </param>
        /// <returns> The method returns ImGearJPEG2K object for working with just MJ2 format.</returns>
        /// <exception cref="ImGearException">Thrown if JPEG2K format is not licensed.</exception>
        public static IImGearFormat CreateMJ2Format(string libraryPath)
        {
            ImGearLicense.a(ImGearLicenseFeature.ImGearDll3, 10);
            bool isJPEG2KLicensed = ImGearLicense.g();
            if (!isJPEG2KLicensed)
            {
                ImGearException.ThrowError(ImGearErrorCodes.cNotLicensed,
                    "JPEG2K is not licensed.");
            }

            // As in CreateJP2Format, the library path is set after licensing and before the format
            // object is built.
            NativeResource2.Library.s(libraryPath);

            return JpmFormat.CreateInstance();
        } // CreateMJ2Format

    } // ImGearJPEG2K
} // ImageGear.Formats.JPEG2K
