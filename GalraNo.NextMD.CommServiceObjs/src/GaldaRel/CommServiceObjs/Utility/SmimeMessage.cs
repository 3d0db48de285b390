/*
 * Decrypts a CMS enveloped (S/MIME) payload and pulls one attached file out of the MIME text
 * inside it. The constructor does all the work. DecryptMessage decodes and decrypts the payload,
 * and GetAttachment base64-decodes the inner message body to text. ExtractFileName and
 * ExtractAttachment then scan that text with plain string searches for the file name and the part
 * body. AttachmentName must be set before ExtractAttachment runs, because the name decides whether
 * the body is kept as text, cleaned as XML, or decoded from base64. Headers and boundaries are
 * located with Environment.NewLine, so the text is expected to use the platform's line break.
 */
using System;
using System.Text;
using System.IO;
using System.Security.Cryptography.Pkcs;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;

namespace GalraNo.GaldaRel.CommServiceObjs.Utility
{
    /// <summary>
    /// Decrypts the S/MIME encrypted messages
    /// </summary>
    public class SmimeMessage
    {
        /// <summary>
        /// Attached file content
        /// </summary>
        public byte[] Attachment { get; set; }

        /// <summary>
        /// Name of the attachment
        /// </summary>
        public string AttachmentName { get; set; }

        /// <summary>
        /// Encoding
        /// </summary>
        public string AttachmentEncoding { get; set; }

        /// <summary>
        /// Path of the certificate to decrypt the message
        /// </summary>
        public string CertificatePath { get; set; }

        /// <summary>
        /// Decrypts the message.
        /// </summary>
        /// <param name="encodedEnvelopedCms">The encoded enveloped CMS.</param>
        public SmimeMessage(byte[] encodedEnvelopedCms)
        {
            // All parsing runs here, so Attachment and AttachmentName are filled once the object
            // exists. Any decoding, decryption or parsing exception escapes from the constructor.
            DecryptMessage(encodedEnvelopedCms);
        }

        /// <summary>
        /// Decrypts the message.
        /// </summary>
        /// <param name="encodedEnvelopedCms">The encoded enveloped CMS.</param>
        private void DecryptMessage(byte[] encodedEnvelopedCms)
        {

            EnvelopedCms envelopedCms = new EnvelopedCms();
            // Decode must come before Decrypt, since Decrypt works on the recipient list and
            // encrypted content read here.
            envelopedCms.Decode(encodedEnvelopedCms);
            
            // With no arguments, Decrypt looks for a matching recipient certificate with a private
            // key in the current user's and local machine's certificate stores. It throws if none
            // matches, so the certificate has to be installed there.
            envelopedCms.Decrypt();

            // After Decrypt, ContentInfo.Content holds the plaintext, which is expected to be MIME
            // text with a base64 body.
            byte[] decryptedBytes = envelopedCms.ContentInfo.Content;

            GetAttachment(decryptedBytes);

        }

        /// <summary>
        /// Gets the content from the bytes.
        /// </summary>
        /// <param name="decryptedBytes">The decrypted bytes.</param>
        private void GetAttachment(byte[] decryptedBytes)
        {
            // The outer MIME text is read as ASCII. GetContentInBase64 then takes everything after
            // its first blank line as the base64 body.
            string stringBytes = System.Text.Encoding.ASCII.GetString(decryptedBytes);

            //Get the whole message in base64 encoding
            byte[] bytes = Convert.FromBase64String(GetContentInBase64(stringBytes));

            // The decoded body is itself a MIME message, read as UTF-8, which carries the filename
            // header and the attachment part.
            string messageAfterDecrption = System.Text.Encoding.UTF8.GetString(bytes);

            // Must run before ExtractAttachment, which branches on AttachmentName.
            ExtractFileName(messageAfterDecrption);

            ExtractAttachment(messageAfterDecrption);

        }



