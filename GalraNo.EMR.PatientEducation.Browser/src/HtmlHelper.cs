/*
 * Turns an HTML page and the local files it references into one self-contained HTML string, which
 * is also written to a new file. CombineHtmlFile drives the steps in order. First, images in the
 * page become base64 JPEG data URIs. Next, linked stylesheets (with their own images embedded) and
 * then scripts are read and inserted as inline blocks right after <head>. Finally, the local
 * script, stylesheet and anchor references are cut out. Each step rewrites the same string passed
 * by ref, and relative paths resolve against the page's folder, or its parent for paths starting
 * with "..", through the shared LoadPath scanner.
 */
using System;
using System.Windows.Forms;
using System.IO;
using System.Collections.Generic;

using System.Drawing;

namespace GalraNo.EMR.PatientEducation
{
	class HtmlHelper
	{
		private void button1_Click(object sender, EventArgs e)
		{
		}
		public string CombineHtmlFile(string htmlFile, string newFile)
		{
			string html = File.ReadAllText(htmlFile);
			string htmlFolder = Path.GetDirectoryName(htmlFile);

			this.ReplaceImagesInMainFile(ref html, htmlFile);
						
			// Stylesheets are found by the word stylesheet, and each path is read from the href
			// that follows it. Images inside each stylesheet are embedded as well.
			this.InsertNestedFile(ref html, htmlFolder,
							"<style type=\"text/css\">",
							"</style> ",
							"stylesheet", "href=\"", "\"", true);

			// Scripts are inserted at the same place as the styles, so the script blocks end up
			// ahead of the style blocks. Images are not embedded in scripts.
			this.InsertNestedFile(ref html, htmlFolder,
							" <script type=\"text/javascript\">",
							"</script> ",
							"<script type=\"text/javascript\"", "src=\"", "\"", false);

			// This runs after inlining, and the inserted blocks don't match these start tags, so
			// only the original references are removed. Tags whose URL starts with http are kept.
			this.RemoveReferences(ref html, "<script type=\"text/javascript\" src=\"", "</script>", true);
			this.RemoveReferences(ref html, "<link rel=\"stylesheet\" type=\"text/css\" href=\"", "</link>", true);
			this.RemoveReferences(ref html, "<a href=\"", "</a>", true);

			File.WriteAllText(newFile, html);
			return html;
		}

        private void ReplaceImagesInMainFile(ref string html, string htmlFile)
		{
			// The page is wrapped in a NestedFile so it gets the same image embedding as
			// stylesheets, with paths resolved from the page's own folder.
			NestedFile htmlFileX = new NestedFile();
			htmlFileX.Html = html;
			htmlFileX.FilePath = htmlFile;
			this.GetCSSImages(htmlFileX);
			html = htmlFileX.Html;
			
		}
		/// <summary>
		/// Removes each occurrence from startTag through the next endTag, or through the next
		/// "/&gt;" when no endTag follows; it stops when neither is found. With ignoreHttp, an
		/// element is kept when "http" appears within the start tag or the five characters after
		/// it. Example: &lt;a href="page.htm"&gt;Next&lt;/a&gt; is removed together with its text,
		/// while &lt;a href="http..."&gt; stays.
		/// </summary>
		private void RemoveReferences(ref string html, string startTag, string endTag, bool ignoreHttp)
		{
			int startIndex = html.IndexOf(startTag, StringComparison.InvariantCultureIgnoreCase);
			int nextStartTag = 0;

			while (startIndex > -1)
			{
				nextStartTag = html.IndexOf(endTag, startIndex, StringComparison.InvariantCultureIgnoreCase);
	
				if (nextStartTag > -1)
				{
					if (ignoreHttp && html.IndexOf("http", startIndex, startTag.Length + 5) > -1)
					{
						startIndex = nextStartTag + endTag.Length;
						startIndex = html.IndexOf(startTag, startIndex, StringComparison.InvariantCultureIgnoreCase);
						continue;
					}
					string firstHalf = html.Substring(0, startIndex);
					string secondHalf = html.Substring(nextStartTag + endTag.Length, html.Length - nextStartTag - endTag.Length);
					html = firstHalf + secondHalf;
				}
				else		
				{
					nextStartTag = html.IndexOf("/>", startIndex, StringComparison.InvariantCultureIgnoreCase);
					if (nextStartTag > -1)
					{
						if (ignoreHttp && html.IndexOf("http", startIndex, startTag.Length + 5) > -1)
						{
							// Resumes after the "/>", so the next search starts after the
							// skipped tag.
							startIndex = html.IndexOf(startTag, nextStartTag + "/>".Length, StringComparison.InvariantCultureIgnoreCase);
							continue;
						}
						string firstHalf = html.Substring(0, startIndex);
						string secondHalf = html.Substring(nextStartTag + "/>".Length, html.Length - nextStartTag - "/>".Length);
						html = firstHalf + secondHalf;
					}
					else
					{
						break;
					}
				}

				// After a removal, the following text has shifted to startIndex, so searching
				// again from there also catches back-to-back matches.
				startIndex = html.IndexOf(startTag, startIndex, StringComparison.InvariantCultureIgnoreCase);
			}
		}
		private void InsertNestedFile(ref string html, string htmlFolder, 
										string headerTadBegin, 
										string headerTagEnd, 
										string fileTag, 
										string fileRefTagBegin, 
										string fileRefTagEnd, 
										bool replaceImages)
		{
			List<NestedFile> cssFiles = this.GetNestedFiles(ref html,
															htmlFolder,
															fileTag, fileRefTagBegin, fileRefTagEnd, replaceImages);

			string combinedCss = this.CombineFiles(cssFiles, headerTadBegin, headerTagEnd);

			this.InsertInHtmlHeader(ref html, combinedCss);

		}

