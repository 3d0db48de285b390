/*
 * Reads the head section of an XHTML patient handout into string fields and derives related values
 * from the file's name. The filename constructor runs ParseByReader, which copies the file into
 * memory and lets StripOutXmlDTD turn the DOCTYPE into a comment so that a DTD-prohibiting
 * XmlReader accepts it. The reader then walks the elements up to body, taking the title text and
 * the content of recognised meta entries. Getters chain off the filename: LanguageType reads its
 * language tag, LanguageFileExtension maps Language back to a tag, FileCode strips that tag, and
 * the Corresponding properties build sibling filenames. Static members hold age bands and build
 * search strings.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Schema;

namespace GalraNo.EMR.PatientEducation
{    
    /// <summary>
    /// Plain holder pairing a version string with a date; nothing here checks that Version follows
    /// the pattern its summary describes.
    /// </summary>
    public class VersionInfo
    {        
        /// <summary>
        /// Version number vX.Y.Z
        /// </summary>
        public string Version { get; set; }
        /// <summary>
        /// Version date
        /// </summary>
        public DateTime Date { get; set; }
    }

    /// <summary>
    /// Instances come either from a file through the filename constructor or are filled property by
    /// property after the parameterless one. Every string field starts as the empty string rather
    /// than null, and the getters below test for exactly that.
    /// </summary>
    public class PatientEducationDocument
    {
        /// <summary>
        /// Assigned only in ParseByDocument and read by GetMetaAttributeValue, so that method needs
        /// ParseByDocument to have run first; the filename constructor parses with a reader and
        /// leaves this null.
        /// </summary>
        private XmlDocument _xmlDocument;
        /// <summary>
        /// Set true by the filename constructor only after parsing has finished without an
        /// exception; otherwise it changes only through DoesFileExist.
        /// </summary>
        private bool _fileExists = false;
        /// <summary>
        /// Nothing in the file supplies this; it stays Guid.Empty until a caller sets ID.
        /// </summary>
        private Guid _id = Guid.Empty;
        private string _filename = string.Empty;
        private string _title = string.Empty;
        private string _keywords = string.Empty;
        private string _documentType = string.Empty;
        /// <summary>
        /// Kept comma-separated, because the reader replaces each space in the meta content with a
        /// comma, e.g. "a b c" becomes "a,b,c".
        /// </summary>
        private string _icd9Codes = string.Empty;
        private string _cptCodes = string.Empty;
        private string _language = string.Empty;
        private string _source = string.Empty;
        private string _correspondingSpanish = string.Empty;
        private string _correspondingEnglish = string.Empty;
        /// <summary>
        /// Kept with doubled commas collapsed in a single Replace pass, e.g. "a,,b" becomes "a,b"
        /// but "a,,,b" becomes "a,,b".
        /// </summary>
        private string _categories = string.Empty;
        private string _age = string.Empty;
        private string _gender = string.Empty;
        private string _contentVersion = string.Empty;
        private string _manufacturingVersion = string.Empty;

        /// <summary>
        /// One named age band: StartAge and EndAge bound the band in months when IsMonth is true
        /// and in years otherwise, and TimeString is the unit text GetSearchAgeString appends when
        /// it prints the band.
        /// </summary>
        public class AgeGroup
        {
            public AgeGroup(string name, int startAge, int endAge, bool isMonth, string timeString)
            {
                Name = name;
                StartAge = startAge;
                EndAge = endAge;
                IsMonth = isMonth;
                TimeString = timeString;
            }
            public string Name { get; set; }
            public int StartAge { get; set; }
            public int EndAge { get; set; }
            public bool IsMonth { get; set; }
            public string TimeString { get; set; }
        }

        /// <summary>
        /// The kinds of node of a handout tree, by their image index: none, a group (category, age or gender), a handout.
        /// </summary>
        public enum NodeType
        {
            BLANK,
            GROUP,
            DOCUMENT
        }

        /// <summary>
        /// Both has no enum name of its own in search text; GetSearchGenderString spells it out as
        /// the two genders.
        /// </summary>
        public enum PatientGender
        {
            Male,
            Female,
            Both
        }
        /// <summary>
        /// Each member needs a matching tag in both LanguageType and LanguageFileExtension; a
        /// member missing from either makes that getter throw for it.
        /// </summary>
        public enum DocumentLanguage
        {
            Arabic,
            Bosnian,
            Chinese,
            English,
            Farsi,
            Haitian,
            Korean,
            Russian,
            Somali,
            Spanish,
            Tagalog,
            Vietnamese
        }

        /// <summary>
        /// The name of AgeGroups[0], and also what GetSearchAgeString returns when the selection
        /// covers every band.
        /// </summary>
        public const string AllAges = "All Ages";
        public const string DateOfBirth = "Patient Date of Birth";
        public const string GenderOfPatient = "Patient Gender";
        /// <summary>
        /// Order matters: index 0 is the catch-all that GetAgeGroup falls back to, and indices 1 to
        /// 10 are ascending bands that GetSearchAgeString merges when neighbours are both selected.
        /// Only the first two bands count months.
        /// </summary>
        public static readonly List<AgeGroup> AgeGroups = new List<AgeGroup> { new AgeGroup(AllAges, 0, 110, false, ""),
                                                                        new AgeGroup("Newborn (birth to 1 month)", 0, 1, true, " Month"), 
                                                                        new AgeGroup("Infant (2 to 23 months)", 2, 23, true, " Months"), 
                                                                        new AgeGroup("Preschool child (2 to 5 years)", 2, 5, false, " Years"), 
                                                                        new AgeGroup("Child (6 to 12 years)", 6, 12, false, " Years"), 
                                                                        new AgeGroup("Adolescent (13 to 18 years)", 13, 18, false, " Years"), 
                                                                        new AgeGroup("Early adult (19 to 24 years)", 19, 24, false, " Years"), 
                                                                        new AgeGroup("Adult (25 to 44 years)", 25, 44, false, " Years"), 
                                                                        new AgeGroup("Middle aged adult (45 to 64 years)", 45, 64, false, " Years"), 
                                                                        new AgeGroup("Early senior adult (65 to 79 years)", 65, 79, false, " Years"), 
                                                                        new AgeGroup("Later senior adult (80 to 110 years)", 80, 110, false, " Years") };

        /// <summary>
        /// Parses the header straight away, so a missing file or malformed XML makes the
        /// constructor throw and no instance is returned; an instance made this way therefore
        /// always has DoesFileExist true.
        /// </summary>
        public PatientEducationDocument(string filename)
        {
            try
            {
                // Must be set before ParseByReader, which opens whatever path _filename holds.
                _filename = filename;

                ParseByReader();
                _fileExists = true;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Leaves every field at its default: empty strings, Guid.Empty, DoesFileExist false and no
        /// loaded XmlDocument.
        /// </summary>
        public PatientEducationDocument()
        {
        }

        /// <summary>
        /// read the content attribute if exists
        /// </summary>
        /// <param name="reader">xmlreader</param>
        /// <returns>the value of the content attribute</returns>
        private string GetContentValue(XmlReader reader)
        {
            while (reader.MoveToNextAttribute())
            {
                if (reader.Name == "content")
                {
                    return reader.Value.Trim();
                }
            }
            return string.Empty;
        }


        /// <summary>
        /// Rewrites &lt;!DOCTYPE ...&gt; as &lt;!-- !DOCTYPE ... --&gt; by inserting "!-- " before
        /// "!DOCTYPE" and " --" before its first closing "&gt;". E.g. &lt;?xml
        /// version="1.0"?&gt;&lt;!DOCTYPE html PUBLIC "x"&gt; becomes &lt;?xml
        /// version="1.0"?&gt;&lt;!-- !DOCTYPE html PUBLIC "x" --&gt;. Any text before "&lt;?xml" is
        /// dropped. Returns true only when the buffer was replaced.
        /// </summary>
        private bool StripOutXmlDTD(ref byte[] buffer)
        {
            try
            {
                // ISO-8859-1 maps each byte to one character, so string indexes line up with byte
                // positions and re-encoding gives back the untouched bytes unchanged.
                string xmlString = Encoding.GetEncoding("iso-8859-1").GetString(buffer);
                int xmlIndex = xmlString.IndexOf("<?xml");
                // Both searches are case-sensitive and cover the whole buffer; the XML declaration
                // must come before the DOCTYPE, or the length passed to the first Substring is
                // negative and it throws.
                int dtdIndex = xmlString.IndexOf("!DOCTYPE");
                if ((dtdIndex != -1) && (xmlIndex != -1))
                {

                    int endDtd = xmlString.IndexOf(">", dtdIndex);
                    if (endDtd == -1)
                    {
                        return false;
                    }

                    StringBuilder builder = new StringBuilder();

                    builder.Append(xmlString.Substring(xmlIndex, dtdIndex - xmlIndex));
                    builder.Append(@"!-- ");
                    builder.Append(xmlString.Substring(dtdIndex, endDtd - dtdIndex));
                    builder.Append(@" --");
                    builder.Append(xmlString.Substring(endDtd));

                    buffer = Encoding.GetEncoding("iso-8859-1").GetBytes(builder.ToString());
                }
                else
                {
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        /// <summary>
        /// Loads the whole file into memory, comments out its DOCTYPE, and then scans only the head
        /// for the title and known meta entries, leaving each field it does not find at its
        /// previous value.
        /// </summary>
        private void ParseByReader()
        {
            XmlReader reader = null;
            FileStream stream = null;
            MemoryStream memStream = null;

            try
            {
                memStream = new MemoryStream();
                stream = new FileStream(_filename, FileMode.Open, FileAccess.Read);
                // Sized to the whole file so that the DOCTYPE rewrite runs over the first chunk
                // read; commentedOutXmlDtd stops further rewrite attempts once one succeeds.
                byte[] buffer = new Byte[stream.Length];
                bool commentedOutXmlDtd = false;

                while (stream.Read(buffer, 0, buffer.Length) > 0)
                {
                    if (!commentedOutXmlDtd)
                    {
                        commentedOutXmlDtd = StripOutXmlDTD(ref buffer);
                    }

                    memStream.Write(buffer, 0, buffer.Length);
                }
                memStream.Flush();
                // The file handle is released here because the reader below works only on the
                // in-memory copy.
                stream.Dispose();
                memStream.Seek(0, SeekOrigin.Begin);

                XmlReaderSettings settings = new XmlReaderSettings();
                settings.ValidationType = ValidationType.None;
                settings.IgnoreComments = true;
                settings.IgnoreProcessingInstructions = true;
                settings.IgnoreWhitespace = true;
                // A DOCTYPE would make the reader throw with this setting, which is why
                // StripOutXmlDTD has to run first; IgnoreComments then skips the commented-out
                // declaration.
                settings.ProhibitDtd = true;
                // Turned off so that characters outside the XML character ranges in the handout
                // text do not stop the parse.
                settings.CheckCharacters = false;
                settings.ValidationFlags = XmlSchemaValidationFlags.None;

                reader = XmlReader.Create(memStream, settings);

                // read the header section.
                while (reader.Read())
                {
                    // Text nodes pass this test but nothing below acts on them; only elements are
                    // handled.
                    if ((reader.NodeType == XmlNodeType.Element) || (reader.NodeType == XmlNodeType.Text))
                    {
                        if (reader.NodeType == XmlNodeType.Element)
                        {
                            // Everything from the first body element on is never read, including
                            // any meta element placed after it.
                            if (reader.Name == "body")
                            {
                                break; // all the information we need is in the header.
                            }
                            else if (reader.Name == "title")
                            {
                                // Takes the node right after <title>: for <title>Flu</title> that
                                // is the text "Flu", and for <title></title> it is the end tag,
                                // whose value is empty.
                                reader.Read(); // get the value of this node.
                                _title = reader.Value;
                            }
                            else if (reader.Name == "meta")
                            {
                                // Matches attribute values, not names, exactly and
                                // case-sensitively; the first attribute whose value is a known key
                                // picks the field, and the break ends the search on that element.
                                while (reader.MoveToNextAttribute())
                                {
                                    if (reader.Value == "Keywords")
                                    {
                                        _keywords = GetContentValue(reader);
                                        break;
                                    }
                                    else if (reader.Value == "docType")
                                    {
                                        _documentType = GetContentValue(reader);
                                        break;
                                    }
                                    else if (reader.Value == "ICD9CM")
                                    {
                                        _icd9Codes = GetContentValue(reader);
                                        // Two spaces in a row give an empty entry, e.g. "a  b"
                                        // becomes "a,,b".
                                        _icd9Codes = _icd9Codes.Replace(" ", ",");
                                        break;
                                    }
                                    else if (reader.Value == "CPT")
                                    {
                                        _cptCodes = GetContentValue(reader);
                                        _cptCodes = _cptCodes.Replace(" ", ",");
                                        break;
                                    }
                                    else if (reader.Value == "Source")
                                    {
                                        _source = GetContentValue(reader);
                                        break;
                                    }
                                    else if (reader.Value == "Categories")
                                    {
                                        _categories = GetContentValue(reader);
                                        _categories = _categories.Replace(",,", ",");
                                        break;
                                    }
                                    else if (reader.Value == "CategoryID")
                                    {
                                        // Recognised only so that the search ends: its content is
                                        // not read, and no other key on the same meta element is
                                        // checked.
                                        break;
                                    }
                                    else if (reader.Value == "Age")
                                    {
                                        _age = GetContentValue(reader);
                                        break;
                                    }
                                    else if (reader.Value == "Gender")
                                    {
                                        _gender = GetContentValue(reader);
                                        break;
                                    }
                                    else if (reader.Value == "Alternative.es-us")
                                    {
                                        _correspondingSpanish = GetContentValue(reader);
                                        break;
                                    }
                                    else if (reader.Value == "Alternative.en-us")
                                    {
                                        _correspondingEnglish = GetContentValue(reader);
                                        break;
                                    }
                                    else if (reader.Value == "contentVersion")
                                    {
                                        _contentVersion = GetContentValue(reader);
                                        break;
                                    }
                                    else if (reader.Value == "manufacturingVersion")
                                    {
                                        _manufacturingVersion = GetContentValue(reader);
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }

                // On success the reader and memory stream are closed here; the file stream was
                // already disposed after the copy.
                reader.Close();
                memStream.Dispose();
            }
            catch (Exception e)
            {
                if (reader != null)
                {
                    reader.Close();
                }

                if (memStream != null)
                {
                    memStream.Dispose();
                }

                if (stream != null)
                {
                    stream.Dispose();
                }

                throw e;
            }
        }

        /// <summary>
        /// Alternative parse with a full XmlDocument. Unlike ParseByReader, it also fills Language,
        /// finds the title anywhere in the tree, and does not touch the age, gender,
        /// alternative-language or version fields.
        /// </summary>
        private void ParseByDocument()
        {
            try
            {
                _xmlDocument = new XmlDocument();
                // With no resolver, Load does not fetch external resources such as a referenced
                // DTD.
                _xmlDocument.XmlResolver = null;
                _xmlDocument.Load(_filename);
                _keywords = GetMetaAttributeValue("Keywords");
                _documentType = GetMetaAttributeValue("docType");
                _icd9Codes = GetMetaAttributeValue("ICD9CM", false, true);
                _cptCodes = GetMetaAttributeValue("CPT", false, true);
                _language = GetMetaAttributeValue("Language");
                _source = GetMetaAttributeValue("Source");
                _categories = GetMetaAttributeValue("Categories", true, false);

                // FindNode searches depth-first in document order, so the first title element
                // found is used, and its InnerText includes the text of any child nodes.
                XmlNode node = FindNode("title", _xmlDocument.ChildNodes);
                if (node != null)
                {
                    _title = node.InnerText;
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Returns the meta content exactly as stored, with neither comma rewrite applied.
        /// </summary>
        private string GetMetaAttributeValue(string attributeName)
        {
            try
            {
                return GetMetaAttributeValue(attributeName, false, false);
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Returns the content attribute of the first meta element anywhere whose name attribute
        /// equals attributeName exactly. A missing element or a missing content attribute gives the
        /// empty string.
        /// </summary>
        private string GetMetaAttributeValue(string attributeName, bool removeExtraComma, bool replaceSpaceWithComma)
        {
            try
            {
                XmlNode node = _xmlDocument.SelectSingleNode("//meta[@name='" + attributeName + "']");
                if (node == null)
                {
                    return string.Empty;
                }

                XmlNode contentNode = node.Attributes.GetNamedItem("content");
                if (contentNode == null)
                {
                    return string.Empty;
                }

                // removeExtraComma wins: when both flags are true, only the ",," collapse is
                // applied.
                if (removeExtraComma)
                {
                    return contentNode.Value.Replace(",,", ",");
                }
                else if (replaceSpaceWithComma)
                {
                    return contentNode.Value.Replace(" ", ",");
                }
                return contentNode.Value;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Getting this value can also set Language and can throw, because it reads
        /// LanguageFileExtension.
        /// </summary>
        public string FileCode
        {
            get
            {
                if (string.IsNullOrEmpty(Filename)
                    || string.IsNullOrEmpty(LanguageFileExtension))
                {
                    return string.Empty;
                }

                // E.g. with Language "English", C:\docs\abc123_en-us.html gives "abc123_en-us",
                // then "abc123_" without the tag, then "abc123" without underscores; underscores
                // inside the code are removed too.
                return Path.GetFileNameWithoutExtension(_filename).Replace(LanguageFileExtension, "").Replace("_","");
            }
        }

        /// <summary>
        /// Pre-order depth-first search with exact, case-sensitive name matching; an empty name or
        /// a null list returns null at once.
        /// </summary>
        private XmlNode FindNode(string nodeName, XmlNodeList nodeList)
        {
            try
            {
                if ((nodeName == string.Empty) || (nodeList == null))
                {
                    return null;
                }

                foreach (XmlNode node in nodeList)
                {
                    if (node.Name == nodeName)
                    {
                        return node;
                    }
                    else
                    {
                        if (node.ChildNodes.Count > 0)
                        {
                            XmlNode found = FindNode(nodeName, node.ChildNodes);
                            if (found != null)
                            {
                                return found;
                            }
                        }
                    }
                }
                return null;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Matches trimmed input against band names regardless of case, e.g. " adult (25 to 44
        /// years) " returns the Adult band; null input throws on Trim.
        /// </summary>
        public static AgeGroup GetAgeGroup(string sAgeGroup)
        {

            foreach (AgeGroup group in AgeGroups)
            {
                if (sAgeGroup.Trim().ToUpper() == group.Name.ToUpper())
                {
                    return group;

                }
            }

            // Any text that matches no band, including the empty string, maps to the All Ages
            // band.
            return AgeGroups[0];

        }

        /// <summary>
        /// Both gives "Male &amp;&amp; Female"; the others give their enum name, "Male" or
        /// "Female".
        /// </summary>
        public static string GetSearchGenderString(PatientGender gender)
        {
            if (gender == PatientGender.Both)
            {
                return "Male && Female";
            }
            else
            {
                return gender.ToString();
            }
        }

        /// <summary>
        /// List.Contains uses reference equality here, because AgeGroup does not override Equals,
        /// so the selection must hold the AgeGroups instances themselves, such as those from
        /// GetAgeGroup. Neighbouring selected bands merge into one bracketed range: Child,
        /// Adolescent and Adult give "Age: [6 - 18 Years] [25 - 44 Years] ". An empty selection
        /// gives "Age: ".
        /// </summary>
        public static string GetSearchAgeString(List<AgeGroup> searchAgeGroups)
        {
            // The count test treats a selection holding as many entries as there are bands (10) as
            // all ages.
            if (searchAgeGroups.Contains(AgeGroups[0]) || searchAgeGroups.Count == (AgeGroups.Count - 1))
            {
                return AllAges;
            }

            string age = string.Empty;
            bool firstCheck = true;

            string time;
            AgeGroup startGroup = null;
            // Starts at 1 to skip the catch-all; firstCheck is true while no range is open, and
            // startGroup remembers where the open range began.
            for (int i = 1; i < AgeGroups.Count; i++)
            {
                if (firstCheck)
                {
                    if (searchAgeGroups.Contains(AgeGroups[i]))
                    {
                        firstCheck = false;
                        startGroup = AgeGroups[i];
                        age += "[" + AgeGroups[i].StartAge;
                    }
                    else
                    {
                        continue;
                    }
                }
                else
                {
                    if (!searchAgeGroups.Contains(AgeGroups[i]))
                    {
                        firstCheck = true;
                        // Closes the open range at the band before i. Its start unit is written
                        // only when the range crosses from months to years: Infant plus Preschool
                        // gives "[2 Months - 5 Years] ".
                        age += (startGroup.IsMonth != AgeGroups[i - 1].IsMonth ? startGroup.TimeString : "") + " - " + AgeGroups[i - 1].EndAge + AgeGroups[i - 1].TimeString + "] ";
                    }
                }
            }

            // Closes a range still open after the last band, e.g. Later senior alone gives "[80 -
            // 110 Years] ".
            if (!firstCheck)
            {
                time = AgeGroups[AgeGroups.Count - 1].IsMonth ? " Month" : " Years";
                age += (startGroup.IsMonth != AgeGroups[AgeGroups.Count - 1].IsMonth ? startGroup.TimeString : "") + " - " + AgeGroups[AgeGroups.Count - 1].EndAge + time + "] ";
            }

            return "Age: " + age;
        }

        public string Title
        {
            get
            {
                return _title;
            }
            set
            {
                _title = value;
            }
        }

        public string Keywords
        {
            get
            {
                return _keywords;
            }
            set
            {
                _keywords = value;
            }
        }

        public string DocumentType
        {
            get
            {
                return _documentType;
            }
            set
            {
                _documentType = value;
            }
        }

        public string Icd9Codes
        {
            get
            {
                return _icd9Codes;
            }
            set
            {
                _icd9Codes = value;
            }
        }

        public string CptCodes
        {
            get
            {
                return _cptCodes;
            }
            set
            {
                _cptCodes = value;
            }
        }

        /// <summary>
        /// Filled only by ParseByDocument or a caller, and also by LanguageFileExtension when it is
        /// found empty.
        /// </summary>
        public string Language
        {
            get
            {
                return _language;
            }
            set
            {
                _language = value;
            }
        }

        /// <summary>
        /// Tests the whole path, not just the file name, and the first tag found in this order
        /// wins. E.g. docs\x_ru-us.html gives Russian, and a path with no listed tag, including an
        /// empty Filename, throws.
        /// </summary>
        public DocumentLanguage LanguageType
        {
            get
            {
                if (Filename.Contains("es-us"))
                {
                    return DocumentLanguage.Spanish;
                }
                else if (Filename.Contains("en-us"))
                {
                    return DocumentLanguage.English;
                }
                else if (Filename.Contains("ru-us"))
                {
                    return DocumentLanguage.Russian;
                }
                else if (Filename.Contains("vi-us"))
                {
                    return DocumentLanguage.Vietnamese;
                }
                else if (Filename.Contains("tl-us"))
                {
                    return DocumentLanguage.Tagalog;
                }
                else if (Filename.Contains("so-us"))
                {
                    return DocumentLanguage.Somali;
                }
                else if (Filename.Contains("ko-us"))
                {
                    return DocumentLanguage.Korean;
                }
                else if (Filename.Contains("ht-us"))
                {
                    return DocumentLanguage.Haitian;
                }
                else if (Filename.Contains("fa-us"))
                {
                    return DocumentLanguage.Farsi;
                }
                else if (Filename.Contains("ar-us"))
                {
                    return DocumentLanguage.Arabic;
                }
                else if (Filename.Contains("bs-us"))
                {
                    return DocumentLanguage.Bosnian;
                }
                else if (Filename.Contains("zh-us"))
                {
                    return DocumentLanguage.Chinese;
                }
                else
                {
                    throw new Exception("Unable to identify language by extension.");
                }
            }
        }

        /// <summary>
        /// Compares Language with the enum names regardless of case, e.g. "spanish" gives "es-us";
        /// unrecognised text throws even if the filename carries a tag.
        /// </summary>
        public string LanguageFileExtension
        {
            get
            {
                // Getting this value writes Language, so later reads see the value derived from
                // the filename rather than an empty string.
                if (this.Language == string.Empty)
                {
                    // default to language type, for legacy users.
                    this.Language = this.LanguageType.ToString();
                }

                if (this.Language.Equals(DocumentLanguage.English.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "en-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Spanish.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "es-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Russian.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "ru-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Tagalog.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "tl-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Somali.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "so-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Korean.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "ko-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Haitian.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "ht-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Vietnamese.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "vi-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Farsi.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "fa-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Arabic.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "ar-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Bosnian.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "bs-us";
                }
                else if (this.Language.Equals(DocumentLanguage.Chinese.ToString(), StringComparison.InvariantCultureIgnoreCase))
                {
                    return "zh-us";
                }
                else
                {
                    throw new Exception("Unklnown language!");
                }
            }
        }

        public string Source
        {
            get
            {
                return _source;
            }
            set
            {
                _source = value;
            }
        }

        /// <summary>
        /// Built and cached from FileCode only while the field is empty, e.g. code abc123 gives
        /// "abc123_es-us.html". If FileCode is empty, the result stays empty and is built again on
        /// the next read.
        /// </summary>
        public string CorrespondingSpanish
        {
            get
            {
                if (_correspondingSpanish == string.Empty)
                {
                    string sFileCode = FileCode;
                    if (sFileCode != string.Empty)
                    {
                        _correspondingSpanish = sFileCode + "_es-us.html";
                    }
                }
                return _correspondingSpanish;
            }
            set
            {
                _correspondingSpanish = value;
            }
        }

        /// <summary>
        /// Same rule as CorrespondingSpanish, with the "_en-us.html" suffix, e.g. abc123 gives
        /// "abc123_en-us.html".
        /// </summary>
        public string CorrespondingEnglish
        {
            get
            {
                if (_correspondingEnglish == string.Empty)
                {
                    string sFileCode = FileCode;
                    if (sFileCode != string.Empty)
                    {
                        _correspondingEnglish = sFileCode + "_en-us.html";
                    }
                }
                return _correspondingEnglish;
            }
            set
            {
                _correspondingEnglish = value;
            }
        }

        public string Filename
        {
            get
            {
                return _filename;
            }
            set
            {
                _filename = value;
            }
        }

        public Guid ID
        {
            get
            {
                return _id;
            }
            set
            {
                _id = value;
            }
        }

        /// <summary>
        /// Uses Guid's default hyphenated format and has no setter; it changes only through ID.
        /// </summary>
        public string IDString
        {
            get
            {
                return _id.ToString();
            }
        }

        public string Categories
        {
            get
            {
                return _categories;
            }
            set
            {
                _categories = value;
            }
        }

        /// <summary>
        /// Writable, so after construction it reports whatever a caller last assigned rather than
        /// checking the disk.
        /// </summary>
        public bool DoesFileExist
        {
            get
            {
                return _fileExists;
            }
            set
            {
                _fileExists = value;
            }
        }

        public string Gender
        {
            get
            {
                return _gender;
            }
            set
            {
                _gender = value;
            }
        }

        /// <summary>
        /// Holds the raw meta text; GetAgeGroup can map it to a band, falling back to All Ages.
        /// </summary>
        public string Age
        {
            get
            {
                return _age;
            }
            set
            {
                _age = value;
            }
        }

        public string ContentVersion
        {
            get
            {
                return _contentVersion;
            }
            set
            {
                _contentVersion = value;
            }
        }

        public string ManufacturingVersion
        {
            get
            {
                return _manufacturingVersion;
            }
            set
            {
                _manufacturingVersion = value;
            }
        }
    }
}