        /// <summary>
        /// Extracts the attachment.
        /// </summary>
        /// <param name="MultipartData">The multipart data.</param>
        private void ExtractAttachment(string MultipartData)
        {
            // IndexOf returns -1 when the marker is absent. A match at offset 0 is also treated as
            // absent by the > 0 test, and in both cases Attachment is left unset.
            if (MultipartData.IndexOf("attachment;") > 0)
            {

                int index = MultipartData.IndexOf("attachment;");

                // The slice runs from the marker to one character short of the end, so the last
                // character of the message is not included.
                string start = MultipartData.Substring(index, (MultipartData.Length - (index + 1))).ToString();


                string attachmentStart = System.Environment.NewLine + System.Environment.NewLine;

                // The part body starts after the first blank line following the marker; adding the
                // separator length skips past the two line breaks.
                int remainingStartIndex = start.IndexOf(attachmentStart) + attachmentStart.Length;
                start = start.Substring(remainingStartIndex, (start.Length - (remainingStartIndex + 1))).ToString();

                string endString = System.Environment.NewLine + '-';

                // The body ends at the first line break followed by '-', where a boundary line
                // starts. Adding 2 keeps the first two characters of that match in the slice.
                int remainingEndIndex = start.IndexOf(endString) + 2;

                string attachment = start.Substring(0, remainingEndIndex);

                byte[] AttachmentData;

                // The txt test is case-sensitive, while the xml test lowercases the name, so a
                // name containing both 'txt' and 'xml' takes the text path.
                if (this.AttachmentName.Contains("txt"))
                {
                    // Text attachments are kept as the UTF-8 bytes of the sliced text, trailing
                    // characters included.
                    AttachmentData = System.Text.Encoding.UTF8.GetBytes(attachment);
                }
                else if (this.AttachmentName.ToLower().Contains("xml") && attachment.IndexOf("<") >= 0)
                {
                    // The XML starts at the first '<', and the final character of the slice is
                    // dropped before the lines are rejoined.
                    attachment = ProcessXMLDoc(attachment.Substring(attachment.IndexOf("<"), attachment.Length - attachment.IndexOf("<") - 1));
                    // Rejoined XML may still hold tabs or other control characters, and these are
                    // stripped before encoding as UTF-8.
                    attachment = RemoveControlCharacter(attachment);
                    AttachmentData = System.Text.Encoding.UTF8.GetBytes(attachment);
                }
                else
                {
                    // Any other attachment is treated as base64. Line breaks and characters
                    // outside the base64 alphabet are removed, so FromBase64String sees one
                    // continuous string.
                    attachment = CleanAttachmentWithControlCharacter(attachment);
                    AttachmentData = Convert.FromBase64String(attachment);
                }

                this.Attachment = AttachmentData;
            }

           
        }

        /// <summary>
        /// Joins the XML text into a single line with no line breaks, handling lines that end in
        /// '=' specially.
        /// </summary>
        private string ProcessXMLDoc(string attachment)
        {
            StringBuilder buffer = new StringBuilder();
            string newlineSeperator = System.Environment.NewLine;
            // Splitting on each character of NewLine separately turns a CRLF into an empty entry
            // between the two, which the length check skips.
            string[] data = attachment.Split(newlineSeperator.ToCharArray());
            foreach (string lineString in data)
            {
                if (lineString.Length > 0)
                {
                    // A line ending in '=' is appended with its final two characters removed;
                    // every other non-empty line is appended whole.
                    if (lineString.Substring(lineString.Length - 1, 1) == "=")
                    {
                        buffer.Append(lineString.Substring(0, lineString.Length - 2));
                    }
                    else
                    {
                        buffer.Append(lineString);
                    }
                }
            }
            return buffer.ToString();
        }

        /// <summary>
        /// It removes the control characters form the string and append the character to the Stringbuilder and return the string
        /// </summary>
        /// <param name="attachment">The attachment.</param>
        /// <returns></returns>
        private string RemoveControlCharacter(string attachment)
        {
            StringBuilder buffer = new StringBuilder();
            for (int i = 0; i < attachment.Length; ++i)
            {
                char character = attachment[i];
                // char.IsControl is true for tab, CR, LF and the other C0 and C1 control
                // characters, so all of them are dropped.
                if (!char.IsControl(character))
                {
                    buffer.Append(character);
                }
            }
            return buffer.ToString();
        }

