/*
 * Scrambles and unscrambles a rectangular region of an image in place using a password: the
 * samples of each row and column in the region are reordered by a stride permutation and a cyclic
 * rotation, and every row of the region is XORed with the password's character codes. Encrypt runs
 * column passes, row passes, the XOR, then column and row passes again; Decrypt runs the inverse
 * passes in reverse order, so decrypting with the same password and region restores the samples.
 * Every pass takes a row or column copy through GetRowCopy or GetColumnCopy, transforms it through
 * helpers that dispatch on byte, Int16 or Int32 sample arrays, and writes it back. A RunLengthDib
 * is first copied into a temporary 8-bit grayscale image covering the region's rows, worked on
 * there, and copied back before the image is returned.
 */
using System;
using ImageGear.Core;
using App.Metadata;

namespace ColorConversion
{
	// Image Encryption Logic
	internal class PixelScrambler
	{
		#region Private Fields

		/// <summary>
		/// Image being transformed; for a RunLengthDib it points at the 8-bit working copy between
		/// Set1BPPTo8BPPIfNeeded and ResetOriginalImage.
		/// </summary>
		private ImGearDIB imageDIB;
		/// <summary>
		/// Drives every pass: its average character code is the stride, each character code is a
		/// rotation amount, and its characters are the XOR key; it must be non-empty because
		/// InternalEncrypt divides by its length.
		/// </summary>
		private string password;
		/// <summary>
		/// Holds inclusive bounds after the constructor, since the pass loops run up to and
		/// including Right and Bottom.
		/// </summary>
		private ImGearRectangle workArea;
		/// <summary>
		/// Non-null only after a RunLengthDib has been swapped for the working copy;
		/// ResetOriginalImage uses that as the signal to copy back.
		/// </summary>
		private ImGearDIB originalImage;
		/// <summary>
		/// Region in the original image's row coordinates, restored by ResetOriginalImage after the
		/// working copy shifted the rows to start at 0.
		/// </summary>
		private ImGearRectangle originalWorkArea;

		#endregion

		#region Constructors

		/// <summary>
		/// Class conctructor
		/// </summary>
		/// <param name="dib">image to encrypt/decrypt</param>
		/// <param name="password">password to encrypt/decrypt</param>
		/// <param name="workArea">part of image to encrypt/decrypt</param>
		public PixelScrambler( ImGearDIB dib, string password, ImGearRectangle workArea )
		{
			this.imageDIB = dib;
			this.password = password;
			this.workArea = workArea;

			// if empty, use the entire image
			if ( workArea.IsEmpty() )
			{
				// Full-image bounds are inclusive; returning here skips the swap and clamp steps,
				// which these bounds already satisfy.
				this.workArea.Left = this.workArea.Top = 0;
				this.workArea.Right = this.imageDIB.Width - 1;
				this.workArea.Bottom = this.imageDIB.Height - 1;
				return;
			}

			// reorder coordinates
			int temp;
			// Swapping before clamping keeps Left <= Right and Top <= Bottom whatever corner order
			// the caller used. For a 100x50 image, Left 120 and Right -5 become Left -5 and Right
			// 120, then clamp to 0 and 99.
			if ( this.workArea.Left > this.workArea.Right )
			{
				temp = this.workArea.Left;
				this.workArea.Left = this.workArea.Right;
				this.workArea.Right = temp;
			}
			if ( this.workArea.Top > this.workArea.Bottom )
			{
				temp = this.workArea.Top;
				this.workArea.Top = this.workArea.Bottom;
				this.workArea.Bottom = temp;
			}

			// Sanity checks: ensure coordinates are within image range
			if ( this.workArea.Left < 0 )
			{
				this.workArea.Left = 0;
			}
			if ( this.workArea.Left >= dib.Width )
			{
				this.workArea.Left = dib.Width - 1;
			}
			if ( this.workArea.Top < 0 )
			{
				this.workArea.Top = 0;
			}
			if ( this.workArea.Top >= dib.Height )
			{
				this.workArea.Top = dib.Height - 1;
			}
			if ( this.workArea.Right < 0 )
			{
				this.workArea.Right = 0;
			}
			if ( this.workArea.Right >= dib.Width )
			{
				this.workArea.Right = dib.Width - 1;
			}
			if ( this.workArea.Bottom < 0 )
			{
				this.workArea.Bottom = 0;
			}
			if ( this.workArea.Bottom >= dib.Height )
			{
				this.workArea.Bottom = dib.Height - 1;
			}

			// Snapshot of the normalized region; Set1BPPTo8BPPIfNeeded overwrites it again before
			// it changes workArea.
			this.originalWorkArea = this.workArea;
		}