		private void InsertInHtmlHeader(ref string html, string combinedCss)
		{
			// insert in header
            int indexHead = html.ToLower().IndexOf("<head>", StringComparison.InvariantCultureIgnoreCase);
			// Searching the lowercased copy gives the same offset as in the original for ASCII
			// text. The blocks go right after a literal <head> that has no attributes.
			html = html.Insert(indexHead + "<head>".Length, combinedCss);
		}
		private string CombineFiles(List<NestedFile> cssfiles, string headerTadBegin, string headerTagEnd)
		{
			string all = string.Empty;
			foreach (NestedFile cssFile in cssfiles)
			{
				string headerBegin = headerTadBegin;
				// Example: a media value of print turns <style type="text/css"> into <style
				// type="text/css" media = "print" >.
				if (cssFile.Media != string.Empty)
				{
					// The media attribute goes in just before the closing '>' and applies only
					// to this file.
					headerBegin = headerTadBegin.Insert(headerTadBegin.Length-1, " media = \"" + cssFile.Media + "\" ");
				}
				// Each file gets its own wrapping block, in the order the files were found.
				all = all +
						headerBegin +
						cssFile.Html +
						headerTagEnd;
			}

			return all;
		}

        
		/// <summary>
		/// Walks every occurrence of fileTag; LoadPath moves startIndex to the next occurrence, or
		/// to -1, which ends the loop. Files that don't exist are skipped. The referencing tags
		/// stay in html here and are removed later. Any exception makes the whole result null.
		/// </summary>
		private List<NestedFile> GetNestedFiles(ref string html, 
												string htmlFolder, 
												string fileTag, 
												string fileRefTagBegin, 
												string fileRefTagEnd,
												bool replaceImages)
		{
			List<NestedFile> cssFiles = new List<NestedFile>();
			try
			{
				// The parent of the page folder, which replaces ".." in relative paths.
				String htmlParentfolder = Path.GetDirectoryName(htmlFolder);
				int startIndex = html.IndexOf(fileTag, StringComparison.InvariantCultureIgnoreCase);
				while (startIndex > -1 && startIndex < html.Length)
				{
					NestedFile cssFile = new NestedFile();
					cssFile.Media = this.GetMedia(html, fileTag, startIndex);

                    String strPath = this.LoadPath(ref html, ref startIndex, htmlParentfolder, htmlFolder, fileTag, fileRefTagBegin, fileRefTagEnd, false, false);
					if (File.Exists(strPath))
					{
						cssFile.FilePath = strPath;
						cssFile.Html = File.ReadAllText(strPath);
						if (replaceImages)
						{
							this.GetCSSImages(cssFile);
						}
						cssFiles.Add(cssFile);
					}
				}
			}
			catch (Exception)
			{
				return null;
			}

			return cssFiles;
		}

