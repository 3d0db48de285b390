using System;
using System.Collections;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;

namespace A
{
	internal class NIB : BAB
	{
		public NIB()
		{
			this.SetFormatInfo();
			this.InitializeOptions();
		}

		public override RM YO(ImGearRasterPage A, TZ B, ImGearCompressions C, ImGearSaveOptions D, bool E)
		{
			ArrayList arrayList = new ArrayList();
			int index = arrayList.Add(new YM(ImGearColorSpaceIDs.I, 1, 0, null));
			return AN.U(A, arrayList, D, E);
		}

		public override ImGearRasterPage MO(YZ A)
		{
			NIB.WbmpHeader lib = (NIB.WbmpHeader)A;
			int[] array = new int[]
			{
				1
			};
			ImGearRasterPage imGearRasterPage = new ImGearRasterPage((int)lib.Width, (int)lib.Height, new ImGearColorSpace(ImGearColorSpaceIDs.I), array, false);
			ImGearResolution imageResolution = default(ImGearResolution);
			imageResolution.Units = ImGearResolutionUnits.METERS;
			imageResolution.XNumerator = imageResolution.YNumerator = 3780;
			imageResolution.XDenominator = imageResolution.YDenominator = 1;
			imGearRasterPage.DIB.ImageResolution = imageResolution;
			imGearRasterPage.Metadata.Child = lib.WL;
			return imGearRasterPage;
		}

		private static uint ReadMultiByteInteger(KF A)
		{
			uint num = 0U;
			byte b = 0;
			do
			{
				b = A.UB();
				num += (uint)(b & 127);
				if ((b & 128) == 0)
				{
					return num;
				}
				num <<= 7;
			}
			while (A.PB < A.QB);
			return num;
		}

		public override bool BO(KF A)
		{
			bool result = false;
			if (A.QB > 2L)
			{
				A.FC = UL.START;
				long num = A.SB(2L, DZ.STREAM_SET_POSITION);
				uint num2 = NIB.ReadMultiByteInteger(A);
				uint num3 = NIB.ReadMultiByteInteger(A);
				long num4 = num2 / 8U + ((num2 % 8U > 0U) ? 1U : 0U);
				long num5 = num4 * num3;
				long num6 = A.QB - A.PB;
				if (num5 == num6)
				{
					result = true;
				}
			}
			return result;
		}

		public override YZ JO(KF A, int B, bool C, TZ D)
		{
			YZ yz = new NIB.WbmpHeader();
			((NIB.WbmpHeader)yz).Read(A);
			if (C)
			{
				yz.WL = new ImGearMetadataTree(ImGearMetadataFormats.WBMP, 40);
			}
			return yz;
		}

		public override TZ HO()
		{
			return null;
		}

		public override int ON(KF A, TZ B)
		{
			return 1;
		}

		private void WriteHeader(ImGearRasterPage A, KF B)
		{
			if (A.Metadata != null)
			{
				ImGearMetadataNode child = A.Metadata.Child;
			}
			NIB.WbmpHeader lib = new NIB.WbmpHeader();
			lib.TypeField = 0;
			lib.FixHeaderField = 0;
			lib.Width = (uint)A.DIB.Width;
			lib.Height = (uint)A.DIB.Height;
			lib.Write(B);
		}

		private void WritePixels(ImGearRasterPage A, KF B, RM C)
		{
			int num = (A.DIB.Width + 31 & -32) >> 3;
			int num2 = A.DIB.Width / 8 + ((A.DIB.Width % 8 > 0) ? 1 : 0);
			byte[] array = new byte[num];
			for (int i = 0; i < A.DIB.Height; i++)
			{
				ImGearArrayRef imGearArrayRef = C.K(A.DIB, i, C);
				TL.S((int[])imGearArrayRef.Content, array, imGearArrayRef.Offset, num);
				byte[] a = array;
				B.XB(a, 0, num2);
			}
		}