        /// <summary>
        /// This will extract the Attachment Name
        /// </summary>
        /// <param name="MultipartData">The multipart data.</param>
        private void ExtractFileName(string MultipartData)
        {
            // As in ExtractAttachment, the > 0 test also skips a match at offset 0, and
            // AttachmentName then stays null.
            if (MultipartData.IndexOf("filename=") > 0)
            {

                int index = MultipartData.IndexOf("filename=");

                string start = MultipartData.Substring(index, (MultipartData.Length - (index + 1))).ToString();

                string attachmentStart = "filename=" + "\\" + "\"";

                // The offset is IndexOf plus 11, the searched marker's length. For a header like
                // filename="abc.txt" with no backslash, IndexOf is -1, so the slice starts at
                // offset 10, just past filename= and the opening quote.
                int remainingStartIndex = start.IndexOf(attachmentStart) + attachmentStart.Length;

                start = start.Substring(remainingStartIndex, (start.Length - (remainingStartIndex + 1))).ToString();

                string endString = System.Environment.NewLine + System.Environment.NewLine;

                // The name runs up to the first blank line, so the filename header is expected to
                // be the last header before the part body.
                int remainingEndIndex = start.IndexOf(endString);

                string attachment = start.Substring(0, remainingEndIndex);

                // Dropping the last character removes the closing quote, so abc.txt" becomes
                // abc.txt.
                this.AttachmentName = attachment.Substring(0, (attachment.Length - 1));
            }

        }

        /// <summary>
        /// To extract the Attachment name from the attached file
        /// </summary>
        /// <param name="attachment">The Attachment.</param>
        private void ExtractAttchmentEncoding(string attachment)
        {
            if (attachment.IndexOf("filename=") > 0)
            {

                int index = attachment.IndexOf("filename=");

                string start = attachment.Substring(index, (attachment.Length - (index + 1))).ToString();

                string attachmentStart = "filename=" + "\\" + "\"";
                
                int remainingStartIndex = start.IndexOf(attachmentStart) + attachmentStart.Length;

                start = start.Substring(remainingStartIndex, (start.Length - (remainingStartIndex + 1))).ToString();

                string endString = System.Environment.NewLine + System.Environment.NewLine;

                int remainingEndIndex = start.IndexOf(endString);

                string Name = start.Substring(0, remainingEndIndex);

                this.AttachmentName = Name.Substring(0, (Name.Length - 1));
            }
        }


        /// <summary>
        /// Clean the attachment with control character.
        /// </summary>
        /// <param name="attachment">The attachment.</param>
        /// <returns></returns>
        private string CleanAttachmentWithControlCharacter(string attachment)
        {
            StringBuilder buffer = new StringBuilder();
            for (int i = 0; i < attachment.Length; ++i)
            {
                char currentCharacter = attachment[i];
                // Control characters are dropped first, then anything outside the base64 alphabet,
                // such as spaces or '-', is dropped too.
                if (!char.IsControl(currentCharacter))
                {
                    if (IsBase64(currentCharacter))
                    {
                        buffer.Append(currentCharacter);
                    }
                }
            }
            return buffer.ToString();
        }

        /// <summary>
        /// Determines whether the content is in Base64
        /// </summary>
        /// <param name="ch">The ch.</param>
        /// <returns>
        ///   <c>true</c> if it is Base64; otherwise, <c>false</c>.
        /// </returns>
        private bool IsBase64(char ch)
        {
            bool Result = false;
            var code = (int)ch;
            // Accepts A-Z (65-90), a-z (97-122), 0-9 (48-57), '+' (43), '/' (47) and the '='
            // padding character (61).
            if ((code >= 65 && code <= 90) ||
                                (code >= 97 && code <= 122) ||
                                 (code >= 48 && code <= 57) ||
                                 (code == 43) ||
                                 (code == 47) ||
                                 (code == 61))
            {
                Result = true;
            }
            return Result;
        }

        /// <summary>
        /// Gets the content in base64.
        /// </summary>
        /// <param name="fullMessage">The full message.</param>
        /// <returns></returns>
        private string GetContentInBase64(string fullMessage)
        {
            string start = System.Environment.NewLine + System.Environment.NewLine;

            // The body starts after the first blank line, which ends the headers.
            int StartIndex = fullMessage.IndexOf(start) + start.Length;
            int endIndex = fullMessage.Length - 1;

            StringBuilder builder =new StringBuilder();

            // A length of endIndex - StartIndex stops one character before the end of the text, so
            // the final character is left out.
            string ContentStr = fullMessage.Substring(StartIndex, (endIndex - StartIndex));
            // Removing line breaks and empty entries joins the wrapped base64 lines into one
            // string for Convert.FromBase64String.
            string[] result = ContentStr.Split(new string[] { System.Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);
            foreach (string chunk in result)
            {
                builder.Append(chunk);
            }

            return builder.ToString();
        }
    }
}
