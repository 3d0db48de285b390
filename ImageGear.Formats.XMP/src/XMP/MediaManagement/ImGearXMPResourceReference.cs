using System.Collections.Generic;

namespace ImageGear.Formats.XMP.MediaManagement
{
    /// <summary>
    /// Represents a XMP media management resource reference.
    /// </summary>
    public class ImGearXMPResourceReference : ImGearXMPStructure
    {
        #region Constants and Fields
        /// <summary>
        /// Structure type of this structure.
        /// </summary>
        internal const string stRefStructureType = "http://ns.adobe.com/xap/1.0/sType/ResourceRef#";

        /// <summary>
        /// Base name of this structure as a namespace URI.
        /// </summary>
        internal const string stRef = "stRef";


        /// <summary>
        /// Contains value for InstanceID property.
        /// </summary>
        private ImGearXMPString instanceID;

        /// <summary>
        /// Contains value for DocumentID property.
        /// </summary>
        private ImGearXMPString documentID;

        /// <summary>
        /// Contains value for VersionID property.
        /// </summary>
        private ImGearXMPString versionID;

        /// <summary>
        /// Contains value for RenditionClass property.
        /// </summary>
        private ImGearXMPString renditionClass;

        /// <summary>
        /// Contains value for RenditionParams property.
        /// </summary>
        private ImGearXMPString renditionParams;

        /// <summary>
        /// Contains value for Manager property.
        /// </summary>
        private ImGearXMPString manager;

        /// <summary>
        /// Contains value for ManagerVariant property.
        /// </summary>
        private ImGearXMPString managerVariant;

        /// <summary>
        /// Contains value for ManageTo property.
        /// </summary>
        private ImGearXMPString manageTo;

        /// <summary>
        /// Contains value for ManageUI property.
        /// </summary>
        private ImGearXMPString manageUI;
        #endregion


        /// <summary>
        /// Creates a new instance of the ImGearXMPResourceReference class.
        /// </summary>
        public ImGearXMPResourceReference()
        {
        }

        #region Properties
        /// <summary>
        /// Gets or sets the InstanceID for this reference.
        /// </summary>
        public ImGearXMPString InstanceID
        {
            get
            {
                return instanceID;
            }
            set
            {
                // The value is stored as given, with no validation. Setting null clears the field
                // and leaves it out of GetXMP output.
                instanceID = value;
            }
        }
        /// <summary>
        /// Gets or sets the DocumentID for this reference.
        /// </summary>
        public ImGearXMPString DocumentID
        {
            get
            {
                return documentID;
            }
            set
            {
                documentID = value;
            }
        }
        /// <summary>
        /// Gets or sets the VersionID for this reference.
        /// </summary>
        public ImGearXMPString VersionID
        {
            get
            {
                return versionID;
            }
            set
            {
                versionID = value;
            }
        }
        /// <summary>
        /// Gets or sets the RenditionClass for this reference.
        /// </summary>
        public ImGearXMPString RenditionClass
        {
            get
            {
                return renditionClass;
            }
            set
            {
                renditionClass = value;
            }
        }
        /// <summary>
        /// Gets or sets the RenditionParams for this reference.
        /// </summary>
        public ImGearXMPString RenditionParams
        {
            get
            {
                return renditionParams;
            }
            set
            {
                renditionParams = value;
            }
        }
        /// <summary>
        /// Gets or sets the Manager for this reference.
        /// </summary>
        public ImGearXMPString Manager
        {
            get
            {
                return manager;
            }
            set
            {
                manager = value;
            }
        }
        /// <summary>
        /// Gets or sets the ManagerVariant for this reference.
        /// </summary>
        public ImGearXMPString ManagerVariant
        {
            get
            {
                return managerVariant;
            }
            set
            {
                managerVariant = value;
            }
        }
        /// <summary>
        /// Gets or sets the ManageTo for this reference.
        /// </summary>
        public ImGearXMPString ManageTo
        {
            get
            {
                return manageTo;
            }
            set
            {
                manageTo = value;
            }
        }
        /// <summary>
        /// Gets or sets the ManageUI for this reference.
        /// </summary>
        public ImGearXMPString ManageUI
        {
            get
            {
                return manageUI;
            }
            set
            {
                manageUI = value;
            }
        }
        #endregion


