/*
 * Defines the structured value types of the XMP Dynamic Media schema, each a subclass of
 * ImGearXMPStructure carrying the xmpDM namespace URI and prefix. Every type keeps its members in
 * nullable fields and converts them to and from NameAndValue arrays. SetValues reads pairs by
 * member name, parsing integers, reals, booleans, rationals and nested times as it goes. GetValues
 * writes back only the fields that are set. Marker, Media and BeatSpliceStretch hold ImGearXMPTime
 * values nested inside them.
 */
using System;
using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.Formats.XMP.DynamicMedia
{
    /// <summary>
    /// A project link made of a Type string and a Path string. Both start null and are filled only
    /// by the setters or by SetValues.
    /// </summary>
    public class ImGearXMPProjectLink : ImGearXMPStructure
    {
        /* Const */

        internal const string namespaceURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
        /// <summary>
        /// Every structure type in this file declares this same URI and prefix pair.
        /// </summary>
        internal const string namespacePrefix = "xmpDM";


        public ImGearXMPProjectLink()
        {
        }

        /* Properties */

        public ImGearXMPString Type
        {
            get
            {
                return _type;
            }
            set
            {
                _type = value;
            }
        }

        /* String */
        public ImGearXMPString Path
        {
            get
            {
                return _path;
            }
            set
            {
                _path = value;
            }
        }

        internal override void SetValueFromString(string value)
        {
        }


        internal ImGearXMPProjectLink(NameAndValue[] members)
            : base(members)
        {
        }

        /// <summary>
        /// Member names are matched case-sensitively. Unknown names are skipped, and a repeated
        /// name overwrites the earlier one. Unlike most types here, this one wraps the raw text
        /// with the constructor, so a null member value still gives a non-null field whose Value is
        /// null; GetValues then emits that name with a null value.
        /// </summary>
        internal override void SetValues(NameAndValue[] members)
        {
            for (int i = 0; i < members.Length; i++)
            {
                switch (members[i].Name)
                {
                    case "Type":
                        _type = new ImGearXMPString(members[i].Value);
                        break;
                    case "Path":
                        _path = new ImGearXMPString(members[i].Value);
                        break;
                }
            }
        }

        /// <summary>
        /// Emits Type before Path and skips null fields. It returns null rather than an empty array
        /// when neither field is set, so callers must treat null as "no members".
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> members = new List<NameAndValue>();
            if (_type != null)
            {
                members.Add(new NameAndValue("Type", _type.Value));
            }
            if (_path != null)
            {
                members.Add(new NameAndValue("Path", _path.Value));
            }


            if (members.Count > 0)
            {
                return members.ToArray();
            }
            return null;
        }

        /* Private */

        private ImGearXMPString _type;
        private ImGearXMPString _path;
    }


    /// <summary>
    /// A time made of an integer Value and a rational Scale. Both are optional and round-trip
    /// through the "Value" and "Scale" member names.
    /// </summary>
    public class ImGearXMPTime : ImGearXMPStructure
    {
        /* Const */

        internal const string namespaceURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
        internal const string namespacePrefix = "xmpDM";


        public ImGearXMPTime()
        {
        }

        /* Properties */

        public ImGearXMPInteger Value
        {
            get
            {
                return _value;
            }
            set
            {
                _value = value;
            }
        }

        public ImGearXMPRational Scale
        {
            get
            {
                return _scale;
            }
            set
            {
                _scale = value;
            }
        }

        internal override void SetValueFromString(string value)
        {
        }

        internal static ImGearXMPTime GetXMPTime(string value)
        {
            return null;
        }


        internal ImGearXMPTime(NameAndValue[] members)
            : base(members)
        {
        }

        internal override void SetValues(NameAndValue[] members)
        {
            for (int i = 0; i < members.Length; i++)
            {
                switch (members[i].Name)
                {
                    case "Value":
                        // int.Parse throws FormatException for non-integer text such as "12.5" and
                        // ArgumentNullException for null. Either one ends SetValues partway,
                        // leaving the earlier members already applied.
                        _value = new ImGearXMPInteger(int.Parse(members[i].Value));
                        break;
                    case "Scale":
                        // Parsing the scale text is left to ImGearRationalInt.FromString.
                        // GetValues writes it back through the rational value's ToString.
                        _scale = new ImGearXMPRational(ImGearRationalInt.FromString(members[i].Value));
                        break;
                }
            }
        }

        /// <summary>
        /// With only Value set, the result is a single "Value" pair holding the string form of the
        /// integer wrapper's Value. With neither field set, the result is null, not an empty array.
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> members = new List<NameAndValue>();
            if (_value != null)
            {
                members.Add(new NameAndValue("Value", _value.Value.ToString()));
            }
            if (_scale != null)
            {
                members.Add(new NameAndValue("Scale", _scale.Value.ToString()));
            }

            if (members.Count > 0)
            {
                return members.ToArray();
            }
            return null;
        }

        /* Private */

        private ImGearXMPInteger _value;
        private ImGearXMPRational _scale;
    }

    /// <summary>
    /// A timecode held as two strings: the time text and the name of its format.
    /// </summary>
    public class ImGearXMPTimecode : ImGearXMPStructure
    {
        /* Const */

        internal const string namespaceURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
        internal const string namespacePrefix = "xmpDM";


        public ImGearXMPTimecode()
        {
        }

        /* Properties */

        public ImGearXMPString TimeValue
        {
            get
            {
                return _timeValue;
            }
            set
            {
                _timeValue = value;
            }
        }

        public ImGearXMPString TimeFormat
        {
            get
            {
                return _timeFormat;
            }
            set
            {
                _timeFormat = value;
            }
        }

        internal override void SetValueFromString(string value)
        {
        }


        internal ImGearXMPTimecode(NameAndValue[] members)
            : base(members)
        {
        }

        /// <summary>
        /// The keys here are the lower-camel "timeValue" and "timeFormat", unlike the PascalCase
        /// keys of the other types in this file. GetValues writes the same spellings, so pairs
        /// produced here read back, but a pair named "TimeValue" is ignored.
        /// </summary>
        internal override void SetValues(NameAndValue[] members)
        {
            for (int i = 0; i < members.Length; i++)
            {
                switch (members[i].Name)
                {
                    case "timeValue":
                        _timeValue = new ImGearXMPString(members[i].Value);
                        break;
                    case "timeFormat":
                        _timeFormat = new ImGearXMPString(members[i].Value);
                        break;
                }
            }
        }

        /// <summary>
        /// Same rule as the other types: at most two pairs, in the order timeValue then timeFormat,
        /// or null when both are unset.
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> members = new List<NameAndValue>();
            if (_timeValue != null)
            {
                members.Add(new NameAndValue("timeValue", _timeValue.Value));
            }
            if (_timeFormat != null)
            {
                members.Add(new NameAndValue("timeFormat", _timeFormat.Value));
            }


            if (members.Count > 0)
            {
                return members.ToArray();
            }
            return null;
        }

        /* Private */

        private ImGearXMPString _timeValue;
        private ImGearXMPString _timeFormat;
    }

    /// <summary>
    /// A marker with a start time, a duration and five optional string attributes. The two times
    /// are ImGearXMPTime values nested inside the marker.
    /// </summary>
    public class ImGearXMPMarker : ImGearXMPStructure
    {
        /* Const */

        internal const string namespaceURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
        internal const string namespacePrefix = "xmpDM";


        public ImGearXMPMarker()
        {
        }

        /* Properties */

        public ImGearXMPTime StartTime
        {
            get
            {
                return _startTime;
            }
            set
            {
                _startTime = value;
            }
        }

        public ImGearXMPTime Duration
        {
            get
            {
                return _duration;
            }
            set
            {
                _duration = value;
            }
        }

        public ImGearXMPString Comment
        {
            get
            {
                return _comment;
            }
            set
            {
                _comment = value;
            }
        }

        public ImGearXMPString Name
        {
            get
            {
                return _name;
            }
            set
            {
                _name = value;
            }
        }

        public ImGearXMPString Location
        {
            get
            {
                return _location;
            }
            set
            {
                _location = value;
            }
        }

        public ImGearXMPString Target
        {
            get
            {
                return _target;
            }
            set
            {
                _target = value;
            }
        }

        public ImGearXMPString Type
        {
            get
            {
                return _type;
            }
            set
            {
                _type = value;
            }
        }

        internal override void SetValueFromString(string value)
        {
        }


        internal ImGearXMPMarker(NameAndValue[] members)
            : base(members)
        {
        }

        /// <summary>
        /// String members go through GetXMPString, so a null value leaves the field null and
        /// GetValues later omits it. The two time members pass their text to
        /// ImGearXMPTime.GetXMPTime.
        /// </summary>
        internal override void SetValues(NameAndValue[] members)
        {
            for (int i = 0; i < members.Length; i++)
            {
                switch (members[i].Name)
                {
                    case "StartTime":
                        _startTime = ImGearXMPTime.GetXMPTime(members[i].Value);
                        break;
                    case "Duration":
                        _duration = ImGearXMPTime.GetXMPTime(members[i].Value);
                        break;
                    case "Comment":
                        _comment = ImGearXMPString.GetXMPString(members[i].Value);
                        break;
                    case "Name":
                        _name = ImGearXMPString.GetXMPString(members[i].Value);
                        break;
                    case "Location":
                        _location = ImGearXMPString.GetXMPString(members[i].Value);
                        break;
                    case "Target":
                        _target = ImGearXMPString.GetXMPString(members[i].Value);
                        break;
                    case "Type":
                        _type = ImGearXMPString.GetXMPString(members[i].Value);
                        break;
                }
            }
        }

        /// <summary>
        /// Writes the set fields in declaration order, StartTime through Type, each as the ToString
        /// of its wrapper's Value. For the two times, that Value is the nested integer wrapper.
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> members = new List<NameAndValue>();
            if (_startTime != null)
            {
                members.Add(new NameAndValue("StartTime", _startTime.Value.ToString()));
            }
            if (_duration != null)
            {
                members.Add(new NameAndValue("Duration", _duration.Value.ToString()));
            }
            if (_comment != null)
            {
                members.Add(new NameAndValue("Comment", _comment.Value.ToString()));
            }
            if (_name != null)
            {
                members.Add(new NameAndValue("Name", _name.Value.ToString()));
            }
            if (_location != null)
            {
                members.Add(new NameAndValue("Location", _location.Value.ToString()));
            }
            if (_target != null)
            {
                members.Add(new NameAndValue("Target", _target.Value.ToString()));
            }
            if (_type != null)
            {
                members.Add(new NameAndValue("Type", _type.Value.ToString()));
            }


            if (members.Count > 0)
            {
                return members.ToArray();
            }
            return null;
        }

        /* Private */

        private ImGearXMPTime _startTime;
        private ImGearXMPTime _duration;
        private ImGearXMPString _comment;
        private ImGearXMPString _name;
        private ImGearXMPString _location;
        private ImGearXMPString _target;
        private ImGearXMPString _type;
    }

    /// <summary>
    /// A referenced media segment: path, track, start time, duration, a managed flag and a web
    /// statement.
    /// </summary>
    public class ImGearXMPMedia : ImGearXMPStructure
    {
        /* Const */

        internal const string namespaceURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
        internal const string namespacePrefix = "xmpDM";


        public ImGearXMPMedia()
        {
        }

        /* Properties */

        public ImGearXMPString Path
        {
            get
            {
                return _path;
            }
            set
            {
                _path = value;
            }
        }

        public ImGearXMPString Track
        {
            get
            {
                return _track;
            }
            set
            {
                _track = value;
            }
        }

        public ImGearXMPTime StartTime
        {
            get
            {
                return _startTime;
            }
            set
            {
                _startTime = value;
            }
        }

        public ImGearXMPTime Duration
        {
            get
            {
                return _duration;
            }
            set
            {
                _duration = value;
            }
        }

        public ImGearXMPBoolean Managed
        {
            get
            {
                return _managed;
            }
            set
            {
                _managed = value;
            }
        }

        public ImGearXMPString WebStatement
        {
            get
            {
                return _webStatement;
            }
            set
            {
                _webStatement = value;
            }
        }

        internal override void SetValueFromString(string value)
        {
        }


        internal ImGearXMPMedia(NameAndValue[] members)
            : base(members)
        {
        }

        /// <summary>
        /// Managed goes through ImGearXMPBoolean.FromString, the strings through GetXMPString and
        /// the times through GetXMPTime. Names not listed are ignored.
        /// </summary>
        internal override void SetValues(NameAndValue[] members)
        {
            for (int i = 0; i < members.Length; i++)
            {
                switch (members[i].Name)
                {
                    case "Path":
                        _path = ImGearXMPString.GetXMPString(members[i].Value);
                        break;
                    case "Track":
                        _track = ImGearXMPString.GetXMPString(members[i].Value);
                        break;
                    case "StartTime":
                        _startTime = ImGearXMPTime.GetXMPTime(members[i].Value);
                        break;
                    case "Duration":
                        _duration = ImGearXMPTime.GetXMPTime(members[i].Value);
                        break;
                    case "Managed":
                        _managed = ImGearXMPBoolean.FromString(members[i].Value);
                        break;
                    case "WebStatement":
                        _webStatement = ImGearXMPString.GetXMPString(members[i].Value);
                        break;
                }
            }
        }

        /// <summary>
        /// Produces up to six pairs in the order Path, Track, StartTime, Duration, Managed,
        /// WebStatement, or null when all are unset.
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> members = new List<NameAndValue>();
            if (_path != null)
            {
                members.Add(new NameAndValue("Path", _path.Value.ToString()));
            }
            if (_track != null)
            {
                members.Add(new NameAndValue("Track", _track.Value.ToString()));
            }
            if (_startTime != null)
            {
                members.Add(new NameAndValue("StartTime", _startTime.Value.ToString()));
            }
            if (_duration != null)
            {
                members.Add(new NameAndValue("Duration", _duration.Value.ToString()));
            }
            if (_managed != null)
            {
                members.Add(new NameAndValue("Managed", _managed.Value.ToString()));
            }
            if (_webStatement != null)
            {
                members.Add(new NameAndValue("WebStatement", _webStatement.Value.ToString()));
            }


            if (members.Count > 0)
            {
                return members.ToArray();
            }
            return null;
        }

        /* Private */

        private ImGearXMPString _path;
        private ImGearXMPString _track;
        private ImGearXMPTime _startTime;
        private ImGearXMPTime _duration;
        private ImGearXMPBoolean _managed;
        private ImGearXMPString _webStatement;
    }

    /// <summary>
    /// Settings for time-scale stretching: a quality string and two real numbers.
    /// </summary>
    public class ImGearXMPTimeScaleStretch : ImGearXMPStructure
    {
        /* Const */

        internal const string namespaceURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
        internal const string namespacePrefix = "xmpDM";


        public ImGearXMPTimeScaleStretch()
        {
        }

        /* Properties */

        public ImGearXMPString Quality
        {
            get
            {
                return _quality;
            }
            set
            {
                _quality = value;
            }
        }

        public ImGearXMPReal FrameSize
        {
            get
            {
                return _frameSize;
            }
            set
            {
                _frameSize = value;
            }
        }

        public ImGearXMPReal FrameOverlappingPercentage
        {
            get
            {
                return _frameOverlappingPercentage;
            }
            set
            {
                _frameOverlappingPercentage = value;
            }
        }

        internal override void SetValueFromString(string value)
        {
        }


        internal ImGearXMPTimeScaleStretch(NameAndValue[] members)
            : base(members)
        {
        }

        /// <summary>
        /// The FrameSize and FrameOverlappingPercentage text goes to ImGearXMPReal.Parse. Quality
        /// uses GetXMPString, so a null value leaves it null.
        /// </summary>
        internal override void SetValues(NameAndValue[] members)
        {
            for (int i = 0; i < members.Length; i++)
            {
                switch (members[i].Name)
                {
                    case "Quality":
                        _quality = ImGearXMPString.GetXMPString(members[i].Value);
                        break;
                    case "FrameSize":
                        _frameSize = ImGearXMPReal.Parse(members[i].Value);
                        break;
                    case "FrameOverlappingPercentage":
                        _frameOverlappingPercentage = ImGearXMPReal.Parse(members[i].Value);
                        break;
                }
            }
        }

        /// <summary>
        /// Emits Quality, FrameSize, FrameOverlappingPercentage in that order for the fields that
        /// are set, each as its Value's string form, or null when none are set.
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> members = new List<NameAndValue>();
            if (_quality != null)
            {
                members.Add(new NameAndValue("Quality", _quality.Value.ToString()));
            }
            if (_frameSize != null)
            {
                members.Add(new NameAndValue("FrameSize", _frameSize.Value.ToString()));
            }
            if (_frameOverlappingPercentage != null)
            {
                members.Add(new NameAndValue("FrameOverlappingPercentage", _frameOverlappingPercentage.Value.ToString()));
            }


            if (members.Count > 0)
            {
                return members.ToArray();
            }
            return null;
        }

        /* Private */

        private ImGearXMPString _quality;
        private ImGearXMPReal _frameSize;
        private ImGearXMPReal _frameOverlappingPercentage;
    }


    /// <summary>
    /// Settings for beat-splice stretching: a boolean flag, a real rise in decibels and a rise
    /// duration held as a nested ImGearXMPTime.
    /// </summary>
    public class ImGearXMPBeatSpliceStretch : ImGearXMPStructure
    {
        /* Const */

        internal const string namespaceURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
        internal const string namespacePrefix = "xmpDM";


        public ImGearXMPBeatSpliceStretch()
        {
        }

        /* Properties */

        public ImGearXMPBoolean UseFileBeatsMarker
        {
            get
            {
                return _useFileBeatsMarker;
            }
            set
            {
                _useFileBeatsMarker = value;
            }
        }

        public ImGearXMPReal RiseInDecibel
        {
            get
            {
                return _riseInDecibel;
            }
            set
            {
                _riseInDecibel = value;
            }
        }

        public ImGearXMPTime RiseInTimeDuration
        {
            get
            {
                return _riseInTimeDuration;
            }
            set
            {
                _riseInTimeDuration = value;
            }
        }

        internal override void SetValueFromString(string value)
        {
        }


        internal ImGearXMPBeatSpliceStretch(NameAndValue[] members)
            : base(members)
        {
        }

        /// <summary>
        /// The three members use three different parsers: boolean text, real text and time text. A
        /// repeated name keeps only the last value.
        /// </summary>
        internal override void SetValues(NameAndValue[] members)
        {
            for (int i = 0; i < members.Length; i++)
            {
                switch (members[i].Name)
                {
                    case "UseFileBeatsMarker":
                        _useFileBeatsMarker = ImGearXMPBoolean.FromString(members[i].Value);
                        break;
                    case "RiseInDecibel":
                        _riseInDecibel = ImGearXMPReal.Parse(members[i].Value);
                        break;
                    case "RiseInTimeDuration":
                        _riseInTimeDuration = ImGearXMPTime.GetXMPTime(members[i].Value);
                        break;
                }
            }
        }

        /// <summary>
        /// Writes UseFileBeatsMarker, RiseInDecibel, RiseInTimeDuration in that order when set. For
        /// the duration, only the nested time's Value part is converted to text.
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> members = new List<NameAndValue>();
            if (_useFileBeatsMarker != null)
            {
                members.Add(new NameAndValue("UseFileBeatsMarker", _useFileBeatsMarker.Value.ToString()));
            }
            if (_riseInDecibel != null)
            {
                members.Add(new NameAndValue("RiseInDecibel", _riseInDecibel.Value.ToString()));
            }
            if (_riseInTimeDuration != null)
            {
                members.Add(new NameAndValue("RiseInTimeDuration", _riseInTimeDuration.Value.ToString()));
            }


            if (members.Count > 0)
            {
                return members.ToArray();
            }
            return null;
        }

        /* Private */

        private ImGearXMPBoolean _useFileBeatsMarker;
        private ImGearXMPReal _riseInDecibel;
        private ImGearXMPTime _riseInTimeDuration;
    }
}