		/// <summary>
		/// Reads the media value only when media= lies between the tag and the next "/&gt;". The
		/// value starts right after the opening quote and ends at the next quote. Example: &lt;link
		/// rel="stylesheet" media="print" href="a.css" /&gt; gives print. If nothing is found, or
		/// on any error, the result is an empty string.
		/// </summary>
		private string GetMedia(string html, string startTag, int startIndex)
		{
			try
			{
				int startTagIndex = html.IndexOf(startTag, startIndex, StringComparison.InvariantCultureIgnoreCase);
				if (startTagIndex < 0)
				{
					return string.Empty;
				}

                int endOfLineTagIndex = html.IndexOf("/>", startTagIndex, StringComparison.InvariantCultureIgnoreCase);
                int mediaIndex = html.IndexOf("media=", startTagIndex, StringComparison.InvariantCultureIgnoreCase);
				if (mediaIndex > 0 && mediaIndex < endOfLineTagIndex)
				{
					mediaIndex = mediaIndex + "media=\"".Length;
					int endOfLineMediaTag = html.IndexOf("\"", mediaIndex, StringComparison.InvariantCultureIgnoreCase);
					string media = html.Substring(mediaIndex, endOfLineMediaTag - mediaIndex);
					return media;
				}

				return string.Empty;
			}
			catch (Exception)
			{
				return string.Empty;
			}
		}

		/// <summary>
		/// Makes two passes over the file text: first url(...) references, then &lt;img
		/// src="..."&gt; references. Each is replaced in place by a data URI when the file exists.
		/// An error stops the work but keeps the replacements already made.
		/// </summary>
		private void GetCSSImages(NestedFile cssFile)
		{
			try
			{
				// localate any images within thisfile
				string containingFolder = Path.GetDirectoryName(cssFile.FilePath);

				String htmlParentfolder = Path.GetDirectoryName(containingFolder);

				int cssIndex = cssFile.Html.IndexOf("url", StringComparison.InvariantCultureIgnoreCase);
				while (cssIndex > -1 && cssIndex < cssFile.Html.Length)
				{
				
		            // For url("a.png") the quotes are part of the path text. They are stripped
		            // when the path is resolved and replaced along with it, giving
		            // url('data:...').
		            this.LoadPath(ref cssFile.Html, ref cssIndex, htmlParentfolder, containingFolder, "url", "(", ")", true, true);
				}

				cssIndex = cssFile.Html.IndexOf("<img", StringComparison.InvariantCultureIgnoreCase);
				while (cssIndex > -1 && cssIndex < cssFile.Html.Length)
				{
					this.LoadPath(ref cssFile.Html, ref cssIndex, htmlParentfolder, containingFolder, "<img", "src=\"", "\"", true, false);
				}
			}
			catch (Exception)
			{
				return;
			}
		}

