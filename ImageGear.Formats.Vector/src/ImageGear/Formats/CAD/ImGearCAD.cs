using System;
using System.IO;
using System.Security.Permissions;
using A;


namespace ImageGear.Formats.CAD
{
    /// <summary>
    /// An <b>ImGearCAD</b> object provides static methods for creating
    /// CAD <see cref="IImGearFormat">format</see> objects.
    /// </summary>
    /// <remarks>
    /// <para>
    /// When <see cref="IImGearFormats.AddFormat(IImGearFormat)">adding</see> format objects to the <see cref="IImGearFormats">IImGearFormats collection</see>, the name of
    /// the format object added overrides the <see cref="IImGearFormat.Name">default name</see> and can be used to later identify a specific format from the <see cref="IImGearFormats">IImGearFormats collection</see>.
    /// </para>
    /// <para>
    /// ImageGear v. 20 CAD formats have the following <see cref="IImGearFormat.FullName">default FullName</see> properties:
    ///   <list type="table">
    ///   <listheader>
    ///     <term>Format Object</term>
    ///     <description>Default FullName</description>
    ///   </listheader>
    ///   <item>
    ///     <term><see cref="IImGearFormat">Acme Drawing Exchange (CAD)</see></term>
    ///     <description>ACME Drawing Exchange (DWG)</description>
    ///   </item>
    ///   <item>
    ///     <term><see cref="IImGearFormat">Autodesk DXF Drawing Exchange File Format (CAD)</see></term>
    ///     <description>Autodesk DXF Drawing Exchange File Format (DXF)</description>
    ///   </item>
    /// </list>
    /// </para>
    /// <para>
    /// The formats are an instance of <see cref="IImGearFormat"/> are referenced 
    /// through the <see cref="ImGearFormats.Item(ImGearFormats)"/> index of the 
    /// <see cref="ImGearFormats"/> object.
    /// </para>
    /// <para>
    /// For more information refer to the documentation of <see cref="IImGearFormat"/> 
    /// and <see cref="ImGearFormats"/>.
    /// </para>
    /// </remarks>
    public sealed class ImGearCAD
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ImGearCAD"/> class.
        /// </summary>
        public ImGearCAD()
        {
        }