        //
        // Serialization methods
        //
        internal override void SetValueFromString(string parentPath)
        {
        }

        /// <summary>
        /// Deserializes an array of name-value pairs into a XMP structure object.
        /// </summary>
        /// <param name="nameandvalueArray">Contains name-value pairs where names are properties of the current structure and values are their values.</param>
        internal ImGearXMPResourceReference( NameAndValue[] nameandvalueArray )
        {
            // Unknown names are skipped, and a repeated name keeps its last value. Fields absent
            // from the array stay null. A null array throws NullReferenceException when Length is
            // read.
            for( int i = 0; i < nameandvalueArray.Length; i++ )
            {
                // Matching is case-sensitive on bare names. For example, "instanceID" matches, but
                // "InstanceID" does not.
                switch( nameandvalueArray[i].Name )
                {
                    case "instanceID":
                        // Each value is wrapped as given with the ImGearXMPString constructor.
                        instanceID = new ImGearXMPString( nameandvalueArray[ i ].Value );
                        break;
                    case "documentID":
                        documentID = new ImGearXMPString( nameandvalueArray[i].Value );
                        break;
                    case "versionID":
                        versionID = new ImGearXMPString( nameandvalueArray[i].Value );
                        break;
                    case "renditionClass":
                        renditionClass = new ImGearXMPString( nameandvalueArray[i].Value );
                        break;
                    case "renditionParams":
                        renditionParams = new ImGearXMPString( nameandvalueArray[i].Value );
                        break;
                    case "manager":
                        manager = new ImGearXMPString( nameandvalueArray[i].Value );
                        break;
                    case "managerVariant":
                        managerVariant = new ImGearXMPString( nameandvalueArray[i].Value );
                        break;
                    case "manageTo":
                        manageTo = new ImGearXMPString( nameandvalueArray[i].Value );
                        break;
                    case "manageUI":
                        manageUI = new ImGearXMPString( nameandvalueArray[i].Value );
                        break;
                }
            }
        }

        internal override void SetValues(NameAndValue[] nameandvalueArray )
        {
        }

        /// <summary>
        /// Serializes the current structure as a XMP string. Returns the serialized value as an array of name-value pairs.
        /// </summary>
        /// <returns>An array of name-value pairs, which represents the current structure as a XMP string in form of properties (names) and their values.</returns>
        internal override NameAndValue[] GetValues()
        {
            // Fields are written in a fixed order, using the same names the constructor reads.
            // Feeding this output back into the constructor restores every set field.
            List<NameAndValue> xmp = new List<NameAndValue>();

            // Null fields are left out entirely rather than written as empty values.
            if( instanceID != null )
            {
                xmp.Add( new NameAndValue( "instanceID", instanceID.Value ) );
            }

            if( documentID != null )
            {
                xmp.Add( new NameAndValue( "documentID", documentID.Value ) );
            }

            if( versionID != null )
            {
                xmp.Add( new NameAndValue( "versionID", versionID.Value ) );
            }

            if( renditionClass != null )
            {
                xmp.Add( new NameAndValue( "renditionClass", renditionClass.Value ) );
            }

            if( renditionParams != null )
            {
                xmp.Add( new NameAndValue( "renditionParams", renditionParams.Value ) );
            }

            if( manager != null )
            {
                xmp.Add( new NameAndValue( "manager", manager.Value ) );
            }

            if( managerVariant != null )
            {
                xmp.Add( new NameAndValue( "managerVariant", managerVariant.Value ) );
            }

            if( manageTo != null )
            {
                xmp.Add( new NameAndValue( "manageTo", manageTo.Value ) );
            }

            if( manageUI != null )
            {
                xmp.Add( new NameAndValue( "manageUI", manageUI.Value ) );
            }

            // When no field is set, the result is null rather than an empty array. Callers must
            // handle null.
            if( xmp.Count > 0 )
            {
                return xmp.ToArray();
            }

            return null;
        }
    }
}