		#endregion

		#region Public Member Methods

		/// <summary>
		/// Encryption
		/// </summary>
		/// <returns>encrypted image</returns>
		public ImGearDIB Encrypt()
		{
			// Must run before any pass so a RunLengthDib is worked on through an array-backed
			// 8-bit copy; ResetOriginalImage at the end undoes the swap.
			Set1BPPTo8BPPIfNeeded();

			// Permutation passes move samples without changing their values and the XOR between
			// the two rounds changes values, so both a sample's final position and its value
			// depend on the password.
			this.InternalEncrypt( enumIGIPEncryptRotate.COLS, enumIGIPEncryptDirection.ENCRYPT );
			this.InternalEncrypt( enumIGIPEncryptRotate.ROWS, enumIGIPEncryptDirection.ENCRYPT );
			PerformXOR();
			this.InternalEncrypt( enumIGIPEncryptRotate.COLS, enumIGIPEncryptDirection.ENCRYPT );
			this.InternalEncrypt( enumIGIPEncryptRotate.ROWS, enumIGIPEncryptDirection.ENCRYPT );

			ResetOriginalImage();

			// For a RunLengthDib this is the original object, updated row by row; otherwise it is
			// the DIB passed to the constructor, changed in place.
			return imageDIB;
		} // encrypt
		
		
		/// <summary>
		/// Decryption
		/// </summary>
		/// <returns>decrypted image</returns>
		public ImGearDIB Decrypt()
		{
			Set1BPPTo8BPPIfNeeded();

			// Each DECRYPT pass only undoes the ENCRYPT pass of the same orientation, so the
			// passes run in the reverse of Encrypt's order; the XOR is its own inverse, so the
			// same PerformXOR call sits in the middle.
			this.InternalEncrypt( enumIGIPEncryptRotate.ROWS, enumIGIPEncryptDirection.DECRYPT );
			this.InternalEncrypt( enumIGIPEncryptRotate.COLS, enumIGIPEncryptDirection.DECRYPT );
			PerformXOR();
			this.InternalEncrypt( enumIGIPEncryptRotate.ROWS, enumIGIPEncryptDirection.DECRYPT );
			this.InternalEncrypt( enumIGIPEncryptRotate.COLS, enumIGIPEncryptDirection.DECRYPT );

			ResetOriginalImage();

			return imageDIB;
		} // decrypt

		#endregion

		#region Private Member Methods

		#region RightRotateArray Functions

		/// <summary>
		/// Cyclic shift of the first total elements. A positive rotate reads ahead: with total 5
		/// and rotate 2, output becomes input[2,3,4,0,1]. A negative rotate writes ahead: rotate -2
		/// gives input[3,4,0,1,2], undoing the positive shift of the same size. Zero leaves output
		/// untouched; for a nonzero rotate total must be positive because it is used as a modulus.
		/// </summary>
		private void RightRotateArray( byte[] output, byte[] input, int total, int rotate )
		{
			int i, j;

			if (rotate > 0)
			{
				for ( i = 0, j = rotate % total; i < total; i++, j++ )
				{
					// j starts below total and grows by one, so a single subtraction is enough to
					// wrap it.
					if ( j >= total ) j -= total;
					output[i] = input[j];
				}
			}
			else if (rotate < 0)
			{
				for ( i = 0, j = (-rotate) % total; i < total; i++, j++ )
				{
					if ( j >= total ) j -= total;
					output[j] = input[i]; // (different)
				}
			}
		}