		/// <summary>
		/// Reads the text between pathStartTag and pathEndTag, starting at cssIndex, resolves it to
		/// a backslash path and returns that path. It then moves cssIndex to the next searchTagName
		/// after the current one, or to -1. With isImage and an existing file, the path text is
		/// replaced by a data URI (single-quoted when isURL), and cssIndex is shifted by the length
		/// change.
		/// </summary>
		private string LoadPath(ref string html,  ref int cssIndex, string htmlParentfolder, string htmlFolder,
				String searchTagName, string pathStartTag, string pathEndTag, bool isImage, bool isURL)
		{
			try
			{
				string filePath = "";
				string firstPart_ = "";

				int pathStartTagIndex = html.IndexOf(pathStartTag, cssIndex, StringComparison.InvariantCultureIgnoreCase);
				// The tag length is added only when the start tag is found.
				if (pathStartTagIndex > -1)
				{
					pathStartTagIndex = pathStartTagIndex + pathStartTag.Length;
				}
				int pathEndTagIndex = 0;
				if (pathStartTagIndex > -1)
				{
					pathEndTagIndex = html.IndexOf(pathEndTag, pathStartTagIndex, StringComparison.InvariantCultureIgnoreCase);
					if (pathEndTagIndex > -1)
					{
						firstPart_ = html.Substring(pathStartTagIndex, pathEndTagIndex-pathStartTagIndex);
						bool startsWithDots = firstPart_.StartsWith("..");
						if (startsWithDots)
						{
							// Every ".." is replaced by the parent folder: with a parent of
							// C:\site, ../img/a.png becomes C:\site\img\a.png.
							filePath = firstPart_.Replace("..", htmlParentfolder).Replace("/", "\\").Replace("\"", "");
						}
						else
						{
							// Web addresses and absolute paths also get the folder prefix here, so
							// they fail the existence check below and their text is left as it is.
							filePath = (htmlFolder + "/" + firstPart_).Replace("/", "\\").Replace("\"", "");
						}
					}
				}
				
				// continue seraching
				cssIndex = html.IndexOf(searchTagName, (cssIndex + searchTagName.Length), StringComparison.InvariantCultureIgnoreCase);
				// The text is rewritten only when the path was found and the file exists. If
				// encoding fails, the path is returned with html unchanged, and cssIndex has
				// already moved on.
				if (isImage && pathStartTagIndex > 1 && pathEndTagIndex > -1 && File.Exists(filePath))
				{
					// replace image with encoded iamge
					string image;
					try
					{
						image = this.GetImage(filePath);
					}
					catch (Exception)
					{
						return filePath;
					}
					if (isURL)
					{
						html = html.Substring(0, pathStartTagIndex) + "'" + image + "'" + html.Substring(pathEndTagIndex, html.Length - pathEndTagIndex);
					}
					else
					{
						html = html.Substring(0, pathStartTagIndex) + image + html.Substring(pathEndTagIndex, html.Length - pathEndTagIndex);
					}

					if (cssIndex > -1)
					{
						// Example: replacing a 10-character path with a 5000-character data URI
						// moves a next tag at 300 to 5290.
						cssIndex = (cssIndex + (image.Length - firstPart_.Length));
					}
				}
				return filePath;
				
			}
			catch (Exception e)
			{
                throw e;
			}
		}
		/// <summary>
		/// Re-encodes the image as JPEG through a temp file and returns it as a
		/// data:image/jpg;base64 URI; a missing file gives an empty string. Both images are
		/// disposed before the finally block runs, so the temp file is no longer open when it is
		/// deleted. Failures to delete it are ignored.
		/// </summary>
		public string GetImage(string fileName)
		{
			string tempFileName = Path.GetTempFileName();

			try
			{
				if (!File.Exists(fileName))
				{
					return string.Empty;
				}

				using (Image imageUncached = Image.FromFile(fileName))
				{
					this.SaveAsJpg(imageUncached, tempFileName);
					using (Image image = Image.FromFile(tempFileName, false))
					{
						if (image == null)
						{
							return string.Empty;
						}
						// Get bytes from the image   
						ImageConverter icon = new ImageConverter();
						// The converter returns the image's encoded bytes, which are the JPEG
						// bytes just written to the temp file.
						byte[] bits = (byte[])icon.ConvertTo(image, typeof(byte[]));
						// Convert the byte array into a base-64 string 
						string imageBase64bitseq = System.Convert.ToBase64String(bits);
						// Format sequence string as required 
						string fileExtension = "jpg";


						string img = "data:image/" + fileExtension + ";base64," +imageBase64bitseq;
						return img;
					}
				}
			}
			catch (Exception e)
			{
				throw e;
			}
			finally
			{
				try
				{
					if (File.Exists(tempFileName))
						File.Delete(tempFileName);
 				}
				catch (Exception)
 				{
				}
			}
		}

		/// <summary>
		/// Draws the image onto a white-filled bitmap of the same size before saving. Transparent
		/// areas therefore come out white, because JPEG has no transparency.
		/// </summary>
		private void SaveAsJpg(Image someImage, string newFileName)
		{
                // Create a off-screen bitmap.
                Bitmap bm_dest = new Bitmap(someImage.Width, someImage.Height);

                using (Graphics gr_dest = Graphics.FromImage(bm_dest))
                {
                    // Copy the source image into it.
                    gr_dest.Clear(Color.White);
                    gr_dest.DrawImage(someImage, 0, 0, someImage.Width, someImage.Height);

                    // Make a Bitmap object for the background image.
                    using (Bitmap bmTransparent =
                        new Bitmap(bm_dest))
                    {
                        bmTransparent.Save(newFileName,
                            System.Drawing.Imaging.ImageFormat.Jpeg);
                    }
                }
		}
	}
}
