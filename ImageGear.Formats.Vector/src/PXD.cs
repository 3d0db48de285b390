using A;
using ImageGear.Core;
using ImageGear.Formats;
using System;
using System.Security.Permissions;
using System.IO;

namespace A
{
	internal class PXD : XZ
	{
		/// <summary>
		/// Global lock that serializes access to the native DWF library.
		/// </summary>
		public static object SyncRoot = new object();

		/// <summary>
		/// The constructor initializes the format information and
		/// the default settings parameters.
		/// </summary>
		internal PXD()
		{
			InitFormatInfo();
			InitSettings();
		}

		private void InitFormatInfo()
		{
			this.A = ImGearFormats.DWF;

			B = JZD.B(35047);
			C = JZD.B(35054);
			D = JZD.B(35089);
		}

		private void InitSettings()
		{
			// Add default settings parameters
			G.B(new ImGearControlParameter(JZD.B(2065), 512));
			G.B(new ImGearControlParameter(JZD.B(35100), (int)ImGearFormats.PDF));
		}

	/// <summary>
	/// This method is for internal use only.
	/// <para>Returns settings parameters set</para>
	/// </summary>
	/// <returns>Settings parameters set</returns>
		public override TZ HO()
		{
			OXD PO = new OXD();
			PO.BufferSize = (int)G.GetByName(JZD.B(2065)).Value;
			PO.ConvertMode = (ImGearFormats)G.GetByName(JZD.B(35100)).Value;

			return PO;
		}

	/// <summary>
	/// This method is for internal use only.
	/// <para>Returns the number of pages</para>
	/// </summary>
	/// <param name="source">The stream handler</param>
	/// <param name="settings">Settings parameters set</param>
	/// <returns>The number of pages</returns>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		public override int ON(KF source, TZ settings)
		{
			lock(SyncRoot)
			return GetPageCount(source, settings);
		}

	/// <summary>
	/// This method is for internal use only.
	/// <para>Tests whether it is possible to load the data from the stream</para>
	/// </summary>
	/// <param name="source">The stream handler</param>
	/// <returns>A flag indicating that the method can handle
	/// loading from the stream</returns>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		public override bool BO(KF source)
		{
			lock(SyncRoot)
			return CanLoad(source);
		}

	/// <summary>
	/// This method is for internal use only.
	/// <para>Loads one page from the stream</para>
	/// </summary>
	/// <param name="source">The stream handler</param>
	/// <param name="pageIndex">Zero-based index of a page</param>
	/// <param name="loadParams">Defines how the page is being loaded</param>
	/// <param name="settings">Settings parameters set</param>
	/// <returns>A loaded page</returns>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		public override ImGearPage CO(KF source,
			int pageIndex, CN loadParams, TZ settings)
		{
			lock(SyncRoot)
			return LoadPageCore(source, pageIndex, loadParams, settings, null);
		}

	/// <summary>
	/// This method is for internal use only.
	/// <para>Raster-only loading is not supported; always returns null</para>
	/// </summary>
	/// <param name="source">The stream handler</param>
	/// <param name="pageIndex">Zero-based index of a page</param>
	/// <param name="loadParams">Defines how the page is being loaded</param>
	/// <param name="settings">Settings parameters set</param>
	/// <returns>Always null</returns>
		public override ImageGear.Core.ImGearRasterPage DO(KF source, int pageIndex, CN loadParams, TZ settings)
		{
			return null;
		}