		/// <summary>
		/// Same cyclic shift as RightRotateArray, for 16-bit samples.
		/// </summary>
		private void RightRotate16Array( short[] output, short[] input, int total, int rotate )
		{
			int i, j;
			
			if (rotate > 0)
			{
				for ( i = 0, j = rotate % total; i < total; i++, j++ )
				{
					if ( j >= total ) j -= total;
					output[i] = input[j];
				}
			}
			else if (rotate < 0)
			{
				for ( i = 0, j = (-rotate) % total; i < total; i++, j++ )
				{
					if ( j >= total ) j -= total;
					output[j] = input[i]; // (different)
				}
			}
		}


		/// <summary>
		/// Same cyclic shift as RightRotateArray, for 32-bit samples.
		/// </summary>
		private void RightRotate32Array( int[] output, int[] input, int total, int rotate )
		{
			int i, j;
			
			if (rotate > 0)
			{
				for ( i = 0, j = rotate % total; i < total; i++, j++ )
				{
					if ( j >= total ) j -= total;
					output[i] = input[j];
				}
			}
			else if (rotate < 0)
			{
				for ( i = 0, j = (-rotate) % total; i < total; i++, j++ )
				{
					if ( j >= total ) j -= total;
					output[j] = input[i]; // (different)
				}
			}
		}

		/// <summary>
		/// Helper function to use RightRotateArray methods with different 
		/// data types.
		/// </summary>
		/// <param name="output">ouput data for encrypted data</param>
		/// <param name="input">input data to be rotated</param>
		/// <param name="rotate">rotate increment</param>
		private void RightRotateArray( ImGearPixelArray output, ImGearPixelArray input, int rotate )
		{
			// Counts samples, not pixels, so the channels of a pixel shift as separate elements;
			// both arrays must share an element type, and other element types are left unchanged.
			int total = output.PixelCount * output.ChannelCount;

			if ( output.Data.GetType().GetElementType() == typeof( Byte ) )
			{
				RightRotateArray( (Byte[])output.Data, (Byte[])input.Data,
					total, rotate );
			}
			else if ( output.Data.GetType().GetElementType() == typeof( Int16 ) )
			{
				RightRotate16Array( (Int16[])output.Data, (Int16[])input.Data,
					total, rotate );
			}
			else if ( output.Data.GetType().GetElementType() == typeof( Int32 ) )
			{
				RightRotate32Array( (Int32[])output.Data, (Int32[])input.Data,
					total, rotate );
			}
		}

		#endregion

		#region RightRotateWrapArray Functions

