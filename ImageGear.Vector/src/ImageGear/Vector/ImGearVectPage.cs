using System;
using System.IO;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Permissions;

using App.VectorInterop;
using ImageGear.Core;
using ImageGear.Formats;
using U3D;
using App.Metadata;

namespace ImageGear.Vector
{
	/// <summary>	Represents the vector image page for Vectorial file formats such as CAD, HPGL, DWG, DXF, HPGL2. </summary>
	[System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1401:FieldsMustBePrivate", Justification = "Reviewed. Suppression is OK here.")]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Reviewed. Suppression is OK here.")]
	public sealed class ImGearVectPage : ImGearVectorPage, ICloneable
	{
		internal ImGearVectorData vectorData = null;

		/// <overloads> Creates a new ImGearVectPage object. </overloads>
		/// <summary>	<para>ImGearVectPage constructor.</para></summary>
		/// <remarks>	<para>The constructor of the ImGearVectPage class.</para> 
		/// <para><B>Used methods</B></para>
		/// <para><see cref="ImGearDIB.Create(ImGearDIBInfo)">ImGearDIB::Create</see></para>
		/// </remarks>
		/// <param name="width"><para>Number of pixels in horizontal direction.</para></param> 
		/// <param name="height"><para>Number of pixels in vertical direction.</para></param> 
		/// <param name="colorSpace"><para>IGColorSpace object Color space.</para></param> 
		/// <param name="channelDepths"><para>An array of integers, specifying the number of bits per channel.</para></param> 
		public ImGearVectPage(int width, int height, ImGearColorSpace colorSpace, int[] channelDepths)
		{
			InternalDIB = ImGearDIB.Create(width, height, colorSpace, channelDepths, false);

			try
			{
                vectorData = new ImGearVectorData();
			}
			catch (System.Exception e)
			{
                vectorData = null;
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, e.Message);
			}
		}

		/// <summary>	<para>ImGearVectPage Destructor.</para></summary>
		~ImGearVectPage()
		{
			vectorData = null;
		}

		/// <overloads> <para>Creates ImGearVectPage object from an existing DIB.</para></overloads>
		/// <summary>	<para>Creates ImGearVectPage object from an existing DIB.</para></summary> 
		/// <remarks>	<para>Note that the DIB data is copied to the ImGearVectPage object.</para>
		/// <para><B>Used Methods</B></para>
		/// <para><see cref="ImGearDIB.Clone"> ImGearDIB.Clone</see></para>
		/// </remarks> 
		///  
		/// <param name="dib"><para>DIB</para></param>
		///  
		 internal ImGearVectPage(ImGearDIB dib)
		{
			InternalDIB = dib.Clone();

			try
			{
				vectorData = new ImGearVectorData();
			}
			catch (System.Exception e)
			{
				vectorData = null;
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, e.Message);
			}
		}

		///<summary> Rasterize the contents of the vector image to the destination
		/// (screen, printer or view port).</summary>
		///<remarks>	<para><B>Used Methods</B></para>
		/// <para><see cref="ImGearVectorData.DrawImage">ImGearVectorData.DrawImage</see></para>
		/// </remarks>
		/// <param name="dh"><para>Device rendering parameters.</para></param>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		internal override void AcceptDraw(IRenderContext dh)
		{
			DrawInternal(dh);
			return;
		}

		///<summary> Restricts the vector image to the given rectangle and resizes the page to it.</summary>
		///<remarks>	<para><B>Used Methods</B></para>
		/// <para><see cref="ImGearVectorData.SetRectangle">ImGearVectorData.SetRectangle</see></para>
		/// </remarks>
		/// <param name="rr"><para>Rectangle parameters.</para></param>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		internal override void AcceptCrop(IBoundedObject rr)
		{
			CropToRectInternal(rr);
			return;
		}

		/// <summary>	<para>Creates a raster image based on a specified vector image.</para></summary> 
		/// <remarks>	<para>This method stretches a vector image according to the parameters specified 
		/// by the user.</para>
		/// <para><B>Used Methods</B></para>
		/// <para><see cref="ImGearVectorData.FillDibInfo"> ImGearVectorData.FillDibInfo</see></para>
		/// </remarks>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		public override ImGearRasterPage Rasterize()
		{
			return RasterizeInternal();
		}

		/// <summary>	<para>Rotates an image.</para></summary> 
		///  
		/// <param name="rp"><para>Image rotation parameters object.</para></param>
		///  
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		internal override void AcceptRotate(IRotationSettings rp)
		{
			RotateImageInternal(rp);
		}

		// ------------------- IGVectorPage implementation ---------------------

		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		public override ImGearPage Clone()
		{
			return CloneInternal();
		}


		/// <summary>	<para>Resizes an existing page to new size.</para> </summary> 
		/// <remarks>	<para>This function resizes an existing page using new width and height specified 
		/// by the user.</para>
		/// <para><B>Used Methods</B></para>
		/// <para><see cref="ImGearVectorData.SetExtent"> ImGearVectorData.SetExtent</see></para>
		/// </remarks> 
		///  
		/// <param name="newWidth"><para>New width in pixels.</para></param>
		/// <param name="newHeight"><para>New height in pixels.</para></param>
		///  
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		internal void ResizePage(int newWidth, int newHeight)
		{
			ResizePageInternal(newWidth, newHeight);
		}

		/// <summary>
		/// <para>Crops an existing page.</para>
		/// </summary> 
		/// <remarks>	<para>This function crops an existing page using the width and height of the
		/// requested area and the offset of its upper-left corner specified by the user.</para>
		/// </remarks>
		/// <param name="width"><para>New cropped width in pixels.</para></param>
		/// <param name="height"><para>New cropped height in pixels.</para></param>
		/// <param name="x"><para>Horizontal offset of the upper-left corner of the crop region.</para></param>
		/// <param name="y"><para>Vertical offset of the upper-left corner of the crop region.</para></param>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		internal void CropPage(int width, int height, int x, int y)
		{
			CropPageInternal(width, height, x, y);
		}

		/// <summary>	<para>Accessors to <see cref="ImGearVectorData">ImGearVectorData</see> object.</para> </summary>
		public ImGearVectorData VectorData
		{
			get { return vectorData; } 
		}

		// ------------------------- private & internal  implementation ------------------

		#region Private and internal Methods & Properties
		internal bool IsTransparencySupported()
		{
			return false;
		}

		internal bool IsTransparencyActive()
		{
			return false;
		}

		internal override int RenderingDepth
		{
			get { return 32; }
		}

		object ICloneable.Clone()
		{
			return Clone();
		}

		// ------------------------- private & internal  implementation ------------------

		// ------------------------- private & internal  implementation ------------------

		private void RotateImageInternal(IRotationSettings rp)
		{
			double scaleX = 1d;
			double scaleY = 1d;
			if (vectorData != null)
				vectorData.ConvertCoordinates(-rp.Angle * Math.PI / 180d, rp.Expand, ref scaleX, ref scaleY);

			if (rp.Expand)
			{
				ImGearDIB dst = ImGearDIB.Create((int)(DIB.Width * scaleX + 0.5), (int)(DIB.Height * scaleY + 0.5),
					DIB.ColorSpace, DIB.ChannelDepths, false);
				ImGearDIB.CopyAttributes(dst, DIB);
				InternalDIB = dst;
			}
		}

		private void DrawInternal(IRenderContext dh)
		{
			if (vectorData != null)
			{
				Rectangle rect = new Rectangle(dh.DeviceRect.Left, dh.DeviceRect.Top,
					dh.DeviceRect.Width, dh.DeviceRect.Height);
				Rectangle clip_rect = new Rectangle(dh.WindowRect.Left, dh.WindowRect.Top,
					dh.WindowRect.Width, dh.WindowRect.Height);
				if ( dh.Content != null )
				{
					vectorData.DrawImage(dh.Content, dh.ContentOffset, 1, rect, clip_rect, (int)dh.OrientationMode, dh.BkRed, 
						dh.BkGreen, dh.BkBlue, dh.IsBkGnd);
				}
				else
				{
					IntPtr hdc = dh.Graphics.GetHdc();
					vectorData.DrawImage(hdc, dh.HWND, 1, rect, clip_rect, (int)dh.OrientationMode, dh.BkRed, 
						dh.BkGreen, dh.BkBlue, dh.IsBkGnd);
					dh.Graphics.ReleaseHdc(hdc);
				}
			}
		}

		private void CropToRectInternal(IBoundedObject rr)
		{
			Rectangle rect = new Rectangle(rr.Rect.Left, rr.Rect.Top, rr.Rect.Width, rr.Rect.Height);
			if (vectorData != null)
				vectorData.SetRectangle(DIB.Width, DIB.Height, ref rect);

			ImGearDIB dst = ImGearDIB.Create(rect.Width, rect.Height, DIB.ColorSpace, DIB.ChannelDepths, false);
			ImGearDIB.CopyAttributes(dst, DIB);
			InternalDIB = dst;
		}

		private ImGearRasterPage RasterizeInternal()
		{
			// Construct raster (bitmap) object
			ImGearRasterPage dst = new ImGearRasterPage(DIB.Width, DIB.Height, DIB.ColorSpace, DIB.ChannelDepths, true);
	
			if (vectorData != null)
			{
				// Fill bitmap info structure with relevant values
				IGVectDIBINFO dibInfo;
				dibInfo = new IGVectDIBINFO();
				dibInfo.Width = DIB.Width;
				dibInfo.Height = DIB.Height;
				dibInfo.ColorSpaceID = (int)DIB.ColorSpace.Value;

				if (((int)(DIB.ColorSpace.Value) & 0xFF) == (int)ImGearColorSpaceIDs.I)
				{
					dibInfo.Palette = new Byte[1024];
					IntPtr paletteH = vectorData.GetStatus();
					// If no palette is available
					if (paletteH == IntPtr.Zero)
					{
						// Copy the old palette
						dst.DIB.Palette = (ImGearRGBQuad[])DIB.Palette.Clone();  
						for (int i = 0, j = 0; i < 256; i ++)
						{
							dibInfo.Palette[j++] = dst.DIB.Palette[i].Blue;
							dibInfo.Palette[j++] = dst.DIB.Palette[i].Green;
							dibInfo.Palette[j++] = dst.DIB.Palette[i].Red;
							dibInfo.Palette[j++] = dst.DIB.Palette[i].Reserved;
						}
					}
					else
					{
						byte [] temp = new Byte[1024];
						dst.DIB.Palette = new ImGearRGBQuad[256];
						Marshal.Copy(paletteH, temp, 0, 1024); 
						for (int i = 0, j = 0; i < 256; i ++)
						{
							dst.DIB.Palette[i].Blue = dibInfo.Palette[j] = temp[j++];
							dst.DIB.Palette[i].Green = dibInfo.Palette[j] = temp[j++];
							dst.DIB.Palette[i].Red = dibInfo.Palette[j] = temp[j++];
							dst.DIB.Palette[i].Reserved = dibInfo.Palette[j] = temp[j++];
						}
					}
					dibInfo.Bpp = 8;
				}
				else 
				{
					dibInfo.Bpp = 24;
				}

				// Allocate memory 
				dibInfo.lpBuffer = Marshal.AllocHGlobal(((ImGearDIB) dst.DIB).GetImage().Content.Length);

				// Retrieve handle 
				dibInfo.DrawingHandle = vectorData.NativeHandle;

				// Call proxy function 
				vectorData.FillDibInfo(ref dibInfo);

				// Copy the bitmap buffer and destroy the unmanaged part
				Marshal.Copy(dibInfo.lpBuffer, (byte[])((ImGearDIB)dst.DIB).GetImage().Content, 0, 
					((ImGearDIB)dst.DIB).GetImage().Content.Length);
				Marshal.FreeHGlobal(dibInfo.lpBuffer);
			}

			return dst;
		}

		private ImGearPage CloneInternal()
		{
			ImGearVectPage dst = new ImGearVectPage(this.DIB);

			if ((vectorData != null) && (dst.vectorData != null))	
				dst.vectorData.NativeHandle = this.vectorData.GetHandle();
			return dst;
		}

		private void CropPageInternal(int width, int height, int x, int y)
		{
			if (DIB.Width != width || DIB.Height != height || x != 0 || y != 0)
			{
				if (vectorData != null)
					NativeVectorMethods.GprVectDataResize(vectorData.NativeHandle, DIB.Width, DIB.Height, width, height, x, y, 0);

				ImGearDIB dst = ImGearDIB.Create(width, height, DIB.ColorSpace, DIB.ChannelDepths, false); 
				ImGearDIB.CopyAttributes(dst, DIB);
				InternalDIB = dst;
			}
		}

		private void ResizePageInternal(int newWidth, int newHeight)
		{
			
			if (DIB.Width != newWidth || DIB.Height != newHeight)
			{
				if (vectorData != null)
					vectorData.SetExtent(DIB.Width, DIB.Height, newWidth, newHeight);

				ImGearDIB dst = ImGearDIB.Create(newWidth, newHeight, DIB.ColorSpace, DIB.ChannelDepths, false); 
				ImGearDIB.CopyAttributes(dst, DIB);
				InternalDIB = dst;
			}
		}

		#endregion
	} //class ImGearVectPage
} // namespace ImageGear.Vector
