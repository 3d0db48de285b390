/*
 * Runs two-dimensional complex Fourier transforms through the native FFTW library. FftwBuffer
 * keeps interleaved real and imaginary doubles in natively allocated memory, and FftwPlan wraps a
 * plan handle; both release their handles in finalizers. FftwTransform must be initialized once,
 * which checks the license, loads the library and sets a static delegate. Transform copies a
 * complex object's rows into flat arrays, and TransformRaw optionally applies a sign checkerboard,
 * calls the delegate and scales the output.
 */
using App.Metadata;
using System;
using System.Runtime.InteropServices;
using ImageGear.Core;
using ImageGear.FreqIP;
using App.Imaging;

namespace FourierTransform
{
	/// <summary>
	/// This file contains wrapper classes for the FFTW library
	/// </summary>

    /// <exclude/>
	internal class FftwNative
	{
		#region Dll import
		internal const string LibraryFileName = "fftw3.dll";
		internal const string NoLibraryFileName = null;

		[DllImport("fftw3.dll", EntryPoint = "fftw_malloc", ExactSpelling = true)]
		public static extern IntPtr Allocate(int n);

		[DllImport("fftw3.dll", EntryPoint = "fftw_free", ExactSpelling = true)]
		public static extern void Free( IntPtr p );

		[DllImport("fftw3.dll", EntryPoint = "fftw_destroy_plan", ExactSpelling = true)]
		public static extern void DestroyPlan( IntPtr p );

		[DllImport("fftw3.dll", EntryPoint = "fftw_execute", ExactSpelling = true)]
		public static extern void Execute( IntPtr p );

		[DllImport("fftw3.dll", EntryPoint = "fftw_plan_dft_2d", ExactSpelling = true)]
		public static extern IntPtr CreatePlan2D(int n0, int n1, IntPtr @in, IntPtr @out, FFTWDirection sign, FFTWFlags flags);

		#endregion // Dll
	}

	// Primitive data type for FFT (complex)
    /// <exclude/>
	internal class FftwBuffer
	{
		/// <summary>
		/// mLength counts complex values, so the native block holds 2 * mLength doubles of 8 bytes
		/// each; a length of 100 allocates 1600 bytes.
		/// </summary>
		private IntPtr mHandle;
		private int mLength;

		
		public IntPtr Handle
		{
			get{ return mHandle; }
		}

		public int Length
		{
			get{ return mLength; }
		}
	

		public FftwBuffer(int length)
		{
			mLength = length;
			mHandle = FftwNative.Allocate(mLength * 2 * 8);
		}

		public FftwBuffer(double[] data)
		{
			// The array is read as pairs, so an odd length drops its last element.
			mLength = data.Length/2;
			mHandle = FftwNative.Allocate(mLength * 2 * 8);
			Marshal.Copy(data, 0, mHandle, mLength*2);
		}

		public void CopyTo( double[] s )
		{
			Marshal.Copy(mHandle, s, 0, Length*2);
		}

		/// <summary>
		/// The wrapper must stay reachable while native code uses the pointer, because collecting
		/// it frees the block.
		/// </summary>
		~FftwBuffer()
		{
			FftwNative.Free(mHandle);
		}
	}

	// Complex FFT Transforms (C2C)
    /// <exclude/>
	internal class FftwPlan
	{
		private IntPtr mHandle;

		public IntPtr Handle
		{
			get{ return mHandle; }
		}

		public void Run()
		{
			FftwNative.Execute(mHandle);
		}

		/// <summary>
		/// The plan holds only raw buffer pointers and does not keep the FftwBuffer wrappers alive.
		/// </summary>
		~FftwPlan()
		{
			FftwNative.DestroyPlan(mHandle);
		}

		public static FftwPlan Create(int rows, int columns, 
			FftwBuffer inArrOfComplexes, FftwBuffer outArrOfComplexes, 
			FFTWDirection transformDirection, FFTWFlags planFlags)
		{
			FftwPlan transformPlan = new FftwPlan();
			// rows is the slower-varying dimension, so each row's columns are contiguous in the
			// buffers.
			transformPlan.mHandle = FftwNative.CreatePlan2D(rows, columns, 
				inArrOfComplexes.Handle, outArrOfComplexes.Handle, 
				transformDirection, planFlags);

			return transformPlan;
		}
	}