		/// <summary>
		/// Stride permutation. Callers pass the sample count modulo the stride as total, the whole
		/// number of strides as wrap, and the stride as rotate. ENCRYPT gathers positions j,
		/// j+rotate, j+2*rotate and so on for each start j into consecutive output slots; DECRYPT
		/// scatters consecutive input back to those positions, so it is the inverse. With 7 samples
		/// and stride 3 (wrap 2, total 1), encryption reads positions 0,3,6,1,4,2,5.
		/// </summary>
		private void RightRotateWrapArray( byte[] input, byte[] output, 
			int total, int wrap, int rotate, enumIGIPEncryptDirection dir )
		{
			int j, i, k;
			int outPos, inPos;
			
			outPos = 0;
			inPos = 0;
			// The first total starts take wrap + 1 elements because the leftover samples past the
			// last full stride fall on these starts.
			for ( j = 0; j < total; j++ )
			{
				i = j;

				if ( dir == enumIGIPEncryptDirection.ENCRYPT )
				{
					// iterate image
					for ( k = 0; k <= wrap; k++ )
					{
						output[outPos++] = input[i];
						i += rotate;
					}
				}
				else
				{
					// iterate image
					for ( k = 0; k <= wrap; k++ )
					{
						output[i] = input[inPos++];
						i += rotate;
					}
				}
			}
			
			// The remaining starts up to rotate take exactly wrap elements, so the two loops touch
			// total*(wrap+1) + (rotate-total)*wrap samples, the full length. When the stride
			// exceeds the length, wrap is 0, the first loop copies each sample to its own place
			// and this loop does nothing.
			for ( j = total; j < rotate; j++ )
			{
				i = j;
				
				if ( dir == enumIGIPEncryptDirection.ENCRYPT )
				{
					// iterate image
					for ( k = 0; k < wrap; k++ )
					{
						output[outPos++] = input[i];
						i += rotate;
					}
				}
				else
				{
					// iterate image
					for ( k = 0; k < wrap; k++ )
					{
						output[i] = input[inPos++];
						i += rotate;
					}
				}
			}
		}

		/// <summary>
		/// 16-bit version of the stride permutation above.
		/// </summary>
		private void RightRotateWrap16Array( short[] input, short[] output, 
			int total, int wrap, int rotate, enumIGIPEncryptDirection dir )
		{
			int j, i, k;
			int outPos, inPos;

			outPos = 0;
			inPos = 0;
			for ( j = 0; j < total; j++ )
			{
				i = j;

				if ( dir == enumIGIPEncryptDirection.ENCRYPT )
				{
					// iterate image
					for ( k = 0; k <= wrap; k++ )
					{
						output[outPos++] = input[i];
						i += rotate;
					}
				}
				else
				{
					// iterate image
					for ( k = 0; k <= wrap; k++ )
					{
						output[i] = input[inPos++];
						i += rotate;
					}
				}
			}
			
			for ( j = total; j < rotate; j++ )
			{
				i = j;

				if ( dir == enumIGIPEncryptDirection.ENCRYPT )
				{
					// iterate image
					for ( k = 0; k < wrap; k++ )
					{
						output[outPos++] = input[i];
						i += rotate;
					}
				}
				else
				{
					// iterate image
					for ( k = 0; k < wrap; k++ )
					{
						output[i] = input[inPos++];
						i += rotate;
					}
				}
			}
		}

		/// <summary>
		/// 32-bit version of the stride permutation above.
		/// </summary>
		private void RightRotateWrap32Array( int[] input, int[] output, 
			int total, int wrap, int rotate, enumIGIPEncryptDirection dir )
		{
			int j, i, k;
			int outPos, inPos;

			outPos = 0;
			inPos = 0;
			for ( j = 0; j < total; j++ )
			{
				i = j;

				if ( dir == enumIGIPEncryptDirection.ENCRYPT )
				{
					// iterate image
					for ( k = 0; k <= wrap; k++ )
					{
						output[outPos++] = input[i];
						i += rotate;
					}
				}
				else
				{
					// iterate image
					for ( k = 0; k <= wrap; k++ )
					{
						output[i] = input[inPos++];
						i += rotate;
					}
				}
			}
			
			for ( j = total; j < rotate; j++ )
			{
				i = j;

				if ( dir == enumIGIPEncryptDirection.ENCRYPT )
				{
					// iterate image
					for ( k = 0; k < wrap; k++ )
					{
						output[outPos++] = input[i];
						i += rotate;
					}
				}
				else
				{
					// iterate image
					for ( k = 0; k < wrap; k++ )
					{
						output[i] = input[inPos++];
						i += rotate;
					}
				}
			}
		}

