namespace ImageGear.Formats.XMP.MicrosoftPhoto
{
    /// <summary>
    /// This class represents custom metadata in Microsoft.photo format.
    /// </summary>
    public class ImGearMicrosoftPhotoXMPMetadata : ImGearXMPFormatMetadata
    {
        /// <summary>
        /// The XMP namespace this schema writes its tags under; every typed getter and setter in
        /// the base class passes it to resolve the tag prefix.
        /// </summary>
        internal override string NamespaceURI
        {
            get { return mstrNamespaceURI; }
        }

        /// <summary>
        /// Prefix used when the metadata tree has no registration for NamespaceURI, so tags are
        /// still found and written as "MicrosoftPhoto:Name".
        /// </summary>
        internal override string DefaultNamespacePrefix
        {
            get { return mstrDefaultNamespacePrefix; }
        }

        /// <summary>
        /// Wraps an existing metadata tree; no namespace registration is added here, so prefix
        /// lookups rely on what the tree already holds or fall back to the default prefix.
        /// </summary>
        internal ImGearMicrosoftPhotoXMPMetadata(Core.ImGearMetadataTree metadata) :
            base(metadata)
        {
        }

        /// <overloads>
        /// Initializes a new instance of <see cref="ImGearMicrosoftPhotoXMPMetadata"/> class.
        /// </overloads>
        /// <summary>
        /// Initializes a new instance of <see cref="ImGearMicrosoftPhotoXMPMetadata"/> class.
        /// </summary>
        public ImGearMicrosoftPhotoXMPMetadata() :
            base()
        {
        }

        /// <summary>
        /// Serial number extracted from camera when last accessed.
        /// 
        /// The tag is created by Microsoft Windows Tagging Technology enabled software
        /// </summary>
        public ImGearXMPString CameraSerialNumber
        {
            // Returns null when the tag, its Description node or its value leaf is absent.
            get { return base.GetString("CameraSerialNumber"); }
            // Assigning null removes the tag from the Description node instead of storing an empty
            // value.
            set { base.SetValue("CameraSerialNumber", value); }
        }

        /// <summary>
        /// Date and time of when picture was originally acquired. 
        /// 
        /// The tag is created by Microsoft Windows Tagging Technology enabled software
        /// </summary>
        public ImGearXMPDate DateAcquired
        {
            get { return base.GetDate("DateAcquired"); }
            set { base.SetValue("DateAcquired", value); }
        }

        /// <summary>
        /// Flash manufacturer. 
        /// 
        /// The tag is created by Microsoft Windows Tagging Technology enabled software
        /// </summary>
        public ImGearXMPString FlashManufacturer
        {
            get { return base.GetString("FlashManufacturer"); }
            set { base.SetValue("FlashManufacturer", value); }
        }

        /// <summary>
        /// Flash model. 
        /// 
        /// The tag is created by Microsoft Windows Tagging Technology enabled software
        /// </summary>
        public ImGearXMPString FlashModel
        {
            get { return base.GetString("FlashModel"); }
            set { base.SetValue("FlashModel", value); }
        }

        /// <summary>
        /// Last set of user-tagged keywords 
        /// in a historical tree using MWG.Keywords format. 
        /// 
        /// MWG Global Tag ID - IPTC:Keywords
        /// 
        /// The tag is created by Microsoft Windows Tagging Technology enabled software
        /// </summary>
        public ImGearXMPBag<ImGearXMPString> LastKeywordIPTC
        {
            // Read as an unordered rdf:Bag of strings; null when the tag or its Bag node is
            // absent.
            get { return base.GetStringBag("LastKeywordIPTC"); }
            // Setting replaces the whole Bag; the previous items are not merged with the new ones.
            set { base.SetValue("LastKeywordIPTC", value); }
        }

        /// <summary>
        /// Last set of user-tagged keywords 
        /// in a historical tree using MWG.Keywords format. 
        /// 
        /// MWG Global Tag ID - XMP:Keywords
        /// 
        /// The tag is created by Microsoft Windows Tagging Technology enabled software
        /// </summary>
        public ImGearXMPBag<ImGearXMPString> LastKeywordXMP
        {
            get { return base.GetStringBag("LastKeywordXMP"); }
            set { base.SetValue("LastKeywordXMP", value); }
        }

        /// <summary>
        /// Lens manufacturer. 
        /// 
        /// The tag is created by Microsoft Windows Tagging Technology enabled software
        /// </summary>
        public ImGearXMPString LensManufacturer
        {
            get { return base.GetString("LensManufacturer"); }
            set { base.SetValue("LensManufacturer", value); }
        }

        /// <summary>
        /// Lens model type. 
        /// 
        /// The tag is created by Microsoft Windows Tagging Technology enabled software
        /// </summary>
        public ImGearXMPString LensModel
        {
            get { return base.GetString("LensModel"); }
            set { base.SetValue("LensModel", value); }
        }

        /// <summary>
        /// User-assigned rating from 0 to 5 in a historical tree using MWG.Rating format.
        /// 
        /// MWG Global Tag ID - XMP:Rating and EXIF:Rating and IPTC:Urgency
        /// </summary>
        public ImGearXMPInteger Rating
        {
            // The 0 to 5 range in the summary is not checked here; any stored text is handed to
            // the integer parser as it is.
            get { return base.GetInteger("Rating"); }
            set { base.SetValue("Rating", value); }
        }

        /// <summary>
        /// Static and shared by all instances; the base constructor reads it through NamespaceURI
        /// while building the registration node.
        /// </summary>
        private static string mstrNamespaceURI = "http://ns.microsoft.com/photo/1.0";
        private static string mstrDefaultNamespacePrefix = "MicrosoftPhoto";
    }
}
