using System;
using System.Collections.Generic;

namespace ImageGear.Formats.XMP.MediaManagement
{
    /// <summary>
    /// Represents an XMP version structure.
    /// </summary>
    public class ImGearXMPVersion : ImGearXMPStructure
    {
        /// <summary>
        /// Structure type of this structure.
        /// </summary>
        internal const string stVerStructureType = "http://ns.adobe.com/xap/1.0/sType/Version#";

        /// <summary>
        /// Base name of this structure as a namespace name.
        /// </summary>
        internal const string stVer = "stVer";


        /// <summary>
        /// Contains value for Comments property.
        /// </summary>
        private ImGearXMPString comments;
        /// <summary>
        /// Contains value for Event property.
        /// </summary>
        private ImGearXMPResourceEvent event_;
        /// <summary>
        /// Contains value for ModifyDate property.
        /// </summary>
        private ImGearXMPDate modifyDate;
        /// <summary>
        /// Contains value for Modifier property.
        /// </summary>
        private ImGearXMPString modifier;
        /// <summary>
        /// Contains value for Version property.
        /// </summary>
        private ImGearXMPString version;


        /// <summary>
        /// Initializes a new instance of the XMP version data structure.
        /// </summary>
        public ImGearXMPVersion()
        {
        }


        /// <summary>
        /// Gets or sets the comment on why this version was created.
        /// </summary>
        public ImGearXMPString Comments
        {
            get
            {
                return comments;
            }
            set
            {
                comments = value;
            }
        }
        /// <summary>
        /// Gets or sets the resource event for this version.
        /// </summary>
        public ImGearXMPResourceEvent Event
        {
            get
            {
                return event_;
            }
            set
            {
                // The nested event is held by reference. Changes made through the returned object
                // show in this version.
                event_ = value;
            }
        }
        /// <summary>
        /// Gets or sets the Date/Time this version was created.
        /// </summary>
        public ImGearXMPDate ModifyDate
        {
            get
            {
                return modifyDate;
            }
            set
            {
                modifyDate = value;
            }
        }
        /// <summary>
        /// Gets or sets the software agent that created this version.
        /// </summary>
        public ImGearXMPString Modifier
        {
            get
            {
                return modifier;
            }
            set
            {
                modifier = value;
            }
        }
        /// <summary>
        /// Gets or sets a version string.
        /// </summary>
        public ImGearXMPString Version
        {
            get
            {
                return version;
            }
            set
            {
                version = value;
            }
        }


        //
        // Serialization methods
        //
        internal override void SetValueFromString(string parentPath )
        {
        }

        /// <summary>
        /// Creates a XMP version structure from an array of name-value pairs.
        /// </summary>
        /// <param name="Version">An array of name-value pairs where names are properties of the structure and values are their values.</param>
        internal ImGearXMPVersion( NameAndValue[] Version )
            : base( Version )
        {
        }

        /// <summary>
        /// Deserializes an array of name-value pairs into a XMP structure object.
        /// This method should set the current XMP structure object's properties using the specified array of name-value pairs.
        /// </summary>
        /// <param name="nameandvalueArray">An array of name-value pairs where names are properties of the current structure and values are their values.</param>
        internal override void SetValues(NameAndValue[] nameandvalueArray )
        {
            // Unknown names are ignored, and the last of any duplicate names wins. Fields not
            // named in the array keep their current values, because nothing is cleared first. A
            // null array throws at Length.
            for( int index = 0; index < nameandvalueArray.Length; index++ )
            {
                // These names are capitalised ("Comments", "ModifyDate"), unlike the resource
                // event and reference fields. Matching is case-sensitive, so lowercase names are
                // skipped.
                switch( nameandvalueArray[index].Name )
                {
                    case "Comments":
                        comments = ImGearXMPString.GetXMPString( nameandvalueArray[index].Value );
                        break;
                    case "Event":
                        event_ = ImGearXMPResourceEvent.fromUTF8(nameandvalueArray[index].Value);
                        break;
                    case "ModifyDate":
                        // The text must be parseable by ImGearXMPDate.fromUTF8. GetXMP writes
                        // modifyDate.ToString(), so a round trip depends on the two formats
                        // agreeing.
                        modifyDate = ImGearXMPDate.Parse( nameandvalueArray[index].Value );
                        break;
                    case "Modifier":
                        modifier = ImGearXMPString.GetXMPString( nameandvalueArray[index].Value );
                        break;
                    case "Version":
                        version = ImGearXMPString.GetXMPString( nameandvalueArray[index].Value );
                        break;
                }
            }
        }

        /// <summary>
        /// Serializes the current structure as a XMP string. Returns the serialized value as an array of name-value pairs.
        /// </summary>
        /// <returns>An array of name-value pairs, which represents the current structure as a XMP string in form of properties (names) and their values.</returns>
        internal override NameAndValue[] GetValues()
        {
            // Output names match the Deserialize cases, in the order Comments, Event, ModifyDate,
            // Modifier, Version. Unset fields are omitted.
            List<NameAndValue> xmp = new List<NameAndValue>();

            if( comments != null )
            {
                xmp.Add( new NameAndValue( "Comments", comments.Value.ToString() ) );
            }

            if( event_ != null )
            {
                xmp.Add( new NameAndValue( "Event", event_.ToString() ) );
            }

            if( modifyDate != null )
            {
                xmp.Add( new NameAndValue( "ModifyDate", modifyDate.ToString() ) );
            }

            if( modifier != null )
            {
                xmp.Add( new NameAndValue( "Modifier", modifier.Value.ToString() ) );
            }

            if( version != null )
            {
                xmp.Add( new NameAndValue( "Version", version.Value.ToString() ) );
            }

            // When every field is null, the result is null rather than an empty array.
            if( xmp.Count > 0 )
            {
                return xmp.ToArray();
            }

            return null;
        }
    }
}