		/// <summary>
		/// Helper function to use RightRotateWrapArray methods with different 
		/// data types.
		/// </summary>
		/// <param name="input">input data to be rotated</param>
		/// <param name="output">ouput data for encrypted data</param>
		/// <param name="total">total number of output to rotate</param>
		/// <param name="wrap">wrap if going past end of column</param>
		/// <param name="rotate">rotate increment</param>
		/// <param name="dir">rotation direction</param>
		private void RightRotateWrapArray( ImGearPixelArray input, ImGearPixelArray output, 
			int total, int wrap, int rotate, enumIGIPEncryptDirection dir )
		{
			// Dispatches on the input's element type; both arrays must share it, and other element
			// types are left unchanged.
			if ( input.Data.GetType().GetElementType() == typeof( Byte ) )
			{
				RightRotateWrapArray( (Byte[])input.Data, (Byte[])output.Data,
					total, wrap, rotate, dir );
			}
			else if ( input.Data.GetType().GetElementType() == typeof( Int16 ) )
			{
				RightRotateWrap16Array( (Int16[])input.Data, (Int16[])output.Data,
					total, wrap, rotate, dir );
			}
			else if ( input.Data.GetType().GetElementType() == typeof( Int32 ) )
			{
				RightRotateWrap32Array( (Int32[])input.Data, (Int32[])output.Data,
					total, wrap, rotate, dir );
			}
		}

		#endregion

		/// <summary>
		/// One pass over every row (ROWS) or every column (COLS) of the work area. ENCRYPT applies
		/// the stride permutation, then a cyclic shift by the negated character code; DECRYPT
		/// applies the opposite shift, then the inverse permutation, with parameters computed the
		/// same way so the two cancel.
		/// </summary>
		private void InternalEncrypt( enumIGIPEncryptRotate useCols, enumIGIPEncryptDirection dir )
		{
			int i, k;

			int sum = 0;

			for ( i = 0; i < password.Length; i++ )
			{
				sum += password[i];
			}
			// The integer average of the character codes becomes the stride, so the average must
			// also be nonzero; for the password "AB" the codes 65 and 66 give 131 / 2 = 65.
			sum /= password.Length; // use average

			int width, rotates;
			int wrap;
			if ( useCols == enumIGIPEncryptRotate.ROWS )
			{
				// Row length in samples; for a 3-channel region 10 pixels wide this is 30, so a
				// stride of 65 gives rotates 0 and wrap 30, and the permutation keeps the order
				// unchanged.
				width = this.workArea.Width * this.imageDIB.ChannelCount;
				rotates = width / sum;
				wrap = width % sum;

				for ( i = this.workArea.Top; i <= this.workArea.Bottom; i++ )
				{
					if ( dir == enumIGIPEncryptDirection.DECRYPT )
					{
						ImGearPixelArray inArr = this.imageDIB.GetRowCopy(
							this.workArea.Left, i, this.workArea.Width );
						ImGearPixelArray wrkArr = new ImGearPixelArray(
							inArr.PixelCount, inArr.ChannelCount, this.imageDIB.BitsPerChannel );
						
						// The character is chosen by the absolute row index, not the offset in the
						// region; its code is reduced modulo the sample count inside
						// RightRotateArray.
						k = this.password[i % this.password.Length];
						RightRotateArray( wrkArr, inArr, k );
						// The scatter writes back into inArr, the array stored to the image below.
						RightRotateWrapArray( wrkArr, inArr, wrap, rotates, sum, dir );
						
						this.imageDIB.UpdateRowFrom( 
							this.workArea.Left, i, inArr );
					}
					else
					{
						ImGearPixelArray inArr = this.imageDIB.GetRowCopy(
							this.workArea.Left, i, this.workArea.Width );
						ImGearPixelArray wrkArr = new ImGearPixelArray(
							inArr.PixelCount, inArr.ChannelCount, this.imageDIB.BitsPerChannel );
						
						// Gathers into wrkArr, then shifts back into inArr, so inArr again holds
						// the result written to the image.
						RightRotateWrapArray( inArr, wrkArr, wrap, rotates, sum, dir );
						k = -this.password[i % this.password.Length];
						RightRotateArray( inArr, wrkArr, k );
						this.imageDIB.UpdateRowFrom( 
							this.workArea.Left, i, inArr );
					}
				}
			} // width
			else
			{
				// Column passes use the region height in samples and the absolute column index to
				// pick the rotation character.
				width = this.workArea.Height * this.imageDIB.ChannelCount;
				rotates = width / sum;
				wrap = width % sum;
				for ( i = this.workArea.Left; i <= this.workArea.Right; i++ )
				{
					if ( dir == enumIGIPEncryptDirection.DECRYPT )
					{
						ImGearPixelArray inArr = this.imageDIB.GetColumnCopy(
							i, this.workArea.Top, this.workArea.Height );
						ImGearPixelArray wrkArr = new ImGearPixelArray(
							inArr.PixelCount, inArr.ChannelCount, this.imageDIB.BitsPerChannel );
						
						k = this.password[i % this.password.Length];
						RightRotateArray( wrkArr, inArr, k );
						RightRotateWrapArray( wrkArr, inArr, wrap, rotates, sum, dir );
						
						this.imageDIB.UpdateColumnFrom(  
							i, this.workArea.Top, inArr );
					}
					else
					{
						ImGearPixelArray inArr = this.imageDIB.GetColumnCopy(
							i, this.workArea.Top, this.workArea.Height );
						ImGearPixelArray wrkArr = new ImGearPixelArray(
							inArr.PixelCount, inArr.ChannelCount, this.imageDIB.BitsPerChannel );
						
						RightRotateWrapArray( inArr, wrkArr, wrap, rotates, sum, dir );
						k = -this.password[i % this.password.Length];
						RightRotateArray( inArr, wrkArr, k );
						this.imageDIB.UpdateColumnFrom( 
							i, this.workArea.Top, inArr );
					}
				}
			} // height
		} // InternalEncrypt