	internal sealed class FftwTransform
	{
		#region Class Methods
		private FftwTransform()
		{
		}
		#endregion // ctor

        #region Properties
		// Returns true if FFTW3 was initialized 
        public static bool IsFFTWInitialized
		{
            get { return _isFFTWInitialized; }
		}
        #endregion // Properties

		#region Internal Methods

		#region DLL Loading and transform
		// Initializing FFTW3 library
        internal static bool Initialize()
		{
			return InitializeWithPath("");
		}


        // Initializing FFTW3 library and setting full path to FFTW library
        internal static bool InitializeWithPath(string libpath)
        {
            // After a successful first call, later calls return at once.
            if (_isFFTWInitialized)
                return true;
            // checking license
            ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.FREQIP_FFTW, 10);

            bool isFFTWLicensed = ImGearLicense.IsLicensed();
            if (!isFFTWLicensed)
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "FFTW is not licensed.");
            }

            // Initializing FFTW3 library
            _fftwLoader.LoadFromDirectory(libpath);

            // constructing the wrapper delegate for FFTW transform
            _wrapper = new TransformDelegate(FFTWTransform);

            // The flag is set only after loading and delegate setup, so the transforms never see
            // it true without a delegate.
            _isFFTWInitialized = true;

			return true;
        }

        // Transform with Complex parameters and returned Complex
        internal static ImGearComplexObject Transform(ImGearComplexObject source,
			ImGearTransformDirections sign, ImGearFFTScalingMethods scaleMethod,
			bool shift)
		{
			if( ! IsFFTWInitialized )
				ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);

			if( !source.IsValid() )
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			
			int i;

			int height = source.Height;
			int width = source.Width;
			int total = height * width;

			double[] inRe  = new double[total];
			double[] inIm  = new double[total];
			double[] outRe = new double[total];
			double[] outIm = new double[total];

			for( i=0; i<height; ++i )
			{
				ImGearArrayRef ref_ = source.GetRealDataRaster(i);
				Array.Copy(ref_.Content, ref_.Offset, inRe, i*width, width);

				ref_ = source.GetImaginaryDataRaster(i);
				Array.Copy( ref_.Content, ref_.Offset, inIm, i*width, width );
			}
				
			// The flat arrays are copies, so the in-place sign changes in TransformRaw leave
			// source untouched.
			TransformRaw( inRe, inIm, outRe, outIm, sign, scaleMethod, shift, width, height );
			
			
			// Constructing result
			ImGearComplexObject result = new ImGearComplexObject(width, height);

			for(i=0; i<height; ++i)
			{
				ImGearArrayRef ref_ = result.GetRealDataRaster(i);
				Array.Copy( outRe, i*width, ref_.Content, ref_.Offset, width);

				ref_ = result.GetImaginaryDataRaster(i);
				Array.Copy( outIm, i*width, ref_.Content, ref_.Offset, width);
			}

			return result;
		}
        
		// buffered transform with complex parameters
		internal static void TransformRaw(double[] inRe,double[] inIm,
            double[] outRe,double[] outIm, 
			ImGearTransformDirections transformDir, 
			ImGearFFTScalingMethods scalingMethod, bool shift, int width, int height)
		{
            if (!IsFFTWInitialized)
				ImGearException.ThrowError(ImGearErrorCodes.FFTW_NOT_INITIALIZED);

            int i;
            int total = width * height;

			// Shifting the source buffer
            if (shift && transformDir == ImGearTransformDirections.FORWARD)
            {
                int shiftIndex = 0;

                int index = 0;
                int mult = 0;


                int temp1, temp2, w = width;


                for (i = 0; i < total; ++i)
                {
                    temp1 = index;
                    mult = temp1 / w; temp1 -= mult * w;
                    temp2 = temp1;
                    shiftIndex = (mult + temp2) % 2 != 0 ? -1 : 1;

                    inRe[i] *= shiftIndex;
                    inIm[i] *= shiftIndex;

                    ++index;
                }
            }
			
			// Perform transform
			_wrapper(inRe, inIm, outRe, outIm, transformDir, width, height);
						
			// Scaling result (NoScaling, Scale1/N, Scale1/SQRT/N
			double scale = 1.0;

			// N divides by width * height and SQRTN by sqrt(width) * sqrt(height), so a 4 by 4
			// result is divided by 16 or by 4. Any other method leaves it unscaled.
			if( scalingMethod == ImGearFFTScalingMethods.N )
				scale *= width * height;
			else if( scalingMethod == ImGearFFTScalingMethods.SQRTN )
				scale *= ( Math.Sqrt(width) * Math.Sqrt(height) );

			

            if (scale != 1.0)			
				for(i=0; i<total; ++i)
				{	
                    outRe[i] /= scale;
                    outIm[i] /= scale;
				}

			// Shifting the result buffer
            if (shift && transformDir == ImGearTransformDirections.INVERSE)
            {
                int shiftIndex = 0;

                int index = 0;
                int mult = 0;


                int temp1, temp2, w = width;

                for (i = 0; i < total; ++i)
                {
                    temp1 = index;
                    mult = temp1 / w; temp1 -= mult * w;
                    temp2 = temp1;
                    shiftIndex = (mult + temp2) % 2 != 0 ? -1 : 1;

                    outRe[i] *= shiftIndex;
                    outIm[i] *= shiftIndex;

                    ++index;
                }
            }
		}

		#endregion // DLL Loading and transform
		#endregion // methods

		#region Data Structures

		// Wrapper structure for compatibility with delegate and dll function
		private delegate void TransformDelegate( 
			double[] inRe, double[] inIm, 
			double[] outRe, double[] outIm, 
			ImGearTransformDirections nDirection, 
			int nWidth, int nHeight );

		#endregion // data types

		#region Internal Methods

		// connecting the FFTW wrapper functions
		private static void FFTWTransform( double[] inRe, double[] inIm, 
			double[] outRe, double[] outIm, 
			ImGearTransformDirections transformDir, 
			int width, int height )
		{
			int i;

			// Packs re-sequentially
			double[] inBuff = new double[inRe.Length*2];
			// FFTW expects each complex value as a real, imaginary pair, so element i goes to 2i
			// and 2i+1.
			for( i=0; i<inRe.Length; i++ )
			{
				inBuff[2*i] = inRe[i];
				inBuff[2*i+1] = inIm[i];
			}

			FftwBuffer inArr   = new FftwBuffer(inBuff);
			FftwBuffer outArr  = new FftwBuffer(inArr.Length);

            // FFTW uses -1 for forward and +1 for backward, and every direction other than FORWARD
            // maps to +1.
            FFTWDirection dir = (FFTWDirection)(transformDir == ImGearTransformDirections.FORWARD ? -1 : 1);
			
			// A new plan is made per call; Estimate picks it without timed trial runs, so planning
			// does not overwrite the input.
			FftwPlan planFft2d = FftwPlan.Create(height, width, inArr, outArr, dir, FFTWFlags.Estimate);
			
			planFft2d.Run();

			// Unpacks from one sequence
			double[] outBuff = new double[inBuff.Length];
			outArr.CopyTo(outBuff);
			// Keeps the plan and buffers from being finalized, and their native memory freed,
			// until native work and CopyTo are done.
			GC.KeepAlive(planFft2d);
			GC.KeepAlive(inArr);
			GC.KeepAlive(outArr);
			
			for( i=0; i<inRe.Length; i++ )
			{
				outRe[i] = outBuff[2*i];
				outIm[i] = outBuff[2*i+1];
			}

			// handles and memory automatically will be released by the Garbage collector
		}

		#endregion // Internal methods

        #region References

        /// <summary>
        /// InitializeWithPath sets the delegate and the flag together, and the loader is created
        /// with the class.
        /// </summary>
        private static TransformDelegate _wrapper = null;
        private static bool _isFFTWInitialized = false;
        static private LibraryLoader _fftwLoader = new LibraryLoader(FftwNative.LibraryFileName, FftwNative.NoLibraryFileName);

        #endregion // Class members
	}
}