	/// <summary>
	/// This method is for internal use only.
	/// <para>Loads a page of all kind from the stream</para>
	/// </summary>
	/// <param name="source">The stream handler</param>
	/// <param name="firstPage">The first page index to be loaded</param>
	/// <param name="lastPage">Page index to stop at; a negative value loads up to the page count</param>
	/// <param name="loadParams">Defines how the page is loaded</param>
	/// <param name="settings">Settings parameter set</param>
	/// <returns>A loaded document</returns>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		public override ImGearDocument EO(KF source,
			int firstPage, int lastPage, CN loadParams,
			TZ settings)
		{
			lock(SyncRoot)
			return LoadDocumentPages(source, firstPage, lastPage, loadParams, settings);
		}

	/// <summary>
	/// This method is for internal use only.
	/// <para>Tests whether it is possible to save the page to the stream</para>
	/// </summary>
	/// <param name="page">The page</param>
	/// <param name="compression">Conversion used for correct saving</param>
	/// <param name="options">Settings parameters set</param>
	/// <returns>A flag indicating that the method can handle
	/// saving to the stream</returns>
		public override bool UN(ImageGear.Core.ImGearPage page,
			ImageGear.Formats.ImGearCompressions compression, ImGearSaveOptions options)
		{
			return true;
		}

	/// <summary>
	/// This method is for internal use only.
	/// <para>Saves one page to the stream</para>
	/// </summary>
	/// <param name="page">The page</param>
	/// <param name="target">The stream handler</param>
	/// <param name="pageIndex">Zero-based page index in the stream</param>
	/// <param name="compression">Specifies the type of compression</param>
	/// <param name="savingMode">Defines how the file is saved</param>
	/// <param name="options">Specifies custom options for the page data to be saved</param>
	/// <param name="settings">Settings parameters set</param>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		public override void FO(ImageGear.Core.ImGearPage page,
			KF target, int pageIndex, ImageGear.Formats.ImGearCompressions compression, ImGearSavingModes savingMode,
			ImGearSaveOptions options, TZ settings)
		{
			lock(SyncRoot)
			SavePageCore(page, target, pageIndex, compression, savingMode, options, settings);
		}

	/// <summary>
	/// This method is for internal use only.
	/// <para>Saving a whole document is not supported</para>
	/// </summary>
	/// <param name="document">The container holding existing pages</param>
	/// <param name="target">The stream handler</param>
	/// <param name="pageIndex">Zero-based index to save</param>
	/// <param name="compression">Specifies the type of compression</param>
	/// <param name="savingMode">Defines how the file is saved</param>
	/// <param name="options">Specifies custom options for the page data to be saved</param>
	/// <param name="settings">Settings parameter set</param>
		public override void GO(ImGearDocument document, 
			KF target, int pageIndex, ImageGear.Formats.ImGearCompressions compression, 
			ImageGear.Formats.ImGearSavingModes savingMode,
			ImageGear.Formats.ImGearSaveOptions options,
			TZ settings)
		{
			ImGearException.ThrowError(ImGearErrorCodes.NotImplemented);
		}

		private void ThrowNativeError()
		{
			int recordInd = NXD.GetErrorCount();
			if (recordInd > 0)
			{
				int eNum = 0;
				byte[] eMsg = new byte[1024];
				NXD.GetError(recordInd - 1, ref eNum, eMsg, (eMsg.Length - 1));
				ImGearException.ThrowError(ImGearErrorCodes.LibraryError,
					DMD.B(eMsg));
			}
		}

		private ImGearDocument LoadDocumentPages(KF source, int firstPage,
			int lastPage, CN loadParams,
			TZ settings)
		{
			ImGearDocument cDocOut = new ImGearDocument();
			if (lastPage < 0)
				lastPage = base.ON(source);

			byte[] buffer = new byte[source.QB];
			source.VB(buffer, 0, buffer.Length);

			for (int i = firstPage; i < lastPage; i++)
			{
				ImGearPage cPageOut = LoadPageCore(source, i, loadParams, settings, buffer);
				if (cPageOut != null)
				{
					int num = cDocOut.Pages.Add(cPageOut);
				}
			}

			return cDocOut;
		}

		private ImGearPage LoadPageCore(KF source,
			int pageIndex, CN loadParams,
			TZ settings, byte[] content)
		{
			ImGearPage cPageOut = null;
			System.IntPtr dataObject = System.IntPtr.Zero;
			System.IntPtr pageObject = System.IntPtr.Zero;

			try
			{
				// Clear all occurred errors
				NXD.ClearErrors();

				OXD xpop1 = (OXD)settings;

				if (content == null)
				{
					content = new byte[source.QB];
					source.VB(content, 0, content.Length);
				}

				// Create a reader object
				dataObject = NXD.CreateReader(content, content.Length, xpop1.BufferSize);
				// Get a page type
				int nType = 0;
				int nSubType = 0;
				NXD.GetPageType(dataObject, pageIndex, ref nType, ref nSubType);

				if (nType == 0)
				{
					// It is a raster page
					byte[] data = new byte[nSubType];
					NXD.ReadRasterPage(dataObject, pageIndex, data, nSubType);

					MemoryStream stream = new MemoryStream(data);
					// Load the embedded raster image
					cPageOut = ImGearFileFormats.LoadPage(stream, 0);

					// Check for errors
					ThrowNativeError();
				}
				else
				{
					// It is a vector page
					int[] plaintextBits = { 8, 8, 8 };

					// Get width and height
					int width = 0, height = 0;
					NXD.ReadVectorPage(dataObject, pageIndex, ref pageObject, ref width, ref height);

					// Check for errors
					ThrowNativeError();

					// Create an image gear object
					cPageOut = new ImageGear.Vector.ImGearVectPage(width, height,
						new ImGearColorSpace(ImGearColorSpaceIDs.RGB), plaintextBits);

					// Set an unmanaged data
					((ImageGear.Vector.ImGearVectPage)cPageOut).BB.A = pageObject;
				}
			}
			catch (System.Exception e)
			{
				if (pageObject != System.IntPtr.Zero)
				{
					int nRes = YUD.F(pageObject);
				}

				if (e is ImGearException)
					throw e;

				ImGearException.ThrowError(ImGearErrorCodes.LibraryError, JZD.B(3165));
			}
			finally
			{
				if (dataObject != System.IntPtr.Zero)
				{
					NXD.DestroyReader(dataObject);
				}
			}

			return cPageOut;
		}

		private void SavePageCore(ImageGear.Core.ImGearPage page, KF target,
			int pageIndex, ImageGear.Formats.ImGearCompressions compression, ImGearSavingModes savingMode,
			ImGearSaveOptions options, TZ settings)
		{
			ImGearLicense.E(true);

			System.IntPtr cHandle = System.IntPtr.Zero;
			byte[] data = null;
			int nSize = 0;
			System.IntPtr writerObject = System.IntPtr.Zero;

			try
			{
				NXD.ClearErrors();

				if (page is ImageGear.Vector.ImGearVectPage)
				{
					ImageGear.Vector.ImGearVectPage vectorPage = (ImageGear.Vector.ImGearVectPage)page;
					cHandle = vectorPage.VectorData.A;
					if (cHandle == System.IntPtr.Zero)
						// No data writing
						ImGearException.ThrowError(ImGearErrorCodes.InvalidParameter,
							JZD.B(35123));
				}
				else if (page is ImGearRasterPage)
				{
					ImGearRasterPage rasterPage = (ImGearRasterPage)ImGearLicense.F(page);

					MemoryStream cStream = new MemoryStream();
					ImGearFileFormats.SavePage(rasterPage, cStream, 0, 0, ImGearSavingFormats.TIFF);

					data = cStream.ToArray();
					if ((data == null) || (data.Length == 0))
						// No data writing
						ImGearException.ThrowError(ImGearErrorCodes.InvalidParameter,
							JZD.B(35166));

					nSize = data.Length;
				}

				OXD xpop1 = (OXD)settings;

				// Create the writer object
				int nFormat = 0;

				switch (xpop1.ConvertMode)
				{
					case ImGearFormats.JPEG:
						{
							nFormat = 2;
						}
						break;
					case ImGearFormats.PNG:
						{
							nFormat = 4;
						}
						break;
					case ImGearFormats.TIF:
						{
							nFormat = 14;
						}
						break;
					case ImGearFormats.GIF:
						{
							nFormat = 31;
						}
						break;
					case ImGearFormats.PDF:
						{
							nFormat = 33;
						}
						break;
					case ImGearFormats.WEBP:
						{
							nFormat = 21;
						}
						break;

					case ImGearFormats.Tiled_TIFF:
						{
							nFormat = 39;
						}
						break;
					case ImGearFormats.HTJ2K:
						{
							nFormat = 40;
						}
						break;

					default:
						{
							nFormat = 33; // PDF
						}
						break;
				}

                    writerObject = NXD.CreateWriter(cHandle, page.DIB.Width, page.DIB.Height, nFormat, data, nSize);

				int nTmp;
				nTmp = NXD.WriteContent(writerObject);

				byte[] cBuffer = new byte[4096];

                int nIndex = 0;
                while (true)
                {
                    int nWin;
                    nWin = (nTmp < (nIndex + cBuffer.Length)) ? (nTmp - nIndex) : cBuffer.Length;
                    if (nWin <= 0) break;
                    NXD.FlushInternalBuffer(writerObject, cBuffer, nIndex, nWin);
                    nIndex += nWin;

                    // Save
                    target.XB(cBuffer, 0, nWin);
                }

                // Check for errors
                ThrowNativeError();
			}
			catch (System.Exception e)
			{
				if (e is ImGearException)
					throw e;

				ImGearException.ThrowError(ImGearErrorCodes.LibraryError, JZD.B(3165));
			}
			finally
			{
				if (writerObject != System.IntPtr.Zero)
				{
					NXD.DestroyWriter(writerObject);
				}
			}
		}

		/// <summary>
		/// This method is for internal use only.
		/// <para>Checks whether the stream contains the data</para>
		/// </summary>
		/// <param name="source">The stream handler</param>
		/// <returns>A flag indicating that the method can handle
		/// loading from the stream</returns>
		private bool CanLoad(KF source)
		{
			try
			{
				if (source.QB <= 12)
					return false;

				byte[] buffer = new byte[12];
				source.VB(buffer, 0, buffer.Length);

				return NXD.Detect(buffer, buffer.Length) != 0;
			}
			catch (System.IO.EndOfStreamException f)
			{
				// The end of the stream must be reported to the caller.
				throw f;
			}
			catch (System.Exception)
			{
				return false;
			}
		}

		/// <summary>
		/// This method is for internal use only.
		/// <para>Returns the number of pages</para>
		/// </summary>
		/// <param name="source">The stream handler</param>
		/// <param name="settings">Settings parameters set</param>
		/// <returns>The number of pages</returns>
		private int GetPageCount(KF source,
			TZ settings)
		{
			int nLastIndex = 0;
			System.IntPtr dataObject = System.IntPtr.Zero;

			try
			{
				// Clear all occurred errors
				NXD.ClearErrors();

				OXD xpop1 = (OXD)settings;

				// Create a reader object
				byte[] buffer = new byte[source.QB];
				source.VB(buffer, 0, buffer.Length);
				dataObject = NXD.CreateReader(buffer, buffer.Length, xpop1.BufferSize);

				// Get the number of pages
				nLastIndex = NXD.GetPageCount(dataObject);

				// Check for errors 
				ThrowNativeError();
			}
			catch (System.Exception e)
			{
				if (e is ImGearException)
					throw e;

				ImGearException.ThrowError(ImGearErrorCodes.LibraryError, JZD.B(35245));
			}
			finally
			{
				if (dataObject != System.IntPtr.Zero)
				{
					NXD.DestroyReader(dataObject);
				}
			}

			return nLastIndex;
		}
	}
}