		// Xor Functions
		private void PerformXORFast( byte[] input )
		{
			int j, k;
			byte pwVal;

			// Every row restarts the key at its first character, so sample j of any row is XORed
			// with password[j mod length].
			int width = this.workArea.Width * this.imageDIB.ChannelCount;

			// iterate width of the image
			for (j = 0, k = 0; j < width; j++)
			{
				if ( k >= this.password.Length )
				{
					k -= this.password.Length;
				}
				// The cast keeps only the low 8 bits of the character code in the default
				// unchecked context.
				pwVal = (byte)this.password[k];
				input[j] ^= pwVal; // xor with password
				k++;
			} // for( j...)
		} // PerformXORFast( byte[] )

		// Xor Functions
		private void SetPerformXORFast( short[] input )
		{
			int j, k;
			short pwVal;

			int width = this.workArea.Width * this.imageDIB.ChannelCount;

			// iterate width of the image
			for (j = 0, k = 0; j < width; j++)
			{
				if ( k >= this.password.Length )
				{
					k -= this.password.Length;
				}
				// A char is 16 bits wide, so this cast keeps all its bits as a signed pattern.
				pwVal = (short)this.password[k];
				input[j] ^= pwVal; // xor with password
				k++;
			} // for( j...)
		} // SetPerformXORFast

		// Xor Functions
		private void PerformXORFast( int[] input )
		{
			int j, k;
			int pwVal;

			int width = this.workArea.Width * this.imageDIB.ChannelCount;

			// iterate width of the image
			for (j = 0, k = 0; j < width; j++)
			{
				if ( k >= this.password.Length )
				{
					k -= this.password.Length;
				}
				pwVal = (int)this.password[k];
				input[j] ^= pwVal; // xor with password
				k++;
			} // for( j...)
		} // PerformXORFast( int[] )