        /// <summary>
        /// Runs at the start of both path-taking create methods, before the lock is taken and
        /// before any call into the native library. An unlicensed caller therefore fails without
        /// the native DLL being touched.
        /// </summary>
        private static void CheckLicense()
        {
            // The arguments to C are passed exactly as given. The outcome is read back through H
            // on the next line.
            ImageGear.Core.ImGearLicense.C((OY)60, 10);
            bool IsLicensed = ImageGear.Core.ImGearLicense.H();
            // When H reports no licence, ThrowError is called with the not-licensed code, and no
            // provider is built.
            if (IsLicensed == false)
            {
                ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.ImGearErrorNotLicensed, 
                    JZD.B(1980));
            }
        }

        /// <summary>
        /// Creates an instance of an <see cref="IImGearFormat">IImGearFormat interface</see> that supports Acme Drawing Exchange formats in CAD files.
        /// </summary>
        /// <remarks>
        /// <para>
        /// Using <see cref="CreateDWGFormat">CreateDWGFormat</see> eliminates the need
        /// for the user to supply the path for the underlying CAD format library.
        /// This path is inserted into the <see cref="ImGearCommon.PathList"/> by the
        /// ImGear core component at initialization time. The User can still
        /// create the <see cref="IImGearFormat"/> object with a path as a
        /// parameter to <see cref="CreateDWGFormat(string)">CreateDWGFormat</see>
        /// or use the <see cref="ImGearCommon.LibPaths"/> function that sets
        /// the paths system wide.
        /// </para>
        /// <para>
        /// For more information on format conversions and other capabilities,
        /// refer to <see cref="IImGearFormat"/> or <see cref="ImGearFormats"/>.
        /// </para>
        /// </remarks>
        /// <example>
        /// 	<para>
        /// The following example attempts to create an Acme Drawing Exchange CAD format object.
        /// </para>
        /// 	<code lang="VB" title="[New Example]">
        ///    Sub AcmeDrawingExchangeCAD( m_ActiveViewer As ImageGear.Win.Forms.ImGearImage )
        ///        Dim m_format As IImGearFormat = Nothing
        ///
        ///        Try
        ///            m_format = ImGearCAD.CreateDWGFormat( )
        ///        Catch xcp As ImGearException
        ///            MessageBox.Show( "[" + xcp.Number + "] - " + xcp.Message )
        ///        Catch xcp As Exception
        ///            MessageBox.Show( xcp.TargetSite.Name + " - " + xcp.Message )
        ///        End Try
        ///    End Sub
        /// </code>
        /// 	<code lang="CSharp" title="[New Example]">
        ///void AcmeDrawingExchangeCAD( ImageGear.Win.Forms.ImGearImage m_ActiveViewer )
        ///{
        ///    IImGearFormat m_format = null;
        ///    try
        ///    {
        ///        m_format = ImGearCAD.CreateDWGFormat( );
        ///    }
        ///    catch( ImGearException xcp )
        ///    {
        ///        MessageBox.Show( "[" + xcp.Number + "] - " + xcp.Message );
        ///    }
        ///    catch( Exception xcp )
        ///    {
        ///        MessageBox.Show( xcp.TargetSite.Name + " - " + xcp.Message );
        ///    }
        ///}
        /// </code>
        /// </example>
        /// <returns>An reference to an <see cref="IImGearFormat"/> object
        /// that supports the Acme Drawing Exchange formats in CAD files,
        /// and is derived from <see cref="IImGearFormat"/>.</returns>
        /// <see cref="IImGearFormat"/>
        /// <see cref="ImGearFormats"/>
        /// <see cref="CreateDXFFormat()">CreateDXFFormat</see>
        /// <see cref="CreateDWGFormat(String)">CreateDWGFormat(String path)</see>
        /// <see cref="ImGearCommon.PathList"/>
        public static IImGearFormat CreateDWGFormat()
        {
            // Delegates to the path overload with an empty path, so this overload also runs the
            // licence check and the locked native setup.
            return CreateDWGFormat("");
        }

        /// <overloads>
        /// Creates an instance of an <see cref="IImGearFormat">IImGearFormat interface</see>
        /// that supports Acme Drawing Exchange formats in CAD files.
        /// </overloads>
        /// <summary>
        /// Creates an instance of an <see cref="IImGearFormat">IImGearFormat interface</see>
        /// that supports Acme Drawing Exchange formats in CAD files.
        /// </summary>
        /// <remarks>
        /// <para>
        /// Using <see cref="CreateDWGFormat(String)">CreateDWGFormat(String path)</see> 
        /// requires users to provide the path where this format's underlying library files are installed.
        /// Generally, these library files are
        /// installed along with the format's .NET assemblies, and thus 
        /// the format is able to automatically discover the path of its library files.
        /// </para>
        /// <para>
        /// For more information on format conversions and other capabilities,
        /// refer to <see cref="IImGearFormat"/> or <see cref="ImGearFormats"/>.
        /// </para>
        /// </remarks>
        /// <example>
        /// 	<para>
        /// The following example creates an Acme Drawing Exchange format object. This
        /// particular format adds ".dwg" and ".dwf" file extensions to the format's
        /// list.
        /// </para>
        /// 	<code lang="VB" title="[New Example]">
        ///    Sub AcmeDrawingExchangeFormat( m_ActiveViewer As ImageGear.Win.Forms.ImGearImage )
        ///        Dim m_format As IImGearFormat = Nothing
        ///
        ///        Try
        ///            m_format = ImGearCAD.CreateDWGFormat( )
        ///            m_format.Name = "My Acme Format"
        ///            m_format.AcceptExtension( "dwf" )
        ///        Catch xcp As ImGearException
        ///            MessageBox.Show( "[" + xcp.Number + "] - " + xcp.Message )
        ///        Catch xcp As Exception
        ///            MessageBox.Show( xcp.TargetSite.Name + " - " + xcp.Message )
        ///        End Try
        ///    End Sub
        /// </code>
        /// 	<code lang="CSharp" title="[New Example]">
        ///void AcmeDrawingExchangeFormat( ImageGear.Win.Forms.ImGearImage m_ActiveViewer )
        ///{
        ///    IImGearFormat m_format = null;
        ///    try
        ///    {
        ///        m_format = ImGearCAD.CreateDWGFormat( );
        ///        m_format.Name = "My Acme Format";
        ///        m_format.AcceptExtension( "dwf" );
        ///    }
        ///    catch( ImGearException xcp )
        ///    {
        ///        MessageBox.Show( "[" + xcp.Number + "] - " + xcp.Message );
        ///    }
        ///    catch( Exception xcp )
        ///    {
        ///        MessageBox.Show( xcp.TargetSite.Name + " - " + xcp.Message );
        ///    }
        ///}
        /// </code>
        /// </example>
        /// <param name="libraryPath">
        /// A String that contains the path to the CAD format's library.
        /// </param>
        /// <returns>An reference to an <see cref="IImGearFormat"/> object
        /// that supports the Acme Drawing Exchange formats in CAD files,
        /// and is derived from <see cref="IImGearFormat"/>.</returns>
        /// <see cref="IImGearFormat"/>
        /// <see cref="ImGearFormats"/>
        /// <see cref="CreateDXFFormat(String)">CreateDXFFormat</see>
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public static IImGearFormat CreateDWGFormat(string libraryPath)
        {
            // The licence check sits outside the lock, so a failing check never holds up threads
            // waiting on the shared lock object.
            CheckLicense();
            // This is the same static lock object that every provider takes around loading, saving
            // and detection. Native setup here therefore cannot overlap a read, write or detect
            // running on another thread.
            lock (ImGearCADProvider.LockObject)
            {
                // Every call builds a new provider and repeats the full native setup. Nothing is
                // cached between calls.
                return CreateDWGProvider(libraryPath);
            }
        }

        /// <summary>
        /// Creates an instance of an <see cref="IImGearFormat">IImGearFormat interface</see> that supports Autodesk DXF Drawing Exchange File Format formats in CAD files.
        /// </summary>
        /// <remarks>
        /// <para>
        /// Using <see cref="ImGearCAD.CreateDXFFormat">CreateDXFFormat</see> eliminates the need
        /// for the user to supply the path for the underlying CAD format library.
        /// This path is inserted into the <see cref="ImGearCommon.PathList"/> by the
        /// ImGear core component at initialization time. The User can still
        /// create the <see cref="IImGearFormat"/> object with a path as a
        /// parameter to <see cref="CreateDXFFormat(string)">CreateDXFFormat</see>
        /// or use the <see cref="ImGearCommon.LibPaths"/> function that sets
        /// the paths system wide.
        /// </para>
        /// <para>
        /// For more information on format conversions and other capabilities,
        /// refer to <see cref="IImGearFormat"/> or <see cref="ImGearFormats"/>.
        /// </para>
        /// </remarks>
        /// <example>
        /// 	<para>
        /// The following example attempts to create an Autodesk DXF Drawing Exchange File Format CAD format object.
        /// </para>
        /// 	<code lang="VB" title="[New Example]">
        ///    Sub AutodeskDXFDrawingExchangeFileFormatCAD( m_ActiveViewer As ImageGear.Win.Forms.ImGearImage )
        ///        ' get CAD format object for Autodesk DXF Drawing Exchange format
        ///        Dim m_format As IImGearFormat = Nothing
        ///
        ///        Try
        ///            m_format = ImGearCAD.CreateDXFFormat( )
        ///        Catch xcp As ImGearException
        ///            MessageBox.Show( "[" + xcp.Number + "] - " + xcp.Message )
        ///        Catch xcp As Exception
        ///            MessageBox.Show( xcp.TargetSite.Name + " - " + xcp.Message )
        ///        End Try
        ///    End Sub
        /// </code>
        /// 	<code lang="CSharp" title="[New Example]">
        ///void AutodeskDXFDrawingExchangeFileFormatCAD( ImageGear.Win.Forms.ImGearImage m_ActiveViewer )
        ///{
        ///     // get CAD format object for Autodesk DXF Drawing Exchange format
        ///     IImGearFormat m_format = null;
        ///     try
        ///     {
        ///         m_format = ImGearCAD.CreateDXFFormat( );
        ///     }
        ///     catch( ImGearException xcp )
        ///     {
        ///         MessageBox.Show( "[" + xcp.Number + "] - " + xcp.Message );
        ///     }
        ///     catch( Exception xcp )
        ///     {
        ///         MessageBox.Show( xcp.TargetSite.Name + " - " + xcp.Message );
        ///     }
        ///}
        /// </code>
        /// </example>
        /// <returns>An reference to an <see cref="IImGearFormat"/> object
        /// that supports the Autodesk DXF Drawing Exchange File Format formats in CAD files,
        /// and is derived from <see cref="IImGearFormat"/>.</returns>
        /// <see cref="IImGearFormat"/>
        /// <see cref="ImGearFormats"/>
        /// <see cref="CreateDWGFormat()">CreateDWGFormat</see>
        /// <see cref="CreateDXFFormat(String)">CreateDXFFormat(String path)</see>
        /// <see cref="ImGearCommon.PathList"/>
        public static IImGearFormat CreateDXFFormat()
        {
            // Delegates to the path overload with an empty path, so this overload also runs the
            // licence check and the locked native setup.
            return CreateDXFFormat("");
        }

        /// <overloads>
        /// Creates an instance of an <see cref="IImGearFormat">IImGearFormat interface</see>
        /// that supports Autodesk DXF Drawing Exchange File Format formats in CAD files.
        /// </overloads>
        /// <summary>
        /// Creates an instance of an <see cref="IImGearFormat">IImGearFormat interface</see>
        /// that supports Autodesk DXF Drawing Exchange File Format formats in CAD files.
        /// </summary>
        /// <remarks>
        /// <para>
        /// Using <see cref="CreateDXFFormat(String)">CreateDXFFormat(String path)</see> 
        /// requires users to provide the path where this format's underlying library files are installed.
        /// Generally, these library files are
        /// installed along with the format's .NET assemblies, and thus 
        /// the format is able to automatically discover the path of its library files.
        /// </para>
        /// <para>
        /// For more information on format conversions and other capabilities,
        /// refer to <see cref="IImGearFormat"/> or <see cref="ImGearFormats"/>.
        /// </para>
        /// </remarks>
        /// <example>
        /// 	<para>
        /// The following example creates an Autodesk DXF Drawing Exchange File Format object
        /// from a given library path and adds the ".dxf" file extension to the format's list.
        /// </para>
        /// 	<code lang="VB" title="[New Example]">
        ///    Sub AutodeskDXFDrawingExchangeFileFormat( m_ActiveViewer As ImageGear.Win.Forms.ImGearImage )
        ///        Dim libPath As String = "c:\Libraries\IG20Cad"
        ///        Dim m_format As IImGearFormat = Nothing
        ///
        ///        Try
        ///            m_format = ImGearCAD.CreateDXFFormat( libPath )
        ///            m_format.Name = "My Autodesk Format"
        ///            m_format.AcceptExtension( "dxf" )
        ///        Catch xcp As ImGearException
        ///            MessageBox.Show( "[" + xcp.Number + "] - " + xcp.Message )
        ///        Catch xcp As Exception
        ///            MessageBox.Show( xcp.TargetSite.Name + " - " + xcp.Message )
        ///        End Try
        ///    End Sub
        /// </code>
        /// 	<code lang="CSharp" title="[New Example]">
        ///void AutodeskDXFDrawingExchangeFileFormat( ImageGear.Win.Forms.ImGearImage m_ActiveViewer )
        ///{
        ///    string libPath = @"c:\Libraries\IG20Cad";
        ///    IImGearFormat m_format = null;
        ///    try
        ///    {
        ///        m_format = ImGearCAD.CreateDXFFormat( libPath );
        ///        m_format.Name = "My Autodesk Format";
        ///        m_format.AcceptExtension( "dxf" );
        ///    }
        ///    catch( ImGearException xcp )
        ///    {
        ///        MessageBox.Show( "[" + xcp.Number + "] - " + xcp.Message );
        ///    }
        ///    catch( Exception xcp )
        ///    {
        ///        MessageBox.Show( xcp.TargetSite.Name + " - " + xcp.Message );
        ///    }
        ///}
        /// </code>
        /// </example>
        /// <param name="libraryPath">
        /// A String that contains the path to the CAD format's library.
        /// </param>
        /// <returns>An reference to an <see cref="IImGearFormat"/> object
        /// that supports the Autodesk DXF Drawing Exchange File Format formats in CAD files,
        /// and is derived from <see cref="IImGearFormat"/>.</returns>
        /// <see cref="IImGearFormat"/>
        /// <see cref="ImGearFormats"/>
        /// <see cref="CreateDWGFormat(String)">CreateDWGFormat</see>
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public static IImGearFormat CreateDXFFormat(string libraryPath)
        {
            // Same licence-then-lock order as CreateDWGFormat(string). Keep the two methods in
            // step.
            CheckLicense();
            // Shares the lock with the DWG path, so DWG and DXF setup never run at the same time.
            lock (ImGearCADProvider.LockObject)
            {
                return CreateDXFProvider(libraryPath);
            }
        }

        /// <summary>
        /// Setup order for the DWG provider: pass the path to Library, initialize the native
        /// library, pass the path to YUD, run YUD.RO, then hand YUD.B to the native licence call.
        /// Init is the first P/Invoke in this sequence, so Library.D must run before it.
        /// </summary>
        private static IImGearFormat CreateDWGProvider(string libraryPath)
        {
            ImGearCADNative.Library.D(libraryPath);
            ImGearCADNative.Init();
            // SetLicenseInfo receives YUD.B as it stands after YUD.RO has run, so these two lines
            // must keep their order.
            YUD.C.D(libraryPath);
            YUD.RO(YUD.B);
            ImGearCADNative.SetLicenseInfo(YUD.B);
            // The provider constructor registers the control parameters and the format
            // information.
            return new ImGearCADDwgProvider();
        }

        /// <summary>
        /// Identical to CreateDWGProvider except for the provider type returned. A change to the
        /// native setup order must be made in both methods.
        /// </summary>
        private static IImGearFormat CreateDXFProvider(string libraryPath)
        {
            ImGearCADNative.Library.D(libraryPath);
            ImGearCADNative.Init();
            YUD.C.D(libraryPath);
            YUD.RO(YUD.B);
            ImGearCADNative.SetLicenseInfo(YUD.B);
            return new ImGearCADDxfProvider();
        }
    }
}
