using System;
using System.Collections.Generic;

namespace ImageGear.Formats.XMP.MediaManagement
{
    /// <summary>
    /// Represents the XMP resource event class.
    /// </summary>
    public class ImGearXMPResourceEvent : ImGearXMPStructure
    {
        /// <summary>
        /// Structure type of this structure.
        /// </summary>
        internal const string stEvtStructureType = "http://ns.adobe.com/xap/1.0/sType/ResourceEvent#";

        /// <summary>
        /// Base name of this structure as a namespace name.
        /// </summary>
        internal const string stEvt = "stEvt";


        /// <summary>
        /// Contains values like created, converted, copied, cropped etc.
        /// </summary>
        private ImGearXMPString action;
        /// <summary>
        /// Contains value for InstanceID property.
        /// </summary>
        private ImGearXMPString instanceID;
        /// <summary>
        /// Contains value for Parameters property.
        /// </summary>
        private ImGearXMPString parameters;
        /// <summary>
        /// Contains value for SoftwareAgent property.
        /// </summary>
        private ImGearXMPString softwareAgent;
        /// <summary>
        /// Contains value for When property.
        /// </summary>
        private ImGearXMPDate when;


        /// <summary>
        /// Creates a new instance of the ImGearXMPResourceEvent class.
        /// </summary>
        public ImGearXMPResourceEvent()
        {
        }


        /// <summary>
        /// Gets or sets whether the image was created, converted, copied, cropped etc.
        /// </summary>
        public ImGearXMPString Action
        {
            get
            {
                return action;
            }
            set
            {
                // Any string is accepted. Nothing here limits it to the kinds listed in the
                // summary.
                action = value;
            }
        }
        /// <summary>
        /// Gets or sets the instance ID.
        /// </summary>
        public ImGearXMPString InstanceID
        {
            get
            {
                return instanceID;
            }
            set
            {
                instanceID = value;
            }
        }
        /// <summary>
        /// Gets or sets the parameters.
        /// </summary>
        public ImGearXMPString Parameters
        {
            get
            {
                return parameters;
            }
            set
            {
                parameters = value;
            }
        }
        /// <summary>
        /// Gets or sets the software agent.
        /// </summary>
        public ImGearXMPString SoftwareAgent
        {
            get
            {
                return softwareAgent;
            }
            set
            {
                softwareAgent = value;
            }
        }
        /// <summary>
        /// Gets or sets the date/time this version was created.
        /// </summary>
        public ImGearXMPDate When
        {
            get
            {
                return when;
            }
            set
            {
                when = value;
            }
        }


        //
        // Serialization methods
        //
        internal override void SetValueFromString(string parentPath )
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
                // Matching is case-sensitive on the bare names that GetXMP writes, such as
                // "action" and "when".
                switch( nameandvalueArray[index].Name )
                {
                    case "action":
                        action = ImGearXMPString.GetXMPString( nameandvalueArray[index].Value );
                        break;
                    case "instanceID":
                        instanceID = ImGearXMPString.GetXMPString( nameandvalueArray[index].Value );
                        break;
                    case "parameters":
                        parameters = ImGearXMPString.GetXMPString( nameandvalueArray[index].Value );
                        break;
                    case "softwareAgent":
                        softwareAgent = ImGearXMPString.GetXMPString( nameandvalueArray[index].Value );
                        break;
                    case "when":
                        // The date text is parsed here. What GetXMP writes for "when" must be text
                        // that ImGearXMPDate.fromUTF8 accepts, or a round trip loses the value.
                        when = ImGearXMPDate.Parse( nameandvalueArray[index].Value );
                        break;
                }
            }
        }

        /// <summary>
        /// Creates a XMP resource event from an array of name-value pairs.
        /// </summary>
        /// <param name="nameandvalueArray">An array of name-value pairs where names are properties of the current structure and values are their values.</param>
        internal ImGearXMPResourceEvent( NameAndValue[] nameandvalueArray )
        {
            // Construction reuses SetValues, so both paths share one table of names.
            SetValues( nameandvalueArray );
        }

        /// <summary>
        /// Serializes the current structure as a XMP string. Returns the serialized value as an array of name-value pairs.
        /// </summary>
        /// <returns>An array of name-value pairs, which represents the current structure as a XMP string in form of properties (names) and their values.</returns>
        internal override NameAndValue[] GetValues()
        {
            // Output names match the Deserialize cases, in the order action, instanceID,
            // parameters, softwareAgent, when. Unset fields are omitted.
            List<NameAndValue> xmp = new List<NameAndValue>();

            if( action != null )
            {
                xmp.Add( new NameAndValue( "action", action.Value.ToString() ) );
            }

            if( instanceID != null )
            {
                xmp.Add( new NameAndValue( "instanceID", instanceID.Value.ToString() ) );
            }

            if( parameters != null )
            {
                xmp.Add( new NameAndValue( "parameters", parameters.Value.ToString() ) );
            }

            if( softwareAgent != null )
            {
                xmp.Add(new NameAndValue("softwareAgent", softwareAgent.Value.ToString()));
            }

            if( when != null )
            {
                // The date goes through the object's own ToString, not a Value property as the
                // string fields do.
                xmp.Add( new NameAndValue( "when", when.ToString() ) );
            }

            // When no field is set, the result is null rather than an empty array.
            if( xmp.Count > 0 )
            {
                return xmp.ToArray();
            }

            return null;
        }

        internal static ImGearXMPResourceEvent fromUTF8( string s ) {
            return null;
        }
    }
}