		/// <summary>
		/// Rows whose element type is not byte, Int16 or Int32 are written back unchanged.
		/// </summary>
		private void PerformXOR()
		{
			// iterate height of image
			for (int i = this.workArea.Top; i <= this.workArea.Bottom; i++)
			{
				ImGearPixelArray inArr = imageDIB.GetRowCopy( 
					this.workArea.Left, i, this.workArea.Width );

				if ( inArr.Data.GetType().GetElementType() == typeof( Byte ) )
				{
					PerformXORFast( (Byte[])(inArr.Data) );
				}
				else if ( inArr.Data.GetType().GetElementType() == typeof( Int16 ) )
				{
					SetPerformXORFast( (Int16[])(inArr.Data) );
				}
				else if ( inArr.Data.GetType().GetElementType() == typeof( Int32 ) )
				{
					PerformXORFast( (Int32[])(inArr.Data) );
				}

				imageDIB.UpdateRowFrom( this.workArea.Left, i, inArr );
			}// for( i...)
		} // PerformXOR

		#endregion

		

		/// <summary>
		/// For a RunLengthDib, copies the work area's rows at full image width into a new 8-bit
		/// grayscale ArrayDIB, makes it the working image and shifts workArea so its rows start at
		/// 0, keeping the original in originalImage and originalWorkArea. Other image types are
		/// left as they are.
		/// </summary>
		private void Set1BPPTo8BPPIfNeeded()
		{
			if ( this.imageDIB is RunLengthDib )
			{
				this.originalImage = this.imageDIB;

				int[] bits = new int[] { 8 };

				ArrayDIB tempImage = new ArrayDIB( imageDIB.Width, this.workArea.Height, 
					new ImGearColorSpace( ImGearColorSpaceIDs.Grayscale ), bits, true );
				for ( int row = 0;  row < this.workArea.Height; row++ )
				{
					// Reads each row from column 0 at full width, so Left and Right stay valid in
					// the copy.
					ImGearPixelArray arr = this.originalImage.GetRowCopy( 0, row + workArea.Top, tempImage.Width );
					Array.Copy( arr.Data, 0, tempImage.Pixels, tempImage.GetRowOffset(row), tempImage.Width );

					this.imageDIB = tempImage;
				}

				// copy only the work area in the 0 based coordinates
				this.originalWorkArea = workArea;
				// Bottom is set while Top still holds the original value, so Height is read before
				// the shift.
				this.workArea.Bottom = this.workArea.Height - 1;
				this.workArea.Top = 0;
			}
		}

		/// <summary>
		/// Restores the original region, copies each working row back into the original image at
		/// row + Top, and makes the original the returned image again; does nothing when no swap
		/// happened.
		/// </summary>
		private void ResetOriginalImage()
		{
			if ( this.originalImage != null )
			{
				this.workArea = this.originalWorkArea;
				for ( int row = 0;  row < this.workArea.Height; row++ )
				{
					ImGearPixelArray arr = this.imageDIB.GetRowCopy( 0, row, imageDIB.Width );
					this.originalImage.UpdateRowFrom( 0, row + workArea.Top, arr );
				}

				this.imageDIB = this.originalImage;
			}
		}
		
		#region enumIGIPEncryptDirection

		/// <summary>
		/// Specifies the encrypt direction.
		/// </summary>
		public enum enumIGIPEncryptDirection
		{
			/// <summary>
			/// Encrypt the image.
			/// </summary>
			ENCRYPT = 0,

			/// <summary>
			/// Decrypt the image.
			/// </summary>
			DECRYPT = 1
		}
		#endregion

		#region enumIGIPEncryptRotate

		/// <summary>
		/// Specifies the encrypt rotate direction.
		/// </summary>
		public enum enumIGIPEncryptRotate
		{
			/// <summary>
			/// Rotate the colums.
			/// </summary>
			COLS = 0,

			/// <summary>
			/// Rotate the rows.
			/// </summary>
			ROWS = 1
		}
		#endregion
	}
}