		public override void WO(ImGearRasterPage A, KF B, int C, ImGearCompressions D, ImGearSavingModes E, ImGearSaveOptions F, TZ G)
		{
			using (RM rm = base.YO(A, G, D, F))
			{
				if (rm == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.SEC_BADSCANLINEFUNCTION, QJB.B(109), (int)this.A, (int)D);
				}
				this.WriteHeader(A, B);
				this.WritePixels(A, B, rm);
			}
		}

		private void InitializeOptions()
		{
		}

		private void SetFormatInfo()
		{
			this.A = ImGearFormats.WBMP;
			this.B = QJB.B(12914);
			this.C = QJB.B(12923);
			this.D = QJB.B(12956);
			this.F = QJB.B(12969);
		}

		public override void LO(ImGearRasterPage A, KF B, YZ C)
		{
			NIB.WbmpHeader lib = (NIB.WbmpHeader)C;
			AP ap = (AP)A.DIB;
			int num = (int)(lib.Width + 31U & 18446744073709551584UL) >> 3;
			byte[] array = new byte[num];
			int num2 = (int)(lib.Width / 8UL + ((lib.Width % 8UL > 0UL) ? 1UL : 0UL));
			int[] array2 = TL.O(ap.Width);
			try
			{
				for (int i = 0; i < ap.Height; i++)
				{
					B.VB(array, 0, num2);
					TL.R(array, 0, array2, ap.Width);
					ap.F[i] = TL.P(array2);
				}
			}
			catch (EndOfStreamException)
			{
				ImGearWarning.D(ImGearErrorCodes.TAG_INCORRECTOFFSETS, QJB.B(13006));
			}
			finally
			{
				B.SB(0L, DZ.STREAM_SET_POSITION);
			}
		}

		private class WbmpHeader : YZ
		{
			public WbmpHeader()
			{
			}

			private void WriteMultiByteInteger(KF A, uint B)
			{
				if (B != 0U)
				{
					double num = Math.Log((double)B) / Math.Log(2.0);
					int num2 = (int)num + 1;
					int num3 = (int)Math.Ceiling((double)num2 / 7.0);
					for (int i = num3 - 1; i > -1; i--)
					{
						int num4 = (int)(B >> 7 * i & 127U);
						if (i != 0)
						{
							num4 |= 128;
						}
						byte b = (byte)num4;
						A.XB(b);
					}
				}
			}

			public void Write(KF A)
			{
				A.XB(this.TypeField);
				A.XB(this.FixHeaderField);
				this.WriteMultiByteInteger(A, this.Width);
				this.WriteMultiByteInteger(A, this.Height);
			}

			public void Read(KF A)
			{
				A.FC = UL.START;
				this.TypeField = A.UB();
				this.FixHeaderField = A.UB();
				this.Width = NIB.ReadMultiByteInteger(A);
				this.Height = NIB.ReadMultiByteInteger(A);
				if (this.Width > (uint)(int.MaxValue - 31) || this.Height > (uint)int.MaxValue)
				{
					throw new InvalidDataException();
				}
				base.YL = new ImGearRGBQuad[2];
				ImGearRGBQuad[] yl = this.YL;
				int num = 0;
				ImGearRGBQuad[] yl2 = this.YL;
				int num2 = 0;
				ImGearRGBQuad[] yl3 = this.YL;
				int num3 = 0;
				byte red = (byte)num;
				yl3[num3].Blue = (byte)num;
				yl2[num2].Green = (yl[num].Red = red);
				ImGearRGBQuad[] yl4 = this.YL;
				int num4 = 1;
				ImGearRGBQuad[] yl5 = this.YL;
				int num5 = 1;
				ImGearRGBQuad[] yl6 = this.YL;
				int num6 = 1;
				int num7 = 255;
				byte red2 = (byte)num7;
				yl6[num6].Blue = (byte)num7;
				yl5[num5].Green = (yl4[num4].Red = red2);
			}

			public override ImGearCompressions VL
			{
				get
				{
					return ImGearCompressions.UNCOMPRESSED;
				}
			}

			public byte TypeField;

			public byte FixHeaderField;

			public uint Width;

			public uint Height;
		}

		private class WbmpOptions : TZ
		{
			public WbmpOptions()
			{
			}
		}
	}
}
