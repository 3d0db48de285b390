using System;
using ColorProfile;
using ImageGear.Core;

namespace ImageGear.Core
{
    /// <summary>
    /// ImGearColorProfile class.
    /// Specifies color profile.
    /// </summary>
    /// <remarks>
    /// Color profiles describe how hardware and software will interpret and display color. When you assign color profiles to an image, you describe how that specific image will be displayed on, and affected by, different hardware. A color profile can describe how color is interpreted by individual components, such as the monitor, printer, and color-separation filter. Besides specifying the hardware, you can also supply parameters for berfore or after displaying images, such as gamma correction.
    /// </remarks>
	public sealed class ImGearColorProfile
    {
        private byte[] m_ProfileData;
        private IccProfile.Attributes m_Attrs;

        /// <summary>
        /// Gets data from the ICC Profile.
        /// </summary>
        public byte[] ProfileData
        {
            get
            {
                return this.m_ProfileData;
            }
        }

        /// <summary>
        /// Creates an object managing binary ICC Profile.
        /// </summary>
        /// <param name="profileStore">Array of unsigned bytes that contain binary information about an ICC Profile.</param>
        /// <seealso cref="ProfileData"/>
        public ImGearColorProfile(byte[] profileStore)
        {
            // A copy is kept, so changes to the caller's array later do not affect the profile.
            this.m_ProfileData = profileStore.Clone() as byte[];
            m_Attrs = IccProfile.ReadAttributes(this.m_ProfileData);
        }

        /// <summary>
        /// Creates an object managing binary ICC Profile.
        /// </summary>
        /// <param name="profileStore">Stream from which to read ICC profile information.</param>
        public ImGearColorProfile(System.IO.Stream profileStore)
        {
            // Needs a stream that can report its Length. A single Read may return fewer bytes than
            // asked for, in which case the rest of the buffer stays zero.
            this.m_ProfileData = new byte[profileStore.Length];
            profileStore.Read(this.m_ProfileData, 0, this.m_ProfileData.Length);

            m_Attrs = IccProfile.ReadAttributes(this.m_ProfileData);
        }

        /// <summary>
        /// Gets color space for ICCProfile object.
        /// </summary>
        /// <seealso cref="ImGearColorSpace"/>
        public ImGearColorSpaceIDs ColorSpace
        {
            get
            {
                // Throws if the profile attributes do not contain a color space.
                return m_Attrs.ColorSpace.Value;
            }
        }
        /// <summary>
        /// Gets rendering intent for ICCProfile object.
        /// </summary>
        /// <seealso cref="ImGearRenderingIntents"/>
        public ImGearRenderingIntents RenderingIntent
        {
            get
            {
                return m_Attrs.RenderingIntent;
            }
        }

        /// <summary>
        /// Gets description of ICCProfile object.
        /// </summary>
        internal string Description
        {
            get
            {
                return m_Attrs.Description;
            }
        }
	}
}
